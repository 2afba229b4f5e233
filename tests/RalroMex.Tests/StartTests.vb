''' <summary>
''' Answers what the program puts up while a job runs, as a user would: message boxes with Answer
''' (OK where that is the only button), file dialogs and input boxes with the next of Files, and
''' any other modal form with OnForm. Keeps the message texts and the forms seen.
''' </summary>
Friend Class Dialogs
    Implements IDisposable
    ''' <summary>
    ''' Each message box adds "title: text", each file dialog adds its title, and each input box
    ''' filled from Files adds its title. The tests assert on how many there are and on what they
    ''' say.
    ''' </summary>
    Friend ReadOnly Texts As New List(Of String)
    ''' <summary>
    ''' Forms handled by the last branch are listed here so later ticks skip them. The timer fires
    ''' every 50 ms, and the form stays open while OnForm's posted call runs, so each such form must
    ''' be answered only once.
    ''' </summary>
    Friend ReadOnly Seen As New List(Of Form)
    ''' <summary>
    ''' File dialogs and input boxes take names from this queue in turn. When it is empty, a file
    ''' dialog is cancelled and an input box is closed, unless OnForm is set.
    ''' </summary>
    Friend ReadOnly Files As New Queue(Of String)
    ''' <summary>
    ''' The result given to a message box with more than an OK button, once Answers is empty. Set it
    ''' to No to decline a confirmation.
    ''' </summary>
    Friend Answer As DialogResult = DialogResult.Yes
    ''' <summary>Answers for the next message boxes, in turn, before Answer.</summary>
    Friend ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' When set, this receives every modal form that is not a message box or file dialog, input
    ''' boxes included. It takes precedence over Files for those forms.
    ''' </summary>
    Friend OnForm As Action(Of Form)
    ''' <summary>
    ''' Counts the ticks a file dialog has stayed open since its name was filled in. This way it is
    ''' filled and clicked once, and cancelled once if it never closes.
    ''' </summary>
    Private ReadOnly Filled As New Dictionary(Of Form, Integer)
    ''' <summary>
    ''' A WinForms timer ticks through the UI thread's message loop. It therefore runs inside the
    ''' modal loop of whatever ShowDialog the test is blocked in.
    ''' </summary>
    Private WithEvents tmrWatch As New Timer With {.Interval = 50}
    ''' <summary>
    ''' These flags reach private instance fields of the WinForms forms and components.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Public Sub New()
        ' Watching starts on construction, so a Dialogs must exist before the call that opens a
        ' modal form, because that call blocks until the form closes.
        tmrWatch.Start()
    End Sub

    ''' <summary>
    ''' GetField with NonPublic does not return private fields declared on base classes. The loop
    ''' therefore climbs BaseType until a type declares the name, which must exist somewhere in the
    ''' chain.
    ''' </summary>
    Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
        Dim t As Type = o.GetType()
        Do Until t.GetField(sName, Flags) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(sName, Flags).GetValue(o)
    End Function

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        ' The handlers below close forms and open new ones. Iterating over a copy keeps those
        ' changes from disturbing the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Modeless forms, such as the main window, are left alone.
            If Not f.Modal OrElse Seen.Contains(f) Then Continue For
            ' Forms are chosen by type name because these message-box and dialog forms are not
            ' public types that could be named here.
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Texts.Add(f.Text & ": " & CStr(Field(f, "msgbox_text")))
                    Console.WriteLine("Message box: " & Texts.Last())
                    ' A box whose only button is OK always gets OK and leaves the queue untouched.
                    ' Setting DialogResult on a modal form closes it.
                    f.DialogResult = If(CType(Field(f, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.OK, DialogResult.OK, If(Answers.Count > 0, Answers.Dequeue(), Answer))
                Case "DialogForm" ' a file dialog: its owner keeps the name box and the Open/Save button
                    ' The private "owner" field holds the dialog component, and the buttons and
                    ' name box are fields of that component.
                    Dim dlg As Object = Field(f, "owner")
                    If Filled.ContainsKey(f) Then
                        Filled(f) += 1
                        ' Still open a second after: the name was refused (a missing file); give up.
                        If Filled(f) = 20 Then Texts.Add("(refused) " & f.Text) : CType(Field(dlg, "cancelButton"), Button).PerformClick()
                        Continue For
                    End If
                    Filled.Add(f, 0)
                    Texts.Add(f.Text)
                    ' The button is chosen before the dequeue below. With a name queued it is
                    ' Open/Save; with an empty queue the dialog is cancelled.
                    Dim btn As Button = CType(Field(dlg, If(Files.Count = 0, "cancelButton", "openSaveButton")), Button)
                    If Files.Count > 0 Then CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = Files.Dequeue()
                    ' After this tick: Save may ask about overwriting first.
                    f.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
                Case Else
                    ' Added before OnForm runs, because OnForm is only posted and the form stays
                    ' open across further ticks.
                    Seen.Add(f)
                    ' The presence of a text box is what marks a form as an input box.
                    Dim txtInput As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                    If OnForm IsNot Nothing Then
                        ' After this tick, so that what it brings up is answered by the next ones.
                        f.BeginInvoke(New Action(Of Form)(AddressOf Run), f)
                    ElseIf txtInput IsNot Nothing AndAlso Files.Count > 0 Then ' an input box
                        Texts.Add(f.Text)
                        txtInput.Text = Files.Dequeue()
                        ' OK both keeps the typed text and closes the box.
                        f.DialogResult = DialogResult.OK
                    Else
                        ' Any other form is closed unanswered. This is enough where a test only
                        ' checks that the form came up.
                        f.Close()
                    End If
            End Select
        Next
    End Sub

    ''' <summary>Runs OnForm; what fails there closes the form and fails the test at the end.</summary>
    Private Sub Run(ByVal f As Form)
        Try
            OnForm(f)
        Catch ex As Exception
            ' Only the latest failure is kept. Closing the form lets ShowDialog return, so the
            ' test goes on to Dispose, which rethrows it.
            Failure = ex
            f.Close()
        End Try
    End Sub
    Private Failure As Exception

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped before the throw so that no tick runs after the test.
        tmrWatch.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("in the dialog: " & Failure.Message, Failure)
    End Sub
