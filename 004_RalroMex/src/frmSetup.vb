' Runs a first-use setup wizard that loads user details and the IPTC urgency option from stored
' settings, and writes them back as the user moves through the pages. The filing page sends the
' user to one of three routes, each of which points dpUtil.FC.Location at an image folder: an
' existing folder, a newly created folder tree, or the location already known as LocationDP2. Each
' Next handler changes the shared FC object or the registry before the wizard moves on. Cancel and
' Finish both close the form.
Imports System.IO
Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The check state is set after InitializeComponent, so the CheckedChanged handler is
        ' already attached. If the state changes here, that handler runs and writes the current
        ' value back to the registry.
        If dpSettings_Renamed.bIPTCSync Then
            chkIPTCUrgency.CheckState = CheckState.Checked
        Else
            chkIPTCUrgency.CheckState = CheckState.Unchecked
        End If

        'Initialize all textbox fields from Registry
        txtUserName.Text = dpLicense_Renamed.UserName
        ' Each field reads from the "Options" section with an empty default, so a value that was
        ' never saved shows as a blank box.
        txtBusinessName.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "business_name", "")
        txtStreetAddress.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "street_address", "")
        txtCity.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "city", "")
        txtState.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "state", "")
        txtZipCode.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "zipcode", "")
        txtCopyrightString.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "copyright", "")

        ' The option to reuse the LocationDP2 folder is offered only when that location is
        ' non-empty.
        If dpUtil.FC.LocationDP2 <> "" Then
            btnFCfromDP2.Visible = True
            lblDP2FC.Visible = True
            lblDP2FC.Text = dpUtil.FC.LocationDP2
        Else
            btnFCfromDP2.Visible = False
            lblDP2FC.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both the finish page's button and the wizard's own Finish event.
    ''' </summary>
    Private Sub pgFinish_FinishButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgFinish.FinishButtonClick, wizSetup.FinishButtonClick
        Me.Close()
    End Sub

    Private Sub pgFiling_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgFiling.NextButtonClick
        Try
            ' The three radio options are checked in order, and the first one that is checked
            ' decides the next page. The LocationDP2 route skips the folder pages and goes
            ' straight to the IPTC page.
            If btnUseExisting.Checked = True Then
                wizSetup.SelectedPage = pgExistingFiles
            ElseIf btnCreateNew.Checked = True Then
                wizSetup.SelectedPage = pgNewFiles
            ElseIf btnFCfromDP2.Checked Then
                dpUtil.FC.Location = dpUtil.FC.LocationDP2
                wizSetup.SelectedPage = pgIPTC
            Else
                MsgBox("Please Select a filing option before proceeding.")
                e.Cancel = True
            End If
        Catch ex As Exception
        End Try
        ' e.Cancel is set on every path, including after SelectedPage has been assigned above.
        e.Cancel = True
    End Sub

    Private Sub CheckEdit3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIPTCUrgency.CheckedChanged
        ' The sender is late-bound here, so CheckState is resolved at run time. The flag is stored
        ' as "1" or "0" under "Settings" and mirrored into bIPTCSync so the rest of the program
        ' sees the change at once.
        If sender.CheckState = CheckState.Checked Then
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "IPTC_Urgency", "1")
            dpSettings_Renamed.bIPTCSync = True
        Else
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "IPTC_Urgency", "0")
            dpSettings_Renamed.bIPTCSync = False
        End If
    End Sub

    Private Sub pgUserInfo_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgUserInfo.NextButtonClick
        'Update registry records on change

        If txtBusinessName.Text <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "business_name", txtBusinessName.Text)
        If txtStreetAddress.Text <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "street_address", txtStreetAddress.Text)
        If txtCity.Text <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "city", txtCity.Text)
        If txtState.Text <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "state", txtState.Text)
        If txtZipCode.Text <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "zipcode", txtZipCode.Text)
        If txtCopyrightString.Text <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "copyright", txtCopyrightString.Text)

    End Sub

    Private Sub wizSetup_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizSetup.CancelButtonClick
        MsgBox("You can always re-run the Setup Wizard by choosing the Re-run Setup Wizard command from the File menu.")
        Me.Close()
    End Sub

    Private Sub btnImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageFolder.Click
        Dim fldImage As New FolderBrowserDialog
        With fldImage
            .Description = "Browse to your existing image folder"
            ' If the dialog is dismissed, it is disposed before the early exit, because the
            ' Dispose at the end of the method is never reached on that path.
            If .ShowDialog() <> DialogResult.OK Then
                .Dispose()
                Exit Sub
            End If
        End With
        ' The location and the label change only when the chosen path exists. The label text is
        ' read again later by the existing-files Next handler.
        If System.IO.Directory.Exists(fldImage.SelectedPath) Then
            dpUtil.FC.Location = fldImage.SelectedPath
            lblImageFolder.Text = fldImage.SelectedPath
        Else
            MsgBox("Folder: " & fldImage.SelectedPath & " does not exist.")
        End If
        fldImage.Dispose()
    End Sub

    Private Sub pgExistingFiles_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgExistingFiles.NextButtonClick
        'Set Existing Files as Image Folder
        Try
            ' The check box is inverted: when it is checked, Multi becomes "False", and when it is
            ' clear, Multi becomes "True".
            dpUtil.FC.Multi = CStr(IIf(chkDisplayFCOnly.Checked, "False", "True"))
            ' If the label does not hold an existing folder, for example because nothing was ever
            ' browsed, the file cabinet falls back to the per-user local application data folder
            ' before Refresh.
            If System.IO.Directory.Exists(lblImageFolder.Text) Then
                dpUtil.FC.Location = lblImageFolder.Text
            Else
                'Location not exists, so default back.
                dpUtil.FC.Location = Windows.Forms.Application.LocalUserAppDataPath
            End If
            dpUtil.FC.Refresh()
        Catch ex As Exception
            dpEx(ex, "Error setting file cabinet to: " & lblImageFolder.Text, True)
        End Try

        'Catalog folder if checked
        If chkCatalogImages.Checked Then
            If System.IO.Directory.Exists(lblImageFolder.Text) Then
                Try
                    DPDB.CatalogFolder(lblImageFolder.Text, True, True, False)
                Catch ex As Exception
                    dpEx(ex, "Error cataloging folder: " & lblImageFolder.Text, False)
                End Try
            End If
        End If
        ' Navigation is set by hand to the IPTC page after cancelling, whether or not the steps
        ' above failed.
        e.Cancel = True
        wizSetup.SelectedPage = pgIPTC
    End Sub

    Private Sub pgNewFiles_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgNewFiles.NextButtonClick
        Dim sParentFolder As String
        Dim sFolder As String
        Dim sFolderName As String
        'Create new folder for images, and sub-folders.

        'First, get parent folder name. We already have folder name.
        If Not System.IO.Directory.Exists(lblParentFolder.Text) Then
            MsgBox("Parent Folder location does not exist. Please re-select")
            e.Cancel = True
            Exit Sub
        End If
        ' A blank name becomes "Photos". For example, with parent C:\Pics, a blank name and Events
        ' checked, the handler creates C:\Pics\Photos and C:\Pics\Photos\Events.
        If txtFolderName.Text = "" Then
            sFolderName = "Photos"
        Else
            sFolderName = txtFolderName.Text
        End If
        'Folder name OK, create Parent + Name, then sub-folders.
        Try
            sParentFolder = System.IO.Path.Combine(lblParentFolder.Text, sFolderName)
            ' Directory.CreateDirectory does not fail when the folder already exists, so running
            ' this step again over an earlier tree simply reuses it.
            System.IO.Directory.CreateDirectory(sParentFolder)
        Catch ex As Exception
            MsgBox("Unable to create folder " & sFolderName & ". Please enter another folder name.")
            e.Cancel = True
            Exit Sub
        End Try
        ' Each checked category adds one subfolder under the new image folder. These calls sit
        ' outside the Try above, so their exceptions are not caught here.
        If chkFolderEvents.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Events")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderPlaces.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Places")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderThings.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Things")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderPeople.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "People")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderMammals.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Mammals")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderBirds.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Birds")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderReptiles.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Reptiles")
            System.IO.Directory.CreateDirectory(sFolder)
        End If
        If chkFolderPlants.Checked = True Then
            sFolder = System.IO.Path.Combine(sParentFolder, "Plants")
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        'New folder created. Set our Filing Cabinet to this folder, and we're done!
        dpUtil.FC.Location = sParentFolder

    End Sub

    Private Sub btnParentFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnParentFolder.Click
        Dim fldTemp As New FolderBrowserDialog

        With fldTemp
            .Description = "Choose parent folder in which you would like your image folder created."
            If .ShowDialog() <> DialogResult.OK Then
                .Dispose()
                Exit Sub
            End If
        End With
        ' Only an existing folder is stored in the label, because the label is what
        ' pgNewFiles_NextButtonClick checks before it creates anything.
        If System.IO.Directory.Exists(fldTemp.SelectedPath) Then
            'Directory has been selected, use it.
            lblParentFolder.Text = fldTemp.SelectedPath
            fldTemp.Dispose()
        Else
            MsgBox("Please choose an existing folder in which to create your image folders.")
            fldTemp.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' All seven wizard pages share this handler and open the same "Getting Started" help topic.
    ''' </summary>
    Private Sub pgExistingFiles_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgExistingFiles.HelpButtonClick, pgFiling.HelpButtonClick, pgFinish.HelpButtonClick, pgIPTC.HelpButtonClick, pgNewFiles.HelpButtonClick, pgUserInfo.HelpButtonClick, pgWelcome.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Getting Started")
    End Sub

End Class
