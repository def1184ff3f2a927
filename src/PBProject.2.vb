' Manages a panel-builder project as a folder ending in ".prj" that holds 3DSYM, DRAWINGS and
' SIFFILES subfolders, and stores its path and name in an INI file through PBComm.cComm.
' LoadProject must run first: it sets the INI location and ProjectPath, from which the three
' directory fields are derived. UpdateTypeList and Open_Click then fill lstTypesBuilt with the
' *.msb files found in 3DSYM. Picking a type reads its "PW=" lines into lstTypeWidths and loads a
' same-named .Jpeg from SIFFILES into bmpPanelType for display. The host reads PanelTypes,
' ProjectName and PanelClose to follow this state.
Imports PBComm
Imports System.Drawing.Imaging

<System.Drawing.ToolboxBitmap(GetType(PBProject), "sif.bmp")> _
Public Class PBProject
    Inherits System.Windows.Forms.UserControl

#Region " Public Variables "
    ''' <summary>
    ''' Folder the user picked as the parent for a new project; cmdProject_Click declares a local of
    ''' the same name, so that method never sets this field.
    ''' </summary>
    Public ProjectLocation As String
    ''' <summary>
    ''' Subfolder paths, always rebuilt as ProjectPath plus "\3DSYM", "\DRAWINGS" or "\SIFFILES"
    ''' whenever ProjectPath changes.
    ''' </summary>
    Public the3DSym_Dir As String
    Public Drawings_Dir As String
    Public SIFFiles_Dir As String
    ''' <summary>
    ''' INIPath and IniFileName are set only by LoadProject and passed to every cComm INI_Read and
    ''' INI_Write call, so they must be set before a project is created or opened.
    ''' </summary>
    Public INIPath As String
    Public IniFileName As String
    ''' <summary>
    ''' Set by cmdCloseProject_Click and reported to the host through PanelClose.
    ''' </summary>
    Public ClosePanelBuilder As Boolean
    ''' <summary>
    ''' Starting folder for the folder browser, and the working directory when no project path is
    ''' stored.
    ''' </summary>
    Public myDocument As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>
    ''' File name of the selected .msb type without its extension, e.g. "PT100" for "PT100.msb"; an
    ''' empty value makes DisplayPanelTypeBitmap do nothing.
    ''' </summary>
    Public CurrentSelectedType As String
    ''' <summary>
    ''' Width text last chosen in lstTypeWidths, used by RefreshTypeWidthList to select it again
    ''' after the list is refilled.
    ''' </summary>
    Public LastWidthSelected As String
#End Region

#Region "Private Variables"
    Private Design As Boolean
    ''' <summary>
    ''' Copy of the selected type's Jpeg, made in lstTypesBuilt_SelectedIndexChanged and shown by
    ''' DisplayPanelTypeBitmap; Nothing when the type has no picture.
    ''' </summary>
    Private bmpPanelType As Bitmap
    Private bAcad As Boolean
    Private theProjectName As String
    Private theProjectPath As String
#End Region

#Region "Get Properties"
    Public ReadOnly Property PanelTypes() As Integer
        Get
            ' Counts the .msb entries currently listed, not the files on disk.
            PanelTypes = Me.lstTypesBuilt.Items.Count
        End Get
    End Property
#End Region

#Region "Set Public properties"
    <System.ComponentModel.Browsable(False)> _
    Public Property ACAD() As Boolean
        Get
            Return bAcad
        End Get
        Set(ByVal theValue As Boolean)
            bAcad = theValue
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property ProjectName() As String
        Get
            Return theProjectName
        End Get
        Set(ByVal theValue As String)
            theProjectName = theValue
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property ProjectPath() As String
        Get
            Return theProjectPath
        End Get
        Set(ByVal theValue As String)
            theProjectPath = theValue
        End Set
    End Property