End Class

''' <summary>What a user does on the main window and its panels.</summary>
Friend Module Ui
    ''' <summary>Clicks a bar item (menu or tool bar command) as its view does.</summary>
    Friend Sub Click(ByVal item As DevExpress.XtraBars.BarItem)
        ' This is the non-public method a bar view calls on a click, so the item's click handlers
        ' run as they would for a user.
        item.GetType().GetMethod("OnViewClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item, Nothing)
    End Sub

    ''' <summary>Clicks a link of the nav bar with the given mouse button, where it is drawn.</summary>
    Friend Sub ClickLink(ByVal bar As DevExpress.XtraNavBar.NavBarControl, ByVal sCaption As String, ByVal button As MouseButtons)
        ' Scans a column of points 30 pixels in, every 2 pixels down the client area. The first
        ' point that hits a link with this caption is used.
        For y As Integer = 0 To bar.ClientSize.Height Step 2
            Dim hit As DevExpress.XtraNavBar.NavBarHitInfo = bar.CalcHitInfo(New Point(30, y))
            If hit.InLink AndAlso hit.Link.Caption = sCaption Then
                Dim args As New MouseEventArgs(button, 1, 30, y, 0)
                ' The three protected handlers are raised in the order a real click produces them.
                ' They are looked up on Control and dispatch to the nav bar's overrides.
                For Each sEvent As String In New String() {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                    GetType(Control).GetMethod(sEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, New Object() {args})
                Next
                Return
            End If
        Next
        ' Reached only when no scanned point hits a link of this caption.
        Assert.True(False, "no link " & sCaption)
    End Sub

    ''' <summary>The captions of a nav bar group's links.</summary>
    Friend Function Links(ByVal group As DevExpress.XtraNavBar.NavBarGroup) As String()
        Return group.ItemLinks.Cast(Of DevExpress.XtraNavBar.NavBarItemLink)().Select(Function(l) l.Caption).ToArray()
    End Function

    ''' <summary>Closes the main window as the program does on leaving (its background work stops), then ends it.</summary>
    Friend Sub CloseMain()
        ' The exit flags are reset after closing so that the next test's main window starts with
        ' both of them false.
        If resCode.fMain.Visible Then
            resCode.fMain.Close()
            resCode.bExiting = False
            DP.Exiting = False
        End If
        ' This runs whether or not the window was shown.
        Program.EndMain()
    End Sub

    ''' <summary>Brings up the tab page that holds a control, as a user does before using it.</summary>
    Friend Sub ShowTab(ByVal ctl As Control)
        ' The control must sit inside a TabPage. Otherwise Parent eventually becomes Nothing and
        ' the loop fails.
        Do Until TypeOf ctl Is TabPage
            ctl = ctl.Parent
        Loop
        ' The page's parent is taken to be a TabControl.
        CType(ctl.Parent, TabControl).SelectedTab = CType(ctl, TabPage)
    End Sub

    ''' <summary>Clicks a command of the main window's menu bar by its captions, opening each menu on the way.</summary>
    Friend Sub ClickMenu(ByVal ParamArray sPath() As String)
        ' A breadth-first walk of the control tree from the main window. The list grows as it is
        ' read, and the walk stops at the first MenuStrip or when the list runs out.
        Dim strips As New List(Of Control) From {resCode.fMain}
        For i As Integer = 0 To Integer.MaxValue
            If i >= strips.Count OrElse TypeOf strips(i) Is MenuStrip Then Exit For
            strips.AddRange(strips(i).Controls.Cast(Of Control)())
        Next
        ' This throws when the window holds no MenuStrip.
        Dim items As ToolStripItemCollection = strips.OfType(Of MenuStrip)().First().Items
        Dim opened As New List(Of ToolStripDropDownItem)
        For Each sCaption As String In sPath
            ' Captions are compared with Text exactly, so any "&" the caption contains must be
            ' given too.
            Dim item As ToolStripItem = items.Cast(Of ToolStripItem)().First(Function(i) i.Text = sCaption)
            Dim menu As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
            ' A menu with items is opened, and the next caption is then looked up among its own
            ' items.
            If menu IsNot Nothing AndAlso menu.HasDropDownItems Then
                menu.ShowDropDown()
                ' Inserting at the front means the innermost menu is hidden first at the end.
                opened.Insert(0, menu)
                items = menu.DropDownItems
            Else
                ' A leaf item is clicked. A caption after it would be looked up in the same item
                ' list.
                item.PerformClick()
            End If
        Next
        opened.ForEach(Sub(m) m.HideDropDown())
    End Sub

    ''' <summary>The main window shown (its Load runs) on the layouts the program ships, with its pending events handled.</summary>
    Friend Sub ShowMain(Optional ByVal boxes As Dialogs = Nothing)
        Program.StartMain()
        ' Written before the window loads, so its Load reads the update check as disabled.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "disable_update_check", "True")
        ' What Main does between creating the window and running it.
        imgCode.imgInit()
        dpImaging.Init()
        ' With the caller's Dialogs, boxes raised by Load go into the caller's Texts, and judging
        ' them is left to the caller.
        If boxes IsNot Nothing Then
            resCode.fMain.Show()
            Application.DoEvents()
            Return
        End If
        ' Otherwise a Dialogs of its own answers anything Load raises, and the assertion requires
        ' that nothing was shown.
        Using ownBoxes As New Dialogs
            resCode.fMain.Show()
            Application.DoEvents()
            Assert.Empty(ownBoxes.Texts)
        End Using
    End Sub
End Module

''' <summary>Start and settings: the licence dialogs, the main window's load, File, Tools and Help items, Options.</summary>
Public Class StartTests
    Implements IDisposable

    Public Sub New()
        ' Each test gets a fresh main window, and Dispose closes it again.
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseMain()
    End Sub

    Private Shared Function Setting(ByVal sSection As String, ByVal sKey As String) As String
        ' A missing key reads as "".
        Return GetSetting(DP.dpLicense_Renamed.AppName, sSection, sKey, "")
    End Function

    <Fact>
    Public Sub EnteredLicenceRefusedKeepsTheDialogAndStoresNothing()
        ' The licence object is kept and restored after the dialog, so later tests use the same
        ' object whatever the dialog replaced.
        Dim licence As DP.dpLicense = DP.dpLicense_Renamed
        Using boxes As New Dialogs
            boxes.OnForm = Sub(f)
                               Dim fLicense As frmLicense = CType(f, frmLicense)
                               fLicense.txtUserName.Text = "Pat Heron"
                               ' A padded, lower-case key is entered. The final check compares
                               ' against its trimmed upper-case form, so a normalised copy being
                               ' stored would also fail the test.
                               fLicense._txtSN_0.Text = " dp3-tst-11111111-11 "
                               fLicense.btnOkay.PerformClick()
                               ' The form stays visible after OK only if the key was refused.
                               ' Cancel then lets ShowDialog return.
                               Assert.True(fLicense.Visible)
                               fLicense.btnCancel.PerformClick()
                           End Sub
            ' ShowDialog blocks, and OnForm is run by the timer from inside its modal loop.
            frmLicense.DefInstance.ShowDialog()
            ' Exactly one message box must appear, and its text must say the key is not valid.
            Assert.Contains("not valid", boxes.Texts.Single())
        End Using
        DP.dpLicense_Renamed = licence
        Assert.Equal("", Setting("Options", "user_info_name"))
        Assert.NotEqual("DP3-TST-11111111-11", Setting("Options", "zoom_string_2"))
    End Sub

    <Fact>
    Public Sub PurchaseHandsTheShopPageToTheBrowser()
        Dim fSplash As New frmSplash
        fSplash.Show()
        ' The assertion below expects the launch of the purchase page to be logged as an error in
        ' dpevent.log.
        fSplash.btnBuy.PerformClick()
        fSplash.Dispose()
        Dim sLog As String
        ' Sharing for ReadWrite lets the log be read while the program still holds it open for
        ' writing.
        Using fs As New FileStream(Path.Combine(Program.Root, "dpevent.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(fs)
            sLog = r.ReadToEnd()
        End Using
        Assert.Contains("Error launching file: http://www.photosoftware.example/dp/purchase.htm", sLog)
    End Sub

    ''' <summary>A catalogued copy of the test image (taken 2006-07-14 09:30:15) in a folder under the working folder.</summary>
    Friend Shared Function Catalogued(ByVal sFolder As String) As clImage
        Dim img As New clImage
        ' The image is copied into the given folder under the working folder, and MetaLoad must
        ' return 0, which the tests treat as success.
        img.Init(Program.CopyData("IMG_0001.jpg", sFolder), True)
        Assert.Equal(0, img.MetaLoad(DP.DPDB.dbSession, False, True, True, True))
        Return img
    End Function

    ''' <summary>A row as the catalog file holds it, read through a session of its own.</summary>
    Friend Shared Function Stored(ByVal t As Type, ByVal criteria As CriteriaOperator) As Object
        ' A second database object opens its own session, so FindObject reads what the catalog
        ' file holds and not the main session's cache. It returns Nothing when no row matches.
        Dim reopened As New clDB()
        reopened.init()
        Try
            Return reopened.dbSession.FindObject(t, criteria)
        Finally
            ' The session is disconnected even when the lookup throws.
            reopened.dbSession.Disconnect()
        End Try
    End Function

    <Fact>
    Public Sub MainWindowLoadListsShootsAndReadsSettings()
        ' Shoots are listed in group 0 and submissions in group 1 of the projects bar.
        Directory.CreateDirectory(Path.Combine(DP.dpSettings_Renamed.sShootDir, "2006-07-14 Heron"))
        Directory.CreateDirectory(Path.Combine(DP.dpSettings_Renamed.sShootDir, "2006-07-15 St. Marks"))
        Directory.CreateDirectory(Path.Combine(DP.dpSettings_Renamed.sSubmissionDir, "Audubon Mag. 2006"))
        ' "1" must be read into bJPEGRaw and into the tool button's pressed state. An empty backup
        ' folder must be replaced, on load, by Archives under the working folder.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "JPEG_RAW", "1")
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", "")
        Try
            Ui.ShowMain()
            Assert.Contains("2006-07-14 Heron", Ui.Links(resCode.fMain.cProjects.Groups(0)))
            Assert.Contains("2006-07-15 St. Marks", Ui.Links(resCode.fMain.cProjects.Groups(0)))
            Assert.Contains("Audubon Mag. 2006", Ui.Links(resCode.fMain.cProjects.Groups(1)))
            Assert.True(DP.dpSettings_Renamed.bJPEGRaw)
            Assert.True(resCode.fMain.btnViewJPEGRAW.Down)
            Assert.StartsWith("1 - ", resCode.fMain.btnPriority1.Caption)
            Assert.Equal(Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives"), Setting("Settings", "image_backup_folder"))
        Finally
            ' JPEG_RAW is reset in both the setting and memory so later tests see it off.
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "JPEG_RAW", "0")
            DP.dpSettings_Renamed.bJPEGRaw = False
        End Try
    End Sub

    <Fact>
    Public Sub ReRunSetupWizardOpensTheWizard()
        Using boxes As New Dialogs
            Ui.Click(resCode.fMain.btnRunSetupWizard)
            ' With no OnForm set, the wizard is closed unanswered and is the only form seen.
            Assert.IsType(Of frmSetup)(boxes.Seen.Single())
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainWindowAndStopsTheBackgroundWork()
        Ui.ShowMain()
        Try
            Ui.Click(resCode.fMain.btnExit)
            Assert.False(resCode.fMain.Visible)
            ' Both flags are cleared afterwards because other tests' background work depends on
            ' them.
            Assert.True(resCode.bExiting)
            Assert.True(DP.Exiting)
        Finally
            resCode.bExiting = False
            DP.Exiting = False
        End Try
    End Sub

    <Fact>
    Public Sub OptionsApplyOkAndCancel()
        ' The original values are kept so the Finally block can restore them.
        Dim bRecycle As Boolean = DP.dpSettings_Renamed.bUseRecycleBin
        Dim iQuality As Integer = DP.dpSettings_Renamed.JPEGQuality
        Try
            Using boxes As New Dialogs
                boxes.OnForm = Sub(f)
                                   Dim fOptions As frmOptions = CType(f, frmOptions)
                                   Ui.ShowTab(fOptions.chkUseRecycleBin)
                                   fOptions.chkUseRecycleBin.Checked = False
                                   Ui.ShowTab(fOptions.spinJPEGQuality)
                                   fOptions.spinJPEGQuality.Value = 65
                                   ' Apply must save without closing the form. The value 55 set
                                   ' afterwards and then cancelled must not replace 65.
                                   fOptions.cmdApply.PerformClick()
                                   Assert.True(fOptions.Visible)
                                   fOptions.spinJPEGQuality.Value = 55
                                   fOptions.cmdCancel.PerformClick()
                               End Sub
                Ui.Click(resCode.fMain.btnToolsOptions)
                Assert.Equal("False", Setting("Settings", "use_recycle_bin"))
                Assert.Equal("65", Setting("Performance", "JPEGQuality"))
                Assert.Equal(65, DP.dpSettings_Renamed.JPEGQuality)
                ' Cleared so that the Options form is handled again even if the same instance
                ' comes back.
                boxes.Seen.Clear()
                boxes.OnForm = Sub(f)
                                   Dim fOptions As frmOptions = CType(f, frmOptions)
                                   ' The spin editor's Value is a Decimal, hence 65D.
                                   Assert.Equal(65D, fOptions.spinJPEGQuality.Value)
                                   Ui.ShowTab(fOptions.chkLoadCardExpress)
                                   fOptions.chkLoadCardExpress.Checked = True
                                   fOptions.cmdOK.PerformClick()
                               End Sub
                Ui.Click(resCode.fMain.btnToolsOptions)
                Assert.Equal("True", Setting("Settings", "load_card_express"))
                Assert.True(DP.dpSettings_Renamed.bLoadCardExpress)
                ' No message box appeared during either round.
                Assert.Empty(boxes.Texts)
            End Using
        Finally
            ' The settings are restored both in memory and in the stored values.
            DP.dpSettings_Renamed.bUseRecycleBin = bRecycle
            DP.dpSettings_Renamed.JPEGQuality = iQuality
            DP.dpSettings_Renamed.bLoadCardExpress = False
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "use_recycle_bin", "True")
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_express", "False")
            SaveSetting(DP.dpLicense_Renamed.AppName, "Performance", "JPEGQuality", CStr(iQuality))
        End Try
    End Sub

    <Fact>
    Public Sub OptionsPriorityLabelEditedInTheGridIsSavedAndShownInTheMenu()
        Ui.ShowMain()
        ' The label of priority 2 is kept so the Finally block can restore it.
        Dim sOld As String = CType(DP.DPDB.priorities(2), imageDB.Priority).Label
        Try
            Using boxes As New Dialogs
                boxes.OnForm = Sub(f)
                                   Dim fOptions As frmOptions = CType(f, frmOptions)
                                   Ui.ShowTab(fOptions.gridPrioritiesControl)
                                   Dim grid As DataGridView = fOptions.gridPrioritiesControl
                                   ' Columns are found by the GridColumn carried in their Tag. For
                                   ' any other Tag, ?. yields Nothing and the column is skipped.
                                   Dim iLabel As Integer = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) TryCast(c.Tag, DevExpress.XtraGrid.Columns.GridColumn)?.FieldName = "Label").Index
                                   Dim iValue As Integer = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) TryCast(c.Tag, DevExpress.XtraGrid.Columns.GridColumn)?.FieldName = "Value").Index
                                   ' The row whose Value cell is 2 is the priority that the menu
                                   ' shows as "2 - ...".
                                   Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells(iValue).Value) = 2)
                                   row.Cells(iLabel).Value = "Keeper"
                                   fOptions.cmdOK.PerformClick()
                               End Sub
                Ui.Click(resCode.fMain.btnToolsOptions)
                Assert.Empty(boxes.Texts)
            End Using
            Assert.Equal("2 - Keeper", resCode.fMain.btnPriority2.Caption)
            ' Read through a separate session, so the new label must have reached the catalog
            ' file.
            Assert.Equal("Keeper", CType(Stored(GetType(imageDB.Priority), New BinaryOperator("Value", 2)), imageDB.Priority).Label)
        Finally
            Dim p As imageDB.Priority = CType(DP.DPDB.priorities(2), imageDB.Priority)
            p.Label = sOld
            ' Saving puts the old label back into the catalog file as well.
            p.Save()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsMeasuresAndTrimsThePreviewCache()
        Dim sDir As String = Path.Combine(Program.Root, "image_previews", "sized")
        Directory.CreateDirectory(sDir)
        ' Two files of 30,000,000 bytes each, which the form must report as "60 Megabytes.".
        Dim sOld As String = Path.Combine(sDir, "old.cmp"), sNew As String = Path.Combine(sDir, "new.cmp")
        For Each sFile As String In New String() {sOld, sNew}
            Using fs As New FileStream(sFile, FileMode.Create)
                ' SetLength gives each file its size without writing any data.
                fs.SetLength(30000000)
            End Using
        Next
        ' The old file is two days older in both write and access time. Trimming to 50 must
        ' therefore remove it and keep the new one.
        File.SetLastWriteTime(sOld, Now.AddDays(-2))
        File.SetLastAccessTime(sOld, Now.AddDays(-2))
        Try
            Using boxes As New Dialogs
                boxes.OnForm = Sub(f)
                                   Dim fOptions As frmOptions = CType(f, frmOptions)
                                   Ui.ShowTab(fOptions.btnCalculateCache)
                                   fOptions.btnCalculateCache.PerformClick()
                                   Assert.Equal("60 Megabytes.", fOptions.lblCurrentCache.Text)
                                   fOptions.ctlCacheSize.Value = 50
                                   fOptions.btnCleanCache.PerformClick()
                                   fOptions.cmdCancel.PerformClick()
                               End Sub
                Ui.Click(resCode.fMain.btnToolsOptions)
                ' The trim must raise a single message box naming the target size.
                Assert.Contains("down to:  50 Megabytes", boxes.Texts.Single())
            End Using
            Assert.False(File.Exists(sOld))
            Assert.True(File.Exists(sNew))
        Finally
            ' Deleted in Finally so that other tests' cache sizes are not affected.
            Directory.Delete(sDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub OptionsImportsATrackLogAndTagsTheImagesTakenOnIt()
        Dim img As clImage = Catalogued("gps")
        Dim sLog As String = Path.Combine(Program.Root, "gps", "track.txt")
        ' A point whose date does not parse starts no range, and the points after it still do.
        File.WriteAllLines(sLog, New String() {"Header", "Trackpoint" & vbTab & "N40 26.00 W111 50.00" & vbTab & "2006-07-14 25:00:00 AM",
                                              "Trackpoint" & vbTab & "N40 26.78 W111 50.10" & vbTab & "2006-07-14 09:00:00 AM",
                                              "Trackpoint" & vbTab & "N40 27.00 W111 51.00" & vbTab & "2006-07-14 10:00:00 AM"})
        Using boxes As New Dialogs
            ' The file dialog that Import opens takes this name.
            boxes.Files.Enqueue(sLog)
            boxes.OnForm = Sub(f)
                               Dim fOptions As frmOptions = CType(f, frmOptions)
                               Ui.ShowTab(fOptions.btnImportTrackLog)
                               fOptions.btnImportTrackLog.PerformClick()
                               fOptions.btnTagImages.PerformClick()
                               fOptions.cmdCancel.PerformClick()
                           End Sub
            Ui.Click(resCode.fMain.btnToolsOptions)
            ' Only the file dialog's title was recorded, so neither import nor tagging raised a
            ' message box.
            Assert.Equal("Locate GPS Track Log to Import", boxes.Texts.Single())
        End Using
        Dim meta As imageDB.ImageMetaData = CType(Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", img.Meta.FullPath)), imageDB.ImageMetaData)
        ' The image's time falls between the second point's time and the third's. 26.78 minutes is
        ' 0.44633 degrees, giving 40.4463 north. West 111 degrees 50.10 minutes is −111.835, so
        ' the second point is the one applied.
        Assert.Equal(40.4463, meta.GPS.GPSLatitude, 3)
        Assert.Equal(-111.835, meta.GPS.GPSLongitude, 3)
        ' The altitude is stored as a rational with denominator 1.
        Assert.Equal(1, meta.GPS.lGPSAltitude.Denominator)
    End Sub

    <Fact>
    Public Sub AboutShowsTheUnlicensedState()
        Using boxes As New Dialogs
            Dim sLicensee As String = Nothing
            boxes.OnForm = Sub(f)
                               ' The label is read inside OnForm because the form is closed right
                               ' after.
                               sLicensee = CType(f, frmAbout).lblLicensee.Text
                               f.Close()
                           End Sub
            Ui.Click(resCode.fMain.btnHelpAbout)
            Assert.Equal("(un-licensed evaluation copy)", sLicensee)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsDeclinedCacheCleanAndCancelledTrackLogChangeNothing()
        Dim sDir As String = Path.Combine(Program.Root, "image_previews", "declined")
        Directory.CreateDirectory(sDir)
        Dim sPreview As String = Path.Combine(sDir, "big.cmp")
        Using fs As New FileStream(sPreview, FileMode.Create)
            ' A 60,000,000-byte preview is above the 50 limit, so the clean would remove it if the
            ' confirmation were accepted.
            fs.SetLength(60000000)
        End Using
        ' The count of track ranges before the test must be unchanged after it.
        Dim iRanges As Integer = New XPCollection(DP.DPDB.dbSession, GetType(imageDB.TrackRange), Nothing).Count
        Try
            Using boxes As New Dialogs
                ' Declines the cache clean's confirmation.
                boxes.Answer = DialogResult.No
                boxes.OnForm = Sub(f)
                                   Dim fOptions As frmOptions = CType(f, frmOptions)
                                   Ui.ShowTab(fOptions.btnCleanCache)
                                   fOptions.ctlCacheSize.Value = 50
                                   fOptions.btnCleanCache.PerformClick()
                                   Ui.ShowTab(fOptions.btnImportTrackLog)
                                   fOptions.btnImportTrackLog.PerformClick() ' no file given: the dialog is cancelled
                                   fOptions.cmdCancel.PerformClick()
                               End Sub
                Ui.Click(resCode.fMain.btnToolsOptions)
                ' Two entries: the declined message box and the title of the cancelled file
                ' dialog.
                Assert.Equal(2, boxes.Texts.Count)
            End Using
            Assert.True(File.Exists(sPreview))
            Assert.Equal(iRanges, New XPCollection(DP.DPDB.dbSession, GetType(imageDB.TrackRange), Nothing).Count)
        Finally
            Directory.Delete(sDir, True)
        End Try
    End Sub
End Class
