''' <summary>
''' Closes each message box the program shows while a job runs, as a user would, and keeps its
''' text, so that a test can look at what was said instead of waiting for a click.
''' </summary>
Friend Class MessageBoxes
    Implements IDisposable
    Friend ReadOnly Texts As New List(Of String)
    Private WithEvents tmrWatch As New Timer With {.Interval = 100}

    Public Sub New()
        tmrWatch.Start()
    End Sub

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" Then
                ' Mono keeps the message in this field of its message box form.
                Dim fiText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Texts.Add(f.Text & ": " & If(fiText Is Nothing, "", CStr(fiText.GetValue(f))))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Fails with the texts when the program said anything.</summary>
    Friend Sub AssertNone()
        Assert.True(Texts.Count = 0, String.Join(vbLf, Texts))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrWatch.Dispose()
    End Sub
End Class