#End Region
    Public Function PanelClose() As Boolean
        PanelClose = Me.ClosePanelBuilder
    End Function

    ''' <summary>
    ''' Maps a catalog code to a caption, e.g. "TST" gives "ProjectPanel for Transit"; an unknown
    ''' code gives plain "ProjectPanel" with no "for" suffix.
    ''' </summary>
    Public Function SetFormCaption(ByVal CatalogCode As String) As String
        Dim CapStr As String
        CapStr = "ProjectPanel for "
        Select Case CatalogCode
            Case "TOS"
                SetFormCaption = CapStr & "T/O/S"
            Case "TLE"
                SetFormCaption = CapStr & "TLE - Leverage"
            Case "TQL"
                SetFormCaption = CapStr & "TQL - Express Leverage"
            Case "TST"
                SetFormCaption = CapStr & "Transit"
            Case "RIE"
                SetFormCaption = CapStr & "IE"
            Case "TDI"
                SetFormCaption = CapStr & "Deistrict"
            Case Else
                SetFormCaption = "ProjectPanel"
        End Select
    End Function

    Public Sub LoadProject(ByVal strIniPath As String, ByVal strIniFileName As String, ByVal Iconn As Icon)
        Dim PBCommon As New PBComm.cComm
        ' Stores the icon in the shared mPublic module so other forms can use it.
        mPublic.icon_icon = Iconn
        IniFileName = strIniFileName
        INIPath = strIniPath
        ' Only the path and name are read back; the three subfolder paths are rebuilt from the
        ' path below rather than read from the INI.
        ProjectPath = PBCommon.INI_Read(IniFileName, "Project Path", INIPath, "")
        ProjectName = PBCommon.INI_Read(IniFileName, "Project Name", INIPath, "")

        'Set the current directory to match the project path
        Try
            ' An empty stored path means no project yet, so the working directory falls back to My
            ' Documents.
            If ProjectPath = "" Then
                ChDir(myDocument)
            Else
                ChDir(ProjectPath)
            End If
        Catch ex As Exception
            ProjectName = ""
            ProjectPath = ""
            the3DSym_Dir = ""
            Drawings_Dir = ""
            SIFFiles_Dir = ""
            PBCommon.INI_Write(IniFileName, "Project Path", ProjectPath, INIPath)
            PBCommon.INI_Write(IniFileName, "Project Name", ProjectName, INIPath)
            PBCommon.INI_Write(IniFileName, "3DSym Path", the3DSym_Dir, INIPath)
            PBCommon.INI_Write(IniFileName, "Drawing Path", Drawings_Dir, INIPath)
            PBCommon.INI_Write(IniFileName, "SIF Path", SIFFiles_Dir, INIPath)
        End Try

        'Set the project directories
        the3DSym_Dir = ProjectPath & "\" & "3DSYM"
        Drawings_Dir = ProjectPath & "\" & "DRAWINGS"
        SIFFiles_Dir = ProjectPath & "\" & "SIFFILES"
    End Sub
    ''' <summary>
    ''' Lists the bare file names from Dir, such as "PT100.msb", which later code relies on when it
    ''' cuts the name at the first dot.
    ''' </summary>
    Public Sub UpdateTypeList()
        Dim Files As String
        lstTypeWidths.Items.Clear()
        lstTypeWidths.Refresh()
        With Me.lstTypesBuilt
            .Items.Clear()
            .Refresh()

            ' Dir with a pattern starts a new search; each later Dir() with no arguments returns
            ' the next match and returns an empty string when none are left.
            Files = Dir(the3DSym_Dir & "\*.msb")

            Do While Not (Files = vbNullString)
                .Items.Add(Files)
                Files = Dir()
                ' Lets the form repaint and handle input while a large folder is listed.
                System.Windows.Forms.Application.DoEvents()
            Loop
        End With
    End Sub
    ''' <summary>
    ''' Selects the first entry whose text equals LastWidthSelected; if nothing matches, the
    ''' selection is left as it is.
    ''' </summary>
    Private Sub RefreshTypeWidthList()
        Dim i As Integer
        With lstTypeWidths
            If .Items.Count > 0 Then
                For i = 0 To .Items.Count - 1
                    If CStr(.Items.Item(i)) = LastWidthSelected Then
                        .SetSelected(i, True)
                        Exit For
                    End If
                Next
            End If
        End With
    End Sub
    Public Sub RestorPanelTypeList(ByVal strPanelTypeName As String)
        Dim PBCommon As New PBComm.cComm
        PBCommon.HightlightPanelTypeList(Me.lstTypesBuilt, ".msb", strPanelTypeName)
        RefreshTypeWidthList()
    End Sub
    ''' <summary>
    ''' Highlights the named type, refills its widths, shows its picture and then restores the
    ''' remembered width, so the host can bring the panel back to a given type.
    ''' </summary>
    Public Sub UpdateUI(ByVal strPanelTypeName As String)
        Dim PBCommon As New PBComm.cComm
        PBCommon.HightlightPanelTypeList(Me.lstTypesBuilt, ".msb", strPanelTypeName)
        ' String comparison, so this is true for any non-empty name.
        If strPanelTypeName > "" Then
            UpdatePanelWidthList(strPanelTypeName & ".msb")
            If lstTypeWidths.Items.Count > 0 Then
                ' Selecting index 0 raises lstTypeWidths_SelectedIndexChanged, which stores that
                ' first width in LastWidthSelected before RefreshTypeWidthList runs below.
                lstTypeWidths.SetSelected(0, True)
            End If
            ' Shows whatever bmpPanelType holds now; that bitmap is loaded only in
            ' lstTypesBuilt_SelectedIndexChanged.
            DisplayPanelTypeBitmap()
        End If
        RefreshTypeWidthList()
        lblProjectName.Text = ProjectName

    End Sub
    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is cancelled; every caller treats "" as
    ''' cancel and stops.
    ''' </summary>
    Private Function BrowseForProjectFolder(ByVal Desc As String, ByVal SelectPath As String) As String
        With FolderBrowser
            Dim DirDialogResult As System.Windows.Forms.DialogResult
            .Description = Desc
            .SelectedPath = SelectPath
            DirDialogResult = FolderBrowser.ShowDialog()
            If DirDialogResult = Windows.Forms.DialogResult.OK Then
                BrowseForProjectFolder = .SelectedPath

            Else
                BrowseForProjectFolder = ""
            End If
        End With
    End Function
    ''' <summary>
    ''' Creates the project folder and its subfolders, in that order so the parent exists first,
    ''' then sets the directory fields and writes path and name to the INI; returns False and writes
    ''' nothing when creation fails.
    ''' </summary>
    Private Function CreateTheProjectFolders() As Boolean
        Dim PBCommon As New PBComm.cComm
        Try
            MkDir(ProjectPath)
            MkDir(ProjectPath & "\3DSYM ")
            MkDir(ProjectPath & "\DRAWINGS")
            MkDir(ProjectPath & "\SIFFILES")
        Catch When Err.Number = 75
            MsgBox("The Project  " & Chr(34) & ProjectName & Chr(34) & "  already exist." _
                   & vbCr & vbCr & "Please pick a location to place your new project that does" _
                   & Chr(32) & "not already contain a project, or select a different" _
                   & Chr(32) & "project name.", MsgBoxStyle.Exclamation, "  Invalid Project Location")
            ProjectName = ""
            ProjectPath = ""
            lblProjectName.Text = ProjectName
            Return (False)
        Catch
            MsgBox(Err().Source & " caused an error while trying to create your project." _
                   & vbCr & vbCr & "Error Number  =  " & Err().Number _
                   & vbCr & "Error Description  =  " & Err().Description _
                   & vbCr & vbCr & "Would you like to try to continue create the project?", MsgBoxStyle.Information)
            Return (False)
        End Try

        the3DSym_Dir = ProjectPath & "\" & "3DSYM"
        Drawings_Dir = ProjectPath & "\" & "DRAWINGS"
        SIFFiles_Dir = ProjectPath & "\" & "SIFFILES"

        'Update the INI file to reflect the project content
        PBCommon.INI_Write(IniFileName, "Project Path", ProjectPath, INIPath)
        PBCommon.INI_Write(IniFileName, "Project Name", ProjectName, INIPath)
        Return (True)
    End Function
    ''' <summary>
    ''' Writes all five project keys, including the three that LoadProject never reads back.
    ''' </summary>
    Public Sub UpdateProject_INIFile()
        Dim PBCommon As New PBComm.cComm

        PBCommon.INI_Write(IniFileName, "Project Path", ProjectPath, INIPath)
        PBCommon.INI_Write(IniFileName, "Project Name", ProjectName, INIPath)
        PBCommon.INI_Write(IniFileName, "3DSym Path", the3DSym_Dir, INIPath)
        PBCommon.INI_Write(IniFileName, "Drawing Path", Drawings_Dir, INIPath)
        PBCommon.INI_Write(IniFileName, "SIF Path", SIFFiles_Dir, INIPath)
    End Sub
    ''' <summary>
    ''' Empties both lists, the picture and the selection state; bmpPanelType is not cleared here.
    ''' </summary>
    Private Sub ClearAll()
        With Me.lstTypesBuilt
            .Items.Clear()
            .Refresh()
        End With
        With Me.lstTypeWidths
            .Items.Clear()
            .Refresh()
        End With
        UpdatePicPanelType(Nothing)
        CurrentSelectedType = ""
        LastWidthSelected = ""
    End Sub
    ''' <summary>
    ''' Returns True only for a path ending in ".PRJ", ignoring case, that already exists: the trial
    ''' MkDir fails with error 75 on the top folder, so the subfolders are never checked. A path
    ''' that can be created is not a project, so the trial folders are removed and False is
    ''' returned.
    ''' </summary>
    Private Function CheckTheProjectFolders(ByRef FolderPathToCheck As String) As Boolean
        Dim Result As Boolean
        Dim FolderToCheck As String

        ' Compares the last four characters, e.g. "C:\Work\Plant.prj" gives ".PRJ"; "C:\Work"
        ' gives "WORK".
        FolderToCheck = UCase(Microsoft.VisualBasic.Right(FolderPathToCheck, 4))
        If FolderToCheck <> ".PRJ" Then
            Result = False
        Else
            Try
                MkDir(FolderPathToCheck)
                MkDir(FolderPathToCheck & "\3DSYM ")
                MkDir(FolderPathToCheck & "\DRAWINGS")
                MkDir(FolderPathToCheck & "\SIFFILES")
            Catch When Err.Number = 75
                Result = True
                Return (Result)
            End Try
            RmDir(FolderPathToCheck)
            RmDir(FolderPathToCheck & "\3DSYM")
            RmDir(FolderPathToCheck & "\DRAWINGS")
            RmDir(FolderPathToCheck & "\SIFFILES")
            Result = False
        End If
        Return (Result)

    End Function
    Public Sub UpdatePicPanelType(ByVal pic As Bitmap)
        If pic Is Nothing Then
            picPanelType.Image = Nothing
        Else
            picPanelType.Image = pic
        End If
        picPanelType.Refresh()
    End Sub
    ''' <summary>
    ''' Resets the picture box to 310 by 255 at (4, 5), then either lets it grow to the image and
    ''' scroll inside pnlPicContainer, or centres a smaller image in it.
    ''' </summary>
    Private Sub DisplayPanelTypeBitmap()
        Dim curPICBox As PictureBox
        If CurrentSelectedType = vbNullString Or bmpPanelType Is Nothing Then
            Exit Sub
        End If

        curPICBox = picPanelType
        pnlPicContainer.AutoScroll = False

        curPICBox.Image = Nothing
        curPICBox.Size = New Size(310, 255)
        curPICBox.Location = New Point(4, 5)
        ' Example: a 400 by 200 bitmap is wider than 310, so the box auto-sizes and the container
        ' scrolls; a 300 by 200 bitmap fits and is centred.
        If bmpPanelType.Height > curPICBox.Height Or bmpPanelType.Width > curPICBox.Width Then
            pnlPicContainer.AutoScroll = True
            curPICBox.SizeMode = PictureBoxSizeMode.AutoSize
        Else
            curPICBox.SizeMode = PictureBoxSizeMode.CenterImage
        End If
        UpdatePicPanelType(bmpPanelType)
        ' Clears only the local reference; the picture box keeps the image.
        curPICBox = Nothing
    End Sub
    ''' <summary>
    ''' Asks for a parent folder and a name, adds ".prj" to the name, creates the folder tree and
    ''' saves it as the current project.
    ''' </summary>
    Private Sub cmdProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewProject.Click
        Dim ProjectLocation As String
        Dim Cancel As Boolean
        Dim strProjectName As String = ""
        Dim objProjectSetupFrm As New frmInputBox
        Dim result As MsgBoxResult

        Try
            ProjectLocation = BrowseForProjectFolder("Please select a folder to put new project in :" _
                                           & vbCr & "(Folder should NOT end with " & Chr(34) & ".PRJ" & Chr(34) & " )", myDocument)
            If ProjectLocation = "" Then
                Exit Sub
            End If
            ' A new project goes only in the Else branch, reached when the location contains no
            ' ".PRJ" anywhere; a location ending in ".PRJ" is rejected with a message.
            If InStr(UCase(ProjectLocation), ".PRJ") > 0 Then
                ' InStr found ".PRJ", so the length is at least 4 and the start index is never
                ' negative.
                If UCase(ProjectLocation.Substring(Math.Abs(Len(ProjectLocation) - 4), 4)) = ".PRJ" Then
                    MsgBox("Invalid folder was selected to locate the new project in." _
                             & vbCr & vbCr, MsgBoxStyle.Exclamation, "  Invalid Folder Selected")
                    Exit Sub
                End If
            Else

                ' The dialog leaves the entered name in mPublic.m_ProjectName; the loop asks again
                ' while it is empty, and cancelling ends only when the user confirms with Yes.
                While strProjectName = ""
                    If objProjectSetupFrm.ShowDialog("Enter Project Name", "Please enter the name of your new project:" _
                            & vbCr & vbCr & "(  i.e.  -  'My Project'  )" _
                            & vbCr & "* NOTE - Project name length limit = 75 characters", "MyProject", "My Project", False) = System.Windows.Forms.DialogResult.Cancel Then
                        result = MsgBox("Are you sure you do not want to create new project?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Cancel Input New Project")
                        If result = MsgBoxResult.Yes Then
                            mPublic.m_ProjectName = ""
                            Exit Sub
                        Else
                            mPublic.m_ProjectName = ""
                        End If
                    End If
                    strProjectName = mPublic.m_ProjectName
                End While

                result = MsgBox("The selected Project Location  =  " & ProjectLocation _
                     & vbCr & "The selected Project Name      =  " & strProjectName _
                     & vbCr & vbCr & "Create this project ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "  Verify Information")
                If result = MsgBoxResult.No Then
                    Exit Sub
                End If
                Dim cPos As Integer
                ' Adds ".prj" unless the name already ends with it in any case: "abc" becomes
                ' "abc.prj", "Plant" becomes "Plant.prj", and "Plant.PRJ" is kept.
                cPos = Len(strProjectName)
                If cPos < 4 Then
                    strProjectName = strProjectName & ".prj"
                Else
                    If UCase(strProjectName.Substring(Len(strProjectName) - 4, 4)) <> ".PRJ" Then
                        strProjectName = strProjectName & ".prj"
                    End If
                End If
                ProjectName = strProjectName
                ' Avoids a doubled separator when the location is a drive root: "D:\" gives
                ' "D:\Plant.prj", and "C:\Work" gives "C:\Work\Plant.prj".
                If ProjectLocation.Substring(Len(ProjectLocation) - 1, 1) = "\" Then
                    ProjectPath = ProjectLocation & ProjectName
                Else
                    ProjectPath = ProjectLocation & "\" & ProjectName
                End If
                If Not (CreateTheProjectFolders()) Then
                    Exit Sub
                End If
                lblProjectName.Text = ProjectName
                ' CreateTheProjectFolders saved only path and name; this writes the three
                ' subfolder paths as well.
                UpdateProject_INIFile()
                ClearAll()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Create a new project")
        End Try

    End Sub
    ''' <summary>
    ''' Opens an existing ".prj" folder chosen by the user, makes it the current project after
    ''' confirmation, and lists its *.msb types.
    ''' </summary>
    Private Sub Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenProject.Click
        Dim lPos As Integer
        Dim ProjectDirPath As String
        Dim result As MsgBoxResult


        ' Starts the browser in the current project when one is set, otherwise in My Documents.
        If ProjectPath > "" Then
            ProjectDirPath = BrowseForProjectFolder("Please locate project folder to open :" _
                                           & vbCr & "( Project folder name should end with " & Chr(34) & ".PRJ" & Chr(34) & " )", ProjectPath)
        Else
            ProjectDirPath = BrowseForProjectFolder("Please locate project folder to open :" _
                                           & vbCr & "( Project folder name should end with " & Chr(34) & ".PRJ" & Chr(34) & " )", myDocument)
        End If
        If ProjectDirPath = "" Then
            Exit Sub
        End If
        If CheckTheProjectFolders(ProjectDirPath) Then
            ' InStrRev gives the 1-based position of the last "\"; for "C:\Work\A.prj" that is 8,
            ' so Mid from 9 gives "A.prj" and Substring(0, 7) gives "C:\Work".
            lPos = InStrRev(ProjectDirPath, "\")
            Dim strOpenProjectName As String
            Dim strOpenProjectPath As String
            strOpenProjectName = Mid(ProjectDirPath, lPos + 1)
            strOpenProjectPath = ProjectDirPath.Substring(0, lPos - 1)

            result = MsgBox("The selected Project Location  =  " & strOpenProjectPath _
            & vbCr & "The selected Project Name      =  " & strOpenProjectName _
            & vbCr & vbCr & "Open this project ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "  Verify Information")
            If result = MsgBoxResult.Yes Then
                ProjectName = strOpenProjectName
                ' Rebuilds the same full path from its two parts, then derives the subfolder paths
                ' and saves all five keys.
                ProjectPath = strOpenProjectPath & "\" & ProjectName
                the3DSym_Dir = ProjectPath & "\" & "3DSYM"
                Drawings_Dir = ProjectPath & "\" & "DRAWINGS"
                SIFFiles_Dir = ProjectPath & "\" & "SIFFILES"
                UpdateProject_INIFile()
                lblProjectName.Text = ProjectName
            End If
            ' Runs whether or not the user confirmed, so after a No the list is refilled from the
            ' project that was already current.
            ClearAll()
            Dim Files As String
            With Me.lstTypesBuilt
                .Items.Clear()
                .Refresh()

                Files = Dir(the3DSym_Dir & "\*.msb")

                Do While Not (Files = vbNullString)
                    .Items.Add(Files)
                    Files = Dir()
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End With

        Else
            MsgBox("Invalid project folder was selected.  Can not open the project.", MsgBoxStyle.Exclamation, "  Invalid Folder Selected")
        End If

    End Sub
  
    Private Sub Open_Click_old(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lPos As Integer
        Dim ProjectDirPath As String
        Dim result As MsgBoxResult


        If ProjectPath > "" Then
            ProjectDirPath = BrowseForProjectFolder("Please locate project folder to open :" _
                                           & vbCr & "( Project folder name should end with " & Chr(34) & ".PRJ" & Chr(34) & " )", ProjectPath)
        Else
            ProjectDirPath = BrowseForProjectFolder("Please locate project folder to open :" _
                                           & vbCr & "( Project folder name should end with " & Chr(34) & ".PRJ" & Chr(34) & " )", myDocument)
        End If
        If ProjectDirPath = "" Then
            Exit Sub
        End If
        If CheckTheProjectFolders(ProjectDirPath) Then
            lPos = InStrRev(ProjectDirPath, "\")
            Dim strOpenProjectName As String
            Dim strOpenProjectPath As String
            strOpenProjectName = Mid(ProjectDirPath, lPos + 1)
            strOpenProjectPath = ProjectDirPath.Substring(0, lPos - 1)

            result = MsgBox("The selected Project Location  =  " & strOpenProjectPath _
            & vbCr & "The selected Project Name      =  " & strOpenProjectName _
            & vbCr & vbCr & "Open this project ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "  Verify Information")
            If result = MsgBoxResult.Yes Then
                ProjectName = strOpenProjectName
                ProjectPath = strOpenProjectPath & "\" & ProjectName
                the3DSym_Dir = ProjectPath & "\" & "3DSYM"
                Drawings_Dir = ProjectPath & "\" & "DRAWINGS"
                SIFFiles_Dir = ProjectPath & "\" & "SIFFILES"
                UpdateProject_INIFile()
                lblProjectName.Text = ProjectName
            End If
            ClearAll()
            Dim Files As String
            With Me.lstTypesBuilt
                .Items.Clear()
                .Refresh()

                Files = Dir(the3DSym_Dir & "\*.msb")

                Do While Not (Files = vbNullString)
                    .Items.Add(Files)
                    Files = Dir()
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End With

        Else
            MsgBox("Invalid project folder was selected.  Can not open the project.", MsgBoxStyle.Exclamation, "  Invalid Folder Selected")
        End If

    End Sub
    ''' <summary>
    ''' Only raises the close flag and drops the picture; the project fields and INI entries stay as
    ''' they are.
    ''' </summary>
    Private Sub cmdCloseProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseProject.Click
        Design = False
        Me.ClosePanelBuilder = True
        Me.bmpPanelType = Nothing
        UpdatePicPanelType(Nothing)
    End Sub

    ''' <summary>
    ''' Keeps LastWidthSelected in step with the list, including the "" that an empty selection
    ''' gives.
    ''' </summary>
    Private Sub lstTypeWidths_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTypeWidths.SelectedIndexChanged
        If lstTypeWidths.SelectedItem IsNot Nothing Then
            LastWidthSelected = CStr(lstTypeWidths.SelectedItem)
        Else
            LastWidthSelected = ""
        End If
    End Sub
    ''' <summary>
    ''' Reacts to a new type selection by loading its widths and its Jpeg preview.
    ''' </summary>
    Private Sub lstTypesBuilt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTypesBuilt.SelectedIndexChanged
        Dim cFile As String = ""
        If Me.lstTypesBuilt.SelectedIndex >= 0 And Me.lstTypesBuilt.Items.Count > 0 Then
            CurrentSelectedType = lstTypesBuilt.SelectedItem.ToString
            ' Keeps the text before the first dot, so "PT100.msb" gives "PT100"; items listed from
            ' a *.msb search always contain that dot.
            CurrentSelectedType = CurrentSelectedType.Substring(0, CurrentSelectedType.IndexOf("."))


            cFile = CStr(lstTypesBuilt.SelectedItem)
            UpdatePanelWidthList(cFile)
            If Me.lstTypeWidths.Items.Count > 0 Then
                ' Selecting the first width records it as LastWidthSelected through the width
                ' list's handler.
                lstTypeWidths.SetSelected(0, True)
            End If


            cFile = cFile.Substring(0, cFile.IndexOf("."))
            CurrentSelectedType = cFile
            ' The preview must be a file named after the type with a ".Jpeg" extension in
            ' SIFFILES, e.g. SIFFILES\PT100.Jpeg.
            Dim JpegFileName As String = Me.SIFFiles_Dir & "\" & cFile & ".Jpeg"
            Dim img As Image
            If System.IO.File.Exists(JpegFileName) Then
                img = System.Drawing.Bitmap.FromFile(JpegFileName)
            Else
                img = Nothing
            End If

            If img Is Nothing Then
                bmpPanelType = Nothing
            Else
                ' Draws the loaded image into a new bitmap of the same size and then disposes the
                ' original; Bitmap.FromFile keeps its file open until disposed, so the copy lets
                ' the Jpeg be released.
                bmpPanelType = New Drawing.Bitmap(img.Width, img.Height)

                Dim gbmp As Drawing.Graphics = Graphics.FromImage(bmpPanelType)

                gbmp.SmoothingMode = Drawing2D.SmoothingMode.None
                gbmp.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                gbmp.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
                gbmp.DrawImage(img, 0, 0, img.Width, img.Height)
                gbmp.Dispose()
                img.Dispose()


            End If
            DisplayPanelTypeBitmap()
        Else
            CurrentSelectedType = ""
        End If
    End Sub
    ''' <summary>
    ''' A click below the last item clears the type selection, the widths and the picture; a click
    ''' on an item records the index of each selected item through cComm.
    ''' </summary>
    Private Sub lstTypesBuilt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstTypesBuilt.MouseDown
        Dim PanelTypeCount, i, iCount, iLastItemSelected As Integer

        PanelTypeCount = Me.lstTypesBuilt.Items.Count
        ' IndexFromPoint returns -1 when the point is not over any item.
        i = Me.lstTypesBuilt.IndexFromPoint(e.X, e.Y)
        If Not lstTypesBuilt.SelectedItem Is Nothing Then
            CurrentSelectedType = lstTypesBuilt.SelectedItem.ToString
            CurrentSelectedType = CurrentSelectedType.Substring(0, CurrentSelectedType.IndexOf("."))
        Else
            CurrentSelectedType = ""
        End If
        If i = -1 And Me.lstTypesBuilt.SelectedIndex >= 0 Then
            lstTypesBuilt.ClearSelected()
            lstTypeWidths.Items.Clear()
            UpdatePicPanelType(Nothing)
            bmpPanelType = Nothing
        Else
            Dim PBCommon As PBComm.cComm
            For i = 0 To PanelTypeCount - 1
                If lstTypesBuilt.GetSelected(i) Then
                    PBCommon = New cComm
                    iCount = iCount + 1
                    PBCommon.INI_Write("FileList", "List", CStr(i), Me.INIPath)
                    PBCommon = Nothing
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Fills lstTypeWidths with the distinct values of the "PW=" lines in the named .msb file from
    ''' 3DSYM; returns at once, leaving the list unchanged, if the file is missing.
    ''' </summary>
    Private Sub UpdatePanelWidthList(ByVal FileString As String)
        Dim TBLine, FileLine As String
        Dim TBFile As String

        TBFile = the3DSym_Dir & "\" & FileString
        If Not System.IO.File.Exists(TBFile) Then Exit Sub

        ' Closes file number 1 first, because FileOpen fails when that number is already in use;
        ' after an exception below, the file stays open until this line runs on the next call.
        FileClose(1)
        Try

            FileOpen(1, TBFile, OpenMode.Input)

            With Me.lstTypeWidths
                .Items.Clear()
                ' BeginUpdate and EndUpdate keep the list from redrawing after each added width.
                .BeginUpdate()
                Do While Not EOF(1) ' Check for end of file.
                    FileLine = LineInput(1)
                    If FileLine > "" Then
                        ' Only lines starting with "PW=" count, and the rest is trimmed: "PW= 36 "
                        ' adds "36", and a later "PW=36" is skipped by OnList as a duplicate.
                        If Microsoft.VisualBasic.Left(FileLine, 3) = "PW=" Then
                            TBLine = Trim(FileLine.Substring(3))
                            If Not OnList(TBLine) Then
                                .Items.Add(TBLine)
                            End If
                        End If
                    End If
                Loop
                .EndUpdate()
            End With
            System.Windows.Forms.Application.DoEvents()
            FileClose(1)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.ToString, MsgBoxStyle.Critical, "ProjectPanel - Error")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any width already listed equals the entry exactly, case included; it
    ''' returns the default False when none does or the list is empty.
    ''' </summary>
    Private Function OnList(ByRef sEntry As String) As Boolean
        Dim i As Integer
        For i = 0 To Me.lstTypeWidths.Items.Count - 1
            If CStr(Me.lstTypeWidths.Items(i)) = sEntry Then
                OnList = True
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' A click on the control's background, outside the lists, removes the type selection.
    ''' </summary>
    Private Sub PBProject_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Me.lstTypesBuilt.ClearSelected()
    End Sub
End Class
