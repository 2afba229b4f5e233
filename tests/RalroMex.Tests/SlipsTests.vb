Imports System.Reflection

''' <summary>
''' Statistics window, File > Copy image to, delivery memo, the submissions &amp; event lists report,
''' the setup wizard and Image > Mail images, each raised as the user raises it, with the mistakes
''' their code checks for.
''' </summary>
Public Class SlipsTests
    Implements IDisposable

    ''' <summary>
    ''' Table creates this watcher with no answer and no form handler, so it only closes "Loading
    ''' image preview" boxes. Other boxes and modal windows are left to the tests' own
    ''' ButtonAnswers.
    ''' </summary>
    Private strays As ButtonAnswers

    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The light table's background filling stops, as on showing another folder, before the window goes.
        Background.backgroundLightTableAbort()
        Background.backgroundCreatePreviewFolderAbort()
        ' Half a second of pumping messages lets work that the aborted background jobs already
        ' posted to the UI thread run out before the main window is disposed.
        Dim tEnd As Date = Now.AddSeconds(0.5)
        While Now < tEnd
            Application.DoEvents()
        End While
        Program.EndMain()
        If strays IsNot Nothing Then strays.Dispose()
    End Sub

    ''' <summary>Shows the main window as Main does, and on its light table a new folder of copies of the test image.</summary>
    Private Function Table(ByVal sFolder As String, ByVal ParamArray sNames() As String) As String
        ' Each test that fills the light table makes a new watcher, and Dispose disposes it.
        strays = New ButtonAnswers(Nothing)
        imgCode.imgInit()
        Using boxes As New MessageBoxes
            resCode.fMain.Show()
            boxes.AssertNone()
        End Using
        For Each sName As String In sNames
            Program.CopyData("IMG_0001.jpg", sFolder, sName)
        Next
        Dim sDir As String = Path.Combine(Program.Root, sFolder)
        ' DisplayFolder has to return True for the folder to be on the light table at all. If it
        ' returns False, the test fails here.
        Assert.True(imgCode.pubImages.DisplayFolder(sDir, False))
        ' As a user sees it: the light table has cataloged the images, shows their thumbnails and
        ' has no previews left to build.
        Dim lt As AxIMGLISTLib.AxImgList = imgCode.pubImages.ImgList
        Dim tEnd As Date = Now.AddSeconds(10)
        ' The loop waits for three things together: every image has its Meta, every cell up to
        ' CellTotal has a thumbnail, and the background folder queue is empty or absent. After 10
        ' seconds the loop ends anyway and the test goes on with whatever state there is.
        While Now < tEnd AndAlso Not (imgCode.pubImages.ImgCollection.Values.Cast(Of clImage)().All(Function(img) img.Meta IsNot Nothing) AndAlso
                                      Enumerable.Range(0, lt.CellTotal).All(Function(i) lt.HasImage(CShort(i))) AndAlso
                                      (Background.cFolders Is Nothing OrElse Background.cFolders.Count = 0))
            ' The wait runs on the UI thread, so DoEvents keeps the window's messages and timers
            ' running meanwhile.
            Application.DoEvents()
        End While
        Return sDir
    End Function

    Private Shared Sub SelectOnly(ByVal iCell As Short)
        ' Calling with -1 and 0 clears the whole selection, so exactly the one cell is selected
        ' after the second call.
        imgCode.pubImages.SelectCells(-1, 0)
        imgCode.pubImages.SelectCells(iCell, 1)
    End Sub

    <Fact>
    Public Sub StatisticsUpdateCountsTheImagesOfShootAndSubmissionFolders()
        ' The two folders are settings shared by the whole run. They are pointed at folders of
        ' this test's own and restored in Finally, even when an assertion fails.
        Dim sShoots As String = DP.dpSettings_Renamed.sShootDir, sSubmissions As String = DP.dpSettings_Renamed.sSubmissionDir
        DP.dpSettings_Renamed.sShootDir = Path.Combine(Program.Root, "stats", "shoots")
        DP.dpSettings_Renamed.sSubmissionDir = Path.Combine(Program.Root, "stats", "submissions")
        Try
            ' This sets up three shoot folders, one of them holding an image, and two submission
            ' folders, one of them holding two images.
            Program.CopyData("IMG_0001.jpg", Path.Combine("stats", "shoots", "Herons"))
            Directory.CreateDirectory(Path.Combine(Program.Root, "stats", "shoots", "Egrets"))
            Directory.CreateDirectory(Path.Combine(Program.Root, "stats", "shoots", "Ibis"))
            Program.CopyData("IMG_0001.jpg", Path.Combine("stats", "submissions", "Agency"))
            Program.CopyData("IMG_0001.jpg", Path.Combine("stats", "submissions", "Agency"), "IMG_0002.jpg")
            Directory.CreateDirectory(Path.Combine(Program.Root, "stats", "submissions", "Magazine"))
            Ui.Click(resCode.fMain.btnStatisticsWindow)
            Dim fStats As frmStats = frmStats.DefInstance
            Assert.True(fStats.Visible)
            fStats.btnUpdate.PerformClick()
            ' Shoots and submissions count the folders, empty ones included, giving 3 and 2. The
            ' other two labels must read 1 and 2 for this layout.
            Assert.Equal({"3", "1", "2", "2"}, {fStats.lblNShoots.Text, fStats.lblNUnfiled.Text, fStats.lblNSubmissions.Text, fStats.lblNActive.Text})
            fStats.Close()
        Finally
            DP.dpSettings_Renamed.sShootDir = sShoots
            DP.dpSettings_Renamed.sSubmissionDir = sSubmissions
        End Try
    End Sub

    <Fact>
    Public Sub StatisticsResetClearsTheCountsOnlyWhenConfirmed()
        ' With 5 loaded and 1 deleted, the keeper share is (5 - 1) / 5 = 80%.
        resCode.gStats.NLoaded = 5
        resCode.gStats.NDeleted = 1
        Dim fStats As frmStats = frmStats.DefInstance
        fStats.Show()
        ' Answering No leaves the counts as they were. The single box that asks is checked by its
        ' wording.
        Using dialogs As New ButtonAnswers("No")
            fStats.btnReset.PerformClick()
            Assert.Contains("reset your shooting statistics", dialogs.Texts.Single())
        End Using
        Assert.Equal({"5", "80%"}, {fStats.lblNLoaded.Text, fStats.lblPKeeper.Text})
        Using dialogs As New ButtonAnswers("Yes")
            fStats.btnReset.PerformClick()
        End Using
        ' After a confirmed reset nothing is loaded, so no keeper share can be worked out and N/A
        ' shows.
        Assert.Equal({"0", "N/A"}, {fStats.lblNLoaded.Text, fStats.lblPKeeper.Text})
        fStats.Close()
    End Sub

    <Fact>
    Public Sub CopyImageToAnExistingNameOverwritesItWhenConfirmed()
        Dim sDir As String = Table("copy", "IMG_0001.jpg")
        Dim sTarget As String = Path.Combine(sDir, "Heron.jpg")
        File.WriteAllText(sTarget, "an older file")
        SelectOnly(0)
        ' The save dialog is given Heron.jpg, and the overwrite question is answered OK. Its text
        ' must say that the name already exists.
        Using dialogs As New ButtonAnswers("OK", Sub(f) SaveAs(f, "Heron.jpg"))
            Ui.Click(resCode.fMain.btnFileCopyImage)
            Assert.Contains("already exists", dialogs.Texts.Single())
        End Using
        ' A confirmed overwrite leaves the target a byte-for-byte copy of the selected image.
        Assert.Equal(File.ReadAllBytes(Path.Combine(sDir, "IMG_0001.jpg")), File.ReadAllBytes(sTarget))
    End Sub

    <Fact>
    Public Sub CopyImageToCopiesNothingWithoutASelectionOrWhenCancelled()
        Dim sDir As String = Table("copy-none", "IMG_0001.jpg")
        Dim bAsked As Boolean
        Using dialogs As New ButtonAnswers("OK", Sub(f)
                                              bAsked = True
                                              SaveAs(f, Nothing)
                                          End Sub)
            ' With nothing selected, the command returns before any dialog opens, which bAsked
            ' proves. With one image selected it does ask, and the cancelled dialog brings up no
            ' message box.
            imgCode.pubImages.SelectCells(-1, 0)
            Ui.Click(resCode.fMain.btnFileCopyImage)
            Assert.False(bAsked)
            SelectOnly(0)
            Ui.Click(resCode.fMain.btnFileCopyImage)
            Assert.True(bAsked)
            Assert.Empty(dialogs.Texts)
        End Using
        ' Neither attempt wrote a file, so the folder still holds only the original.
        Assert.Single(Directory.GetFiles(sDir))
    End Sub

    ''' <summary>Types a name into a file dialog and saves, or cancels it for Nothing.</summary>
    Private Shared Sub SaveAs(ByVal f As Form, ByVal sName As String)
        ' The modal form handed over keeps its file dialog in a field named owner. The dialog's
        ' buttons and name box are reached through its private fields.
        Dim dlg As Object = Field(f, "owner")
        ' Mono's file dialog draws the folder's image thumbnails on a thread that waits for this one, and closing the
        ' dialog while it does so waits for that thread: let it finish first.
        For i As Integer = 1 To 30 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
        If sName Is Nothing Then
            DirectCast(Field(dlg, "cancelButton"), Button).PerformClick()
        Else
            DirectCast(Field(dlg, "fileNameComboBox"), ComboBox).Text = sName
            DirectCast(Field(dlg, "openSaveButton"), Button).PerformClick()
        End If
    End Sub

    <Fact>
    Public Sub EachDeliveryMemoTakesTheImagesSelectedWhenItIsOpened()
        Table("delivery", "IMG_0001.jpg", "IMG_0002.jpg")
        ' The memo files already present are noted, so only the memos this test makes are counted
        ' and removed.
        Dim sOld() As String = Memos()
        Deliver(0, "Acme")
        Deliver(1, "Birdlife")
        Dim sMemos() As String = Taken(sOld)
        For Each sPair As String() In {({"Acme", "IMG_0001.jpg"}), ({"Birdlife", "IMG_0002.jpg"})}
            ' Exactly one Delivery must exist for each organization, found by its EventListName.
            ' It must hold one image and one event, whose image is the one selected for that memo.
            Dim delivery As imageDB.Delivery = New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Delivery), New BinaryOperator("EventListName", sPair(0))).Cast(Of imageDB.Delivery)().Single()
            Assert.Equal(1, delivery.ImageCount)
            Assert.Equal(sPair(1), CType(delivery.Events.Cast(Of imageDB.DPEvent)().Single().ImageUsed.FileTitle, String))
        Next
        ' There must be two memos, each naming only the image that was selected when it was
        ' opened.
        Assert.Equal(2, sMemos.Length)
        Assert.Contains("IMG_0001.jpg", sMemos(0))
        Assert.DoesNotContain("IMG_0002.jpg", sMemos(0))
        Assert.Contains("IMG_0002.jpg", sMemos(1))
        Assert.DoesNotContain("IMG_0001.jpg", sMemos(1))
    End Sub

    <Fact>
    Public Sub DeliveryMemoWithoutAnOrganizationRecordsNoDelivery()
        Table("delivery-none", "IMG_0001.jpg")
        Dim sOld() As String = Memos()
        ' The count of deliveries before the attempt is compared afterwards, to show that none was
        ' added.
        Dim iDeliveries As Integer = New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Delivery), Nothing).Count
        Deliver(0, "", "Please enter an organization")
        Assert.Empty(Taken(sOld))
        Assert.Equal(iDeliveries, New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Delivery), Nothing).Count)
    End Sub

    ''' <summary>Tools > Prepare Delivery Memo for one selected image, to an organization, then Create Memo; sSaid is what the program says, if anything.</summary>
    Private Shared Sub Deliver(ByVal iCell As Short, ByVal sOrganization As String, Optional ByVal sSaid As String = Nothing)
        ' The selection is set before the memo form opens, because the form takes the images
        ' selected at that moment.
        SelectOnly(iCell)
        Ui.Click(resCode.fMain.btnToolsDeliveryMemo)
        ' Single fails the test unless exactly one visible delivery form is open.
        Dim fDelivery As frmDelivery = Application.OpenForms.OfType(Of frmDelivery)().Single(Function(f) f.Visible)
        fDelivery.lookOrganizationDB.Text = sOrganization
        Using dialogs As New ButtonAnswers("OK")
            fDelivery.btnOkay.PerformClick()
            ' Without an expected text, no box may appear. With one, exactly one box must appear
            ' and contain that text.
            If sSaid Is Nothing Then Assert.Empty(dialogs.Texts) Else Assert.Contains(sSaid, dialogs.Texts.Single())
        End Using
    End Sub

    ''' <summary>The documents the Word stand-in has saved (in ~/Documents, or home).</summary>
    Private Shared Function Memos() As String()
        Dim sDir As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' The Documents sub-folder is used when it exists; otherwise the home folder itself is
        ' used.
        If Directory.Exists(Path.Combine(sDir, "Documents")) Then sDir = Path.Combine(sDir, "Documents")
        Return Directory.GetFiles(sDir, "Document*.txt")
    End Function

    ''' <summary>The texts of the memos saved since, in their order; the files are removed.</summary>
    Private Shared Function Taken(ByVal sOld() As String) As String()
        ' Except keeps only the files made since sOld. Ordering by length and then by name puts
        ' Document2.txt before Document10.txt, where plain text order would not.
        Dim sNew() As String = Memos().Except(sOld).OrderBy(Function(s) s.Length).ThenBy(Function(s) s).ToArray()
        Dim sTexts() As String = sNew.Select(Function(s) File.ReadAllText(s)).ToArray()
        ' The memos are read before they are deleted, so later tests start from the same set of
        ' files.
        For Each sMemo As String In sNew
            File.Delete(sMemo)
        Next
        Return sTexts
    End Function

    <Fact>
    Public Sub SubmissionsAndEventListsReportShowsEachListsName()
        For Each sName As String In {"Heron", "Egret"}
            ' Two saved deliveries give the report two lists to name.
            Dim delivery As New imageDB.Delivery(DP.DPDB.dbSession)
            delivery.EventListName = "List " & sName
            delivery.Save()
        Next
        Dim sTexts As New List(Of String)
        ' The report's preview is the modal form handed to the handler. Its page texts are taken,
        ' then it is closed so that the click returns.
        Using dialogs As New ButtonAnswers("OK", Sub(f)
                                              sTexts.AddRange(PageTexts(f))
                                              f.Close()
                                          End Sub)
            Ui.Click(resCode.fMain.btnReportEventList)
            Assert.Empty(dialogs.Texts)
        End Using
        Assert.Contains("List Heron", sTexts)
        Assert.Contains("List Egret", sTexts)
        ' The label's own name must not be printed where a list's name belongs.
        Assert.DoesNotContain("lblListName", sTexts)
    End Sub

    <Fact>
    Public Sub SubmissionsAndEventListsReportWithoutListsSaysSo()
        ' Every EventList in the session is deleted, so the report has nothing to show. The
        ' collection is copied to an array first, so the deletions do not disturb the loop.
        For Each eventList As imageDB.EventList In New XPCollection(DP.DPDB.dbSession, GetType(imageDB.EventList), Nothing).Cast(Of imageDB.EventList)().ToArray()
            eventList.Delete()
        Next
        Using dialogs As New ButtonAnswers("OK", Sub(f) f.Close())
            Ui.Click(resCode.fMain.btnReportEventList)
            ' The single box must end with this sentence after its caption. Any other modal form
            ' that opens is simply closed.
            Assert.EndsWith(": No events to report on.", dialogs.Texts.Single())
        End Using
    End Sub

    ''' <summary>The texts on the pages of a report's preview form.</summary>
    Private Shared Function PageTexts(ByVal fPreview As Form) As IEnumerable(Of String)
        Dim sTexts As New List(Of String)
        ' The preview's printing system holds the pages. Their Items property is not public, so it
        ' is read by reflection, and these loops are late bound.
        For Each page As Object In Field(Field(fPreview, "printingSystem"), "Pages")
            For Each item As Object In page.GetType().GetProperty("Items", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(page)
                ' Each item's Key is a brick, and only text bricks are kept.
                Dim brick As DevExpress.XtraPrinting.TextBrick = TryCast(item.Key, DevExpress.XtraPrinting.TextBrick)
                If brick IsNot Nothing Then sTexts.Add(brick.Text)
            Next
        Next
        Return sTexts
    End Function

    <Fact>
    Public Sub SetupWizardAtFirstStartGivesTheNewFolderItMadeAsTheFileCabinet()
        Dim sParent As String = Path.Combine(Program.Root, "wizard")
        Directory.CreateDirectory(sParent)
        Dim sCabinet As String
        ' The wizard is the modal form handed over, and it is driven page by page as a user would.
        Using dialogs As New ButtonAnswers("OK", Sub(f)
                                              Dim fSetup As frmSetup = DirectCast(f, frmSetup)
                                              Press(fSetup, "Next >")
                                              fSetup.btnCreateNew.Checked = True
                                              Press(fSetup, "Next >")
                                              ' What the parent folder button's dialog sets.
                                              fSetup.lblParentFolder.Text = sParent
                                              fSetup.txtFolderName.Text = "Wildlife"
                                              fSetup.chkFolderBirds.Checked = True
                                              ' Next is pressed until Finish can be pressed. If
                                              ' neither button can be pressed, the assertion fails
                                              ' instead of looping for ever.
                                              While Not Press(fSetup, "Finish")
                                                  Assert.True(Press(fSetup, "Next >"))
                                              End While
                                          End Sub)
            ' Where IniInit finds no file cabinet yet.
            sCabinet = winCode.getDefaultPath("My Pictures")
            Assert.Empty(dialogs.Texts)
        End Using
        ' getDefaultPath returns the folder the wizard made under the parent, and the Birds option
        ' made a sub-folder inside it.
        Assert.Equal(Path.Combine(sParent, "Wildlife"), sCabinet)
        Assert.True(Directory.Exists(Path.Combine(sCabinet, "Birds")))
    End Sub

    <Fact>
    Public Sub SetupWizardStaysOnAPageUntilAnOptionAndAnExistingParentAreGiven()
        Dim fPages As New List(Of String)
        Using dialogs As New ButtonAnswers("OK", Sub(f)
                                              ' A folder browser is cancelled, as a user may, which says nothing.
                                              If Not TypeOf f Is frmSetup Then
                                                  Press(f, "Cancel")
                                                  Return
                                              End If
                                              Dim fSetup As frmSetup = DirectCast(f, frmSetup)
                                              ' Without a filing option chosen, the second Next is
                                              ' refused, leaving the wizard on pgFiling.
                                              Press(fSetup, "Next >")
                                              Press(fSetup, "Next >")
                                              fPages.Add(fSetup.wizSetup.SelectedPage.Name)
                                              fSetup.btnUseExisting.Checked = True
                                              Press(fSetup, "Next >")
                                              ' The image folder button's browser is cancelled by
                                              ' this handler, and Back returns so the other option
                                              ' can be chosen.
                                              fSetup.btnImageFolder.PerformClick()
                                              Press(fSetup, "< Back")
                                              fSetup.btnCreateNew.Checked = True
                                              Press(fSetup, "Next >")
                                              fSetup.btnParentFolder.PerformClick()
                                              ' The parent is set to a folder that does not exist,
                                              ' so Next is refused and the wizard stays on
                                              ' pgNewFiles.
                                              fSetup.lblParentFolder.Text = Path.Combine(Program.Root, "no-such-parent")
                                              Press(fSetup, "Next >")
                                              fPages.Add(fSetup.wizSetup.SelectedPage.Name)
                                              Press(fSetup, "Cancel")
                                          End Sub)
            Ui.Click(resCode.fMain.btnRunSetupWizard)
            ' Three boxes appear in all: the two refusals checked here in order, and one more that
            ' is answered OK.
            Assert.Equal(3, dialogs.Texts.Count)
            Assert.Contains("Please Select a filing option", dialogs.Texts(0))
            Assert.Contains("Parent Folder location does not exist", dialogs.Texts(1))
        End Using
        Assert.Equal({"pgFiling", "pgNewFiles"}, fPages)
        ' The refused parent folder is not created.
        Assert.False(Directory.Exists(Path.Combine(Program.Root, "no-such-parent")))
    End Sub

    ''' <summary>Clicks the visible, enabled button with this text on a form.</summary>
    Private Shared Function Press(ByVal parent As Control, ByVal sText As String) As Boolean
        ' The search goes depth first through child controls, so buttons inside panels and pages
        ' are found. The first match is clicked and True returned; False means no match.
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = sText AndAlso c.Visible AndAlso c.Enabled Then
                DirectCast(c, Button).PerformClick()
                Return True
            End If
            If Press(c, sText) Then Return True
        Next
        Return False
    End Function

    <Fact>
    Public Sub MailImagesHandsTheSelectedFilesToTheMailComposer()
        Dim sDir As String = Table("mail", "IMG_0001.jpg", "Heron at dawn.jpg")
        imgCode.pubImages.SelectAll()
        Ui.Click(resCode.fMain.btnMailImages)
        ' The last failed launch in the log is this command's mailto: target.
        Dim sTarget As String = Launched().Last()
        Assert.StartsWith("mailto:?attach=", sTarget)
        ' Substring(8) drops "mailto:?" and Substring(7) drops each "attach=". Unescaping turns
        ' "Heron%20at%20dawn.jpg" back into the name with spaces. The paths are sorted, H before
        ' I, so the order given does not matter.
        Assert.Equal({Path.Combine(sDir, "Heron at dawn.jpg"), Path.Combine(sDir, "IMG_0001.jpg")},
                     sTarget.Substring(8).Split("&"c).Select(Function(s) Uri.UnescapeDataString(s.Substring(7))).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub MailImagesLeavesOutAFileThatIsGone()
        Dim sDir As String = Table("mail-gone", "IMG_0001.jpg")
        SelectOnly(0)
        ' The file is deleted after it was selected, so the command meets a selected image whose
        ' file is missing.
        File.Delete(Path.Combine(sDir, "IMG_0001.jpg"))
        Dim iLaunched As Integer = Launched().Count
        Ui.Click(resCode.fMain.btnMailImages)
        ' No new mailto: line appears in the log, so nothing was launched.
        Assert.Equal(iLaunched, Launched().Count)
    End Sub

    ''' <summary>
    ''' The mailto: targets handed to Process.Start, from the log of its failure on a machine
    ''' without a desktop opener.
    ''' </summary>
    Private Shared Function Launched() As List(Of String)
        Dim sLog As String
        ' FileShare.ReadWrite allows reading while the program still holds the log open for
        ' writing.
        Using reader As New StreamReader(New FileStream(Path.Combine(Program.Root, "dpevent.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            sLog = reader.ReadToEnd()
        End Using
        Dim sTargets As New List(Of String)
        ' \S* stops at the first whitespace, so a target ends before the words that follow it on
        ' the log line.
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(sLog, "Error launching file: (mailto:\S*)")
            sTargets.Add(m.Groups(1).Value)
        Next
        Return sTargets
    End Function

    Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
        Dim ty As Type = o.GetType()
        ' GetField does not return private fields declared on a base class, so the search climbs
        ' BaseType until some class declares the name. If no class declares it, the walk ends in a
        ' NullReferenceException.
        While ty.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) Is Nothing
            ty = ty.BaseType
        End While
        Return ty.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function
End Class

''' <summary>
''' Answers the message boxes shown while a job runs with one button (or none, for Nothing), keeping
''' their texts, and hands each other modal window (file dialog, wizard, preview) once to a handler,
''' as a user would.
''' </summary>
Friend Class ButtonAnswers
    Implements IDisposable
    ''' <summary>
    ''' Holds the texts of the answered boxes, each as caption, colon and message, in the order they
    ''' were met.
    ''' </summary>
    Friend ReadOnly Texts As New List(Of String)
    Private ReadOnly sAnswer As String
    Private ReadOnly onForm As Action(Of Form)
    ''' <summary>
    ''' Tracks forms already answered or handed over, so that a later tick does not handle them
    ''' again while they are still closing.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' The timer runs on the UI thread and ticks inside modal message loops. That is how boxes
    ''' shown during a blocking click get answered.
    ''' </summary>
    Private WithEvents tmrWatch As New Timer With {.Interval = 100}

    Public Sub New(ByVal sAnswer As String, Optional ByVal onForm As Action(Of Form) = Nothing)
        Me.sAnswer = sAnswer
        Me.onForm = onForm
        tmrWatch.Start()
    End Sub

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Only modal, visible forms that have not been handled before are considered.
            If Not f.Modal OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
            ' Message boxes are recognised by their type name, and their text is read from a
            ' private field.
            If f.GetType().Name = "MessageBoxForm" Then
                Dim sText As String = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                If sText.Contains("Loading image preview") Then
                    ' The preview pane reading a preview while the light table's background writes
                    ' it: a race of its own, apart from these jobs.
                    f.Close()
                ElseIf sAnswer IsNot Nothing Then
                    ' The box is marked as seen before its button is clicked. When sAnswer is
                    ' Nothing this branch is skipped, and the box stays open and unrecorded, to be
                    ' looked at again on each tick.
                    seen.Add(f)
                    Texts.Add(f.Text & ": " & sText)
                    Console.WriteLine("Message box: " & f.Text & ": " & sText)
                    ' The first button whose text equals the answer is clicked. A box without such
                    ' a button is closed instead.
                    Dim answer As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = sAnswer)
                    If answer Is Nothing Then f.Close() Else answer.PerformClick()
                End If
            ElseIf onForm IsNot Nothing Then
                ' Any other modal window goes once to the handler. Without a handler it is left
                ' alone.
                seen.Add(f)
                ' Posted, so that the boxes this brings up are answered while it waits on them.
                f.BeginInvoke(onForm, f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops the watching, so boxes shown afterwards are no longer answered.
        tmrWatch.Dispose()
    End Sub
End Class
