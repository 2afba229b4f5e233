''' <summary>
''' Answers what the program puts up while a job runs, as a user would: message boxes with Answer
''' (OK where that is the only button), file dialogs and input boxes with the next of Files, and
''' any other modal form with OnForm. Keeps the message texts and the forms seen.
''' </summary>
Friend Class Dialogs
    Implements IDisposable
    Friend ReadOnly Texts As New List(Of String)
    Friend ReadOnly Seen As New List(Of Form)
    Friend ReadOnly Files As New Queue(Of String)
    Friend Answer As DialogResult = DialogResult.Yes
    Friend OnForm As Action(Of Form)
    Private WithEvents tmrWatch As New Timer With {.Interval = 50}
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Public Sub New()
        tmrWatch.Start()
    End Sub

    Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
        Dim t As Type = o.GetType()
        Do Until t.GetField(sName, Flags) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(sName, Flags).GetValue(o)
    End Function

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Modal OrElse Seen.Contains(f) Then Continue For
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Texts.Add(f.Text & ": " & CStr(Field(f, "msgbox_text")))
                    f.DialogResult = If(CType(Field(f, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.OK, DialogResult.OK, Answer)
                Case "DialogForm" ' a file dialog: its owner keeps the name box and the Open/Save button
                    Dim dlg As Object = Field(f, "owner")
                    Texts.Add(f.Text)
                    If Files.Count = 0 Then
                        CType(Field(dlg, "cancelButton"), Button).PerformClick()
                    Else
                        CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = Files.Dequeue()
                        CType(Field(dlg, "openSaveButton"), Button).PerformClick()
                    End If
                    Continue For ' it may ask again (an overwrite) before it closes
                Case Else
                    Seen.Add(f)
                    Dim txtInput As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                    If OnForm IsNot Nothing Then
                        ' After this tick, so that what it brings up is answered by the next ones.
                        f.BeginInvoke(OnForm, f)
                    ElseIf txtInput IsNot Nothing AndAlso Files.Count > 0 Then ' an input box
                        Texts.Add(f.Text)
                        txtInput.Text = Files.Dequeue()
                        f.DialogResult = DialogResult.OK
                    Else
                        f.Close()
                    End If
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrWatch.Dispose()
    End Sub
End Class

''' <summary>What a user does on the main window and its panels.</summary>
Friend Module Ui
    ''' <summary>Clicks a bar item (menu or tool bar command) as its view does.</summary>
    Friend Sub Click(ByVal item As DevExpress.XtraBars.BarItem)
        item.GetType().GetMethod("OnViewClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item, Nothing)
    End Sub

    ''' <summary>Clicks a link of the nav bar with the given mouse button, where it is drawn.</summary>
    Friend Sub ClickLink(ByVal bar As DevExpress.XtraNavBar.NavBarControl, ByVal sCaption As String, ByVal button As MouseButtons)
        For y As Integer = 0 To bar.ClientSize.Height Step 2
            Dim hit As DevExpress.XtraNavBar.NavBarHitInfo = bar.CalcHitInfo(New Point(30, y))
            If hit.InLink AndAlso hit.Link.Caption = sCaption Then
                Dim args As New MouseEventArgs(button, 1, 30, y, 0)
                For Each sEvent As String In New String() {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                    GetType(Control).GetMethod(sEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, New Object() {args})
                Next
                Return
            End If
        Next
        Assert.True(False, "no link " & sCaption)
    End Sub

    ''' <summary>The captions of a nav bar group's links.</summary>
    Friend Function Links(ByVal group As DevExpress.XtraNavBar.NavBarGroup) As String()
        Return group.ItemLinks.Cast(Of DevExpress.XtraNavBar.NavBarItemLink)().Select(Function(l) l.Caption).ToArray()
    End Function

    ''' <summary>The main window shown (its Load runs), with its pending events handled.</summary>
    Friend Sub ShowMain()
        Program.StartMain()
        resCode.fMain.Show()
        Application.DoEvents()
    End Sub
End Module

''' <summary>Start and settings: the licence dialogs, the main window's load, File, Tools and Help items, Options.</summary>
Public Class StartTests
    Implements IDisposable

    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    Private Shared Function Setting(ByVal sSection As String, ByVal sKey As String) As String
        Return GetSetting(DP.dpLicense_Renamed.AppName, sSection, sKey, "")
    End Function

    <Fact>
    Public Sub EnteredLicenceRefusedKeepsTheDialogAndStoresNothing()
        Using boxes As New Dialogs
            boxes.OnForm = Sub(f)
                               Dim fLicense As frmLicense = CType(f, frmLicense)
                               fLicense.txtUserName.Text = "Pat Heron"
                               fLicense._txtSN_0.Text = " dp3-tst-11111111-11 "
                               fLicense.btnOkay.PerformClick()
                               Assert.False(fLicense.IsDisposed)
                               fLicense.btnCancel.PerformClick()
                           End Sub
            frmLicense.DefInstance.ShowDialog()
            Assert.Contains("not valid", boxes.Texts.Single())
        End Using
        Assert.Equal("", Setting("Options", "user_info_name"))
        Assert.NotEqual("DP3-TST-11111111-11", Setting("Options", "zoom_string_2"))
    End Sub

    <Fact>
    Public Sub PurchaseHandsTheShopPageToTheBrowser()
        Dim fSplash As New frmSplash
        fSplash.Show()
        fSplash.btnBuy.PerformClick()
        fSplash.Dispose()
        Dim sLog As String
        Using fs As New FileStream(Path.Combine(Program.Root, "dpevent.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(fs)
            sLog = r.ReadToEnd()
        End Using
        Assert.Contains("Error launching file: http://www.photosoftware.example/dp/purchase.htm", sLog)
    End Sub
End Class
