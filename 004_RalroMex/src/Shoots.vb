Public Module Shoots

    ''' <summary>
    ''' Creates the shoot folder sName under the shoots folder and adds its entry to the Shoots
    ''' group, as AddSubmission does for submissions. If the folder already exists, the user is
    ''' told and the function returns Nothing.
    ''' </summary>
    Public Function AddShoot(ByVal sName As String) As DevExpress.XtraNavBar.NavBarItem
        Dim sDirName As String = System.IO.Path.Combine(dpSettings_Renamed.sShootDir, sName)
        If (System.IO.Directory.Exists(sDirName)) Then
            MsgBox("Error:  The Shoot you asked to create already exists!")
        Else
            AddShoot = ItemCreate(fMain.cProjects, fMain.cProjects.Groups(0), System.IO.Directory.CreateDirectory(sDirName), 3)
            gStats.AddShoot(True)
        End If
    End Function

    ''' <summary>
    ''' Adds a folder entry to both the control's Items and the group's links and returns it, or
    ''' Nothing after an error. The caption comes from sFullName, not sName.
    ''' </summary>
    Public Function ItemCreateFast(ByRef cBar As DevExpress.XtraNavBar.NavBarControl, ByVal gGroup As DevExpress.XtraNavBar.NavBarGroup, ByVal sName As String, ByVal sFullName As String, ByVal iIcon As Integer) As DevExpress.XtraNavBar.NavBarItem
        On Error GoTo werr
        Dim iLink As DevExpress.XtraNavBar.NavLinkCollection

        Dim fFolder As dpFolder
        Dim fPath As String
        Dim fElement As DevExpress.XtraNavBar.NavBarItem

        iLink = gGroup.ItemLinks
        fFolder = New dpFolder
        fPath = New String(sFullName)

        fFolder.fName = sName
        fFolder.sPathName = fPath
        fElement = New DevExpress.XtraNavBar.NavBarItem
        fElement.Caption = System.IO.Path.GetFileName(fPath)
        fElement.SmallImageIndex = iIcon
        ' The key is the count before adding, so the Tag below matches it. For example, with 3
        ' entries the key is 3, the count becomes 4, and Tag is 3. This holds only while the keys
        ' run from 0 to Count-1.
        fMain.folderCache.Add(fMain.folderCache.Count, fFolder)
        fElement.Tag = fMain.folderCache.Count - 1
        cBar.Items.Add(fElement)
        gGroup.ItemLinks.Add(fElement)

        tracePrint("Have added link to collection")
        Return fElement
        Exit Function
' Any error is reported through dpError and the function returns Nothing.
werr:
        dpError("Creating new Item")
    End Function

    ''' <summary>
    ''' Same as ItemCreateFast, but the name and path come from the DirectoryInfo.
    ''' The caption is the folder's whole name, so "Trip.final" shows as "Trip.final".
    ''' </summary>
    Public Function ItemCreate(ByRef cBar As DevExpress.XtraNavBar.NavBarControl, ByVal gGroup As DevExpress.XtraNavBar.NavBarGroup, ByRef fFolder As System.IO.DirectoryInfo, ByRef iIcon As Integer) As DevExpress.XtraNavBar.NavBarItem
        On Error GoTo werr
        Dim iLink As DevExpress.XtraNavBar.NavLinkCollection

        Dim sName As dpFolder
        Dim fPath As String
        Dim fElement As DevExpress.XtraNavBar.NavBarItem

        iLink = gGroup.ItemLinks
        sName = New dpFolder
        fPath = New String(fFolder.FullName)

        sName.fName = fFolder.Name
        sName.sPathName = fPath
        fElement = New DevExpress.XtraNavBar.NavBarItem
        fElement.Caption = fFolder.Name
        fElement.SmallImageIndex = iIcon
        fMain.folderCache.Add(fMain.folderCache.Count, sName)
        fElement.Tag = fMain.folderCache.Count - 1
        cBar.Items.Add(fElement)
        gGroup.ItemLinks.Add(fElement)

        Return fElement
        Exit Function
werr:
        dpError("Creating new Item")
    End Function
End Module
