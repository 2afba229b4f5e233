''' <summary>
''' Closes each message box the program shows while a job runs, as a user would, and keeps its
''' text, so that a test can look at what was said instead of waiting for a click.
''' </summary>
Friend Class MessageBoxes
    Implements IDisposable
    Friend ReadOnly Texts As New List(Of String)
    Private WithEvents tmrWatch As New Timer With {.Interval = 100}
    Private Shared iOpen As Integer
    Private Shared tmrStray As Threading.Timer

    Public Sub New()
        iOpen += 1
        tmrWatch.Start()
    End Sub

    ''' <summary>The message boxes shown, each with its title and message.</summary>
    Private Shared Function Shown() As Dictionary(Of Form, String)
        Dim boxes As New Dictionary(Of Form, String)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" Then
                ' Mono keeps the message in this field of its message box form.
                Dim fiText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                boxes(f) = f.Text & ": " & If(fiText Is Nothing, "", CStr(fiText.GetValue(f)))
            End If
        Next
        Return boxes
    End Function

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        For Each box As KeyValuePair(Of Form, String) In Shown()
            Texts.Add(box.Value)
            Console.WriteLine("Message box: " & box.Value)
            box.Key.Close()
        Next
    End Sub

    ''' <summary>
    ''' From now on closes, from a thread of its own, each box shown while no scope is open (as one a background
    ''' thread shows after its test has ended), and writes its text to the console, so that no run waits for a click.
    ''' </summary>
    Friend Shared Sub CloseStray()
        tmrStray = New Threading.Timer(Sub()
                                           If iOpen > 0 Then Return
                                           Try
                                               For Each box As KeyValuePair(Of Form, String) In Shown()
                                                   ' A box is left a second for a test's own watcher to answer.
                                                   If box.Key.Tag Is Nothing Then
                                                       box.Key.Tag = "seen"
                                                   ElseIf box.Key.Tag.Equals("seen") Then
                                                       box.Key.Tag = "closed"
                                                       Console.WriteLine("Message box shown while no test looked, closed: " & box.Value)
                                                       box.Key.BeginInvoke(New MethodInvoker(AddressOf box.Key.Close))
                                                   End If
                                               Next
                                           Catch ex As InvalidOperationException ' the forms changed meanwhile: the next tick looks again
                                           End Try
                                       End Sub, Nothing, 1000, 1000)
    End Sub

    ''' <summary>Fails with the texts when the program said anything.</summary>
    Friend Sub AssertNone()
        Assert.True(Texts.Count = 0, String.Join(vbLf, Texts))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        iOpen -= 1
        tmrWatch.Dispose()
    End Sub
End Class
