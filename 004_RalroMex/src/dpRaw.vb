Friend Class dpRaw
    ''' <summary>
    ''' Lookup tables indexed 0 to 2047, each character holding an output level 0 to 255; both are
    ''' built together.
    ''' </summary>
    Private Shared mvar_NEFLinear As System.Text.StringBuilder
    Private Shared mvar_NEFD1 As System.Text.StringBuilder
    Public Shared ReadOnly Property NEFLinear() As System.Text.StringBuilder
        Get
            ' The first read of either property builds both tables.
            If mvar_NEFLinear Is Nothing Then InitRamps()
            NEFLinear = mvar_NEFLinear
        End Get
    End Property
    Public Shared ReadOnly Property NEFD1() As System.Text.StringBuilder
        Get
            If mvar_NEFD1 Is Nothing Then InitRamps()
            NEFD1 = mvar_NEFD1
        End Get
    End Property
    Private Shared Function InitRamps() As Boolean
        Dim i As Short
        Dim v1, v2, v3, v4, v5, v6 As Short
        Dim C As Char
        Try
            ' Straight ramp: position i holds i \ 8, so 0..7 give 0 and 2040..2047 give 255.
            mvar_NEFLinear = New System.Text.StringBuilder(2048)
            For i = 0 To 2047
                mvar_NEFLinear = mvar_NEFLinear.Append(Chr(i \ 8))
            Next i
            mvar_NEFD1 = New System.Text.StringBuilder(2048)
            ' Piecewise ramp with falling slope: each segment starts at the last level written and
            ' rises one step every 2, 3, 6, 8, 12, then 31 positions.
            For i = 0 To 65
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(i \ 2))
            Next i
            ' Loop indexes match the position appended, so C is the segment's start level; index
            ' 65 holds 32, and index 188 ends at 32 + 123 \ 2 = 93.
            v1 = 65
            C = mvar_NEFD1(v1)
            For i = v1 + 1 To v1 + 123
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(C) + ((i - v1) \ 2)))
            Next i
            v2 = v1 + 123
            C = mvar_NEFD1(v2)
            For i = v2 + 1 To v2 + 125
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(C) + ((i - v2) \ 3)))
            Next i
            v3 = v2 + 125
            C = mvar_NEFD1(v3)
            For i = v3 + 1 To v3 + 132
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(C) + ((i - v3) \ 6)))
            Next i
            v4 = v3 + 132
            C = NEFD1(v4)
            For i = v4 + 1 To v4 + 272
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(C) + ((i - v4) \ 8)))
            Next i
            v5 = v4 + 272
            C = mvar_NEFD1(v5)
            For i = v5 + 1 To v5 + 431
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(C) + ((i - v5) \ 12)))
            Next i
            v6 = v5 + 431
            C = mvar_NEFD1(v6)
            For i = v6 + 1 To v6 + 648
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(Asc(C) + ((i - v6) \ 31)))
            Next i
            v6 = v6 + 648
            C = NEFD1(v6)
            ' Index 1796 reaches 245; everything after is clipped to 255.
            For i = v6 + 1 To 2047
                mvar_NEFD1 = mvar_NEFD1.Append(Chr(255))
            Next i
        Catch ex As Exception
            ' On failure the fields keep whatever was built.
            DP.dpEx(ex, "Failed to initialize NEF ramp", False)
        End Try
    End Function
End Class
