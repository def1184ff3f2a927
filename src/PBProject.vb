' Manages one panel project at a time: a folder named with a .prj suffix that holds 3DSYM,
' DRAWINGS and SIFFILES subfolders. Its name and path are kept in public fields and saved through
' cComm settings reads and writes. LoadProject restores the project from the settings file, and
' the New and Open buttons replace it. Each path then rebuilds the three subfolder paths and
' clears or refills the lists. Every *.msb file in the 3DSYM folder becomes a panel type, its PW=
' lines fill the width list, and a Jpeg of the same name in SIFFILES is the preview. LoadProject,
' or a New or Open click, must run before UpdateTypeList or UpdateUI, because both build file
' paths from the3DSym_Dir.
Option Strict Off
Option Explicit On

Imports System
Imports PBComm
Imports System.IO
Imports PBProject.mPublic

''' <summary>
''' Exposes its state through public fields so a host can read the project paths after LoadProject
''' or a button click; the host learns that Close was pressed by polling PanelClose.
''' </summary>
<ToolboxBitmap(GetType(PBProject), "sif.bmp")> Public Class PBProject

    Inherits System.Windows.Forms.UserControl

    Private Design As Boolean
    ''' <summary>
    ''' Private copy of the selected type's preview, made in lstTypesBuilt_SelectedIndexChanged;
    ''' Nothing when the type has no Jpeg, in which case DisplayPanelTypeBitmap shows nothing.
    ''' </summary>
    Private bmpPanelType As Bitmap
    ''Location of Project Files

    Public ProjectLocation As String
    ''' <summary>
    ''' Always ProjectPath followed by \3DSYM with no trailing backslash; UpdateTypeList, Open_Click
    ''' and UpdatePanelWidthList append a backslash and file names to it.
    ''' </summary>
    Public the3DSym_Dir As String
    Public Drawings_Dir As String
    ''' <summary>
    ''' Folder searched for a &lt;type&gt;.Jpeg preview when a type is selected.
    ''' </summary>
    Public SIFFiles_Dir As String
    ''' <summary>
    ''' INIPath and IniFileName are set only by LoadProject and passed unchanged to the settings
    ''' reads and writes.
    ''' </summary>
    Public INIPath As String
    Public IniFileName As String
    ''' <summary>
    ''' Set True by the Close button and never set back to False here; PanelClose returns it.
    ''' </summary>
    Public ClosePanelBuilder As Boolean
    ''' <summary>
    ''' Start folder for the folder browser when no project is open, and the working directory
    ''' LoadProject changes to when no project path is saved.
    ''' </summary>
    Public myDocument As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>
    ''' File name of the selected type up to its first dot, so "Wall.msb" becomes "Wall"; it is
    ''' empty when nothing is selected.
    ''' </summary>
    Public CurrentSelectedType As String
    ''' <summary>
    ''' Text of the last selected width, which RefreshTypeWidthList selects again after the width
    ''' list is refilled.
    ''' </summary>
    Public LastWidthSelected As String


#Region " Project Builder Properties"
    ''' <summary>
    ''' Number of .msb files currently listed as types.
    ''' </summary>
    Public ReadOnly Property PanelTypes() As Integer
        Get

            Return lstTypesBuilt.Items.Count

        End Get
    End Property

    Private bAcad As Boolean
    <System.ComponentModel.Browsable(False)> Public Property ACAD() As Boolean

        Get

            Return bAcad

        End Get
        Set(ByVal value As Boolean)

            bAcad = value

        End Set
    End Property

    Private theProjectName As String
    <System.ComponentModel.Browsable(False)> Property ProjectName() As String

        Get

            Return theProjectName

        End Get
        Set(ByVal value As String)

            theProjectName = value

        End Set

    End Property

    Private theProjectPath As String
    <System.ComponentModel.Browsable(False)> Public Property ProjectPath() As String

        Get

            Return theProjectPath

        End Get
        Set(ByVal value As String)

            theProjectPath = value

        End Set

    End Property

    Public Function PanelClose() As Boolean

        Return ClosePanelBuilder

    End Function

    ''' <summary>
    ''' Matches the code as an exact, case-sensitive string, so "TLE" gives "ProjectPanel for TLE -
    ''' Leverage", while "tle" or any unlisted code gives plain "ProjectPanel".
    ''' </summary>
    Public Function SetFormCaption(ByVal CatalogCode As String) As String

        Dim FormCaption As String = "ProjectPanel for "

        Select Case CatalogCode

            Case Is = "TOS"



                Return FormCaption & "T/O/S"

            Case Is = "TLE"

                Return FormCaption & "TLE - Leverage"

            Case Is = "TQL"

                Return FormCaption & "TQL - Express Leverage"

            Case Is = "TST"

                Return FormCaption & "Transit"

            Case Is = "RIE"

                Return FormCaption & "IE"

            Case Is = "TDI"

                Return FormCaption & "Deistrict"

            Case Else

                Return "ProjectPanel"

        End Select

    End Function

    ''' <summary>
    ''' Restores the project saved in the settings file and derives the subfolder paths; call it
    ''' before any method that lists types or widths.
    ''' </summary>
    Public Sub LoadProject(ByVal strIniPath As String, ByVal strIniFileName As String, ByVal Iconn As Icon)


        Dim theComm As New cComm

        icon_icon = Iconn

        IniFileName = strIniFileName

        INIPath = strIniPath

        ProjectPath = theComm.INI_Read(IniFileName, "Project Path", INIPath, "")

        ProjectName = theComm.INI_Read(IniFileName, "Project Name", INIPath, "")

        Try

            ' An empty path means no project is saved, so the call changes to Documents and still
            ' succeeds; ChDir also changes the process working directory.
            If ProjectPath = "" Then

                ChDir(myDocument)

            Else

                ChDir(ProjectPath)

            End If

        Catch ex As Exception

            ' ChDir throws for a saved folder that can no longer be entered, so the project is
            ' forgotten and all five settings are blanked, and the next start begins with no
            ' project.
            ProjectName = ""

            ProjectPath = ""

            the3DSym_Dir = ""

            Drawings_Dir = ""

            SIFFiles_Dir = ""

            theComm.INI_Write(IniFileName, "Project Path", ProjectPath, INIPath)

            theComm.INI_Write(IniFileName, "Project Name", ProjectName, INIPath)

            theComm.INI_Write(IniFileName, "3DSym Path", the3DSym_Dir, INIPath)

            theComm.INI_Write(IniFileName, "Drawing Path", Drawings_Dir, INIPath)

            theComm.INI_Write(IniFileName, "SIF Path", SIFFiles_Dir, INIPath)

        End Try

        ' Runs after both branches; with a blanked path the folders become rooted paths such as
        ' \3DSYM.
        the3DSym_Dir = ProjectPath & "\3DSYM"

        Drawings_Dir = ProjectPath & "\DRAWINGS"

        SIFFiles_Dir = ProjectPath & "\SIFFILES"
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region " Project Builder Methods"

    '' ''Rebuild the TypeList 

    Public Sub UpdateTypeList()

        ' Widths are cleared first so none from the previous type remain.
        lstTypeWidths.Items.Clear()

        lstTypeWidths.Refresh()

        With lstTypesBuilt

            .Items.Clear()
            .Refresh()

            Dim MyFile As String

            ' VB Dir enumeration: the call with a pattern starts the search, each Dir() with no
            ' argument returns the next name, and an empty result (equal to Nothing for strings)
            ' ends the loop.
            MyFile = Dir(the3DSym_Dir & "\*.msb")

            Do Until MyFile = Nothing

                .Items.Add(MyFile)
                'Next file.
                MyFile = Dir()

                ' Lets the UI repaint during a long listing, but other event handlers may run in
                ' the middle of the loop.
                Application.DoEvents()

            Loop

        End With

    End Sub

    ''' <summary>
    ''' Selects the first width whose text equals LastWidthSelected; when nothing matches, the
    ''' selection is left as it is.
    ''' </summary>
    Private Sub RefreshTypeWidthList()

        With lstTypeWidths

            If .Items.Count > 0 Then

                For i As Integer = 0 To .Items.Count - 1

                    If CStr(.Items.Item(i)) = LastWidthSelected Then

                        ' SetSelected raises lstTypeWidths_SelectedIndexChanged, which writes the
                        ' same value back to LastWidthSelected.
                        .SetSelected(i, True)
                        Exit For

                    End If

                Next

            End If

        End With


    End Sub

    ''' <summary>
    ''' Highlights the named type through cComm and selects the remembered width again, without
    ''' rebuilding the width list.
    ''' </summary>
    Public Sub RestorPanelTypeList(ByVal strPanelTypeName As String)

        Dim theComm As New cComm

        theComm.HightlightPanelTypeList(Me.lstTypesBuilt, ".msb", strPanelTypeName)

        RefreshTypeWidthList()

    End Sub

    ''' <summary>
    ''' Selecting width 0 raises the width event, which overwrites LastWidthSelected, so the later
    ''' RefreshTypeWidthList keeps the first width: with widths "24" and "36" and "36" remembered,
    ''' "24" ends up selected.
    ''' </summary>
    Public Sub UpdateUI(ByVal strPanelTypeName As String)

        Dim theComm As New cComm

        theComm.HightlightPanelTypeList(Me.lstTypesBuilt, ".msb", strPanelTypeName)

        ' True for any non-empty name; Nothing compares as empty here.
        If strPanelTypeName > "" Then

            UpdatePanelWidthList(strPanelTypeName & ".msb")

            If lstTypeWidths.Items.Count > 0 Then

                lstTypeWidths.SetSelected(0, True)

            End If

            ' Shows bmpPanelType as it was last loaded by a list selection; this method loads no
            ' image itself.
            DisplayPanelTypeBitmap()

        End If

        RefreshTypeWidthList()

        lblProjectName.Text = ProjectName

    End Sub

    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is cancelled, which callers treat as a
    ''' cancel.
    ''' </summary>
    Private Function BrowseForProjectFolder(ByVal Desc As String, ByVal SelectPath As String) As String

        With FolderBrowser

            .Description = Desc
            .SelectedPath = SelectPath

            Dim dr As DialogResult

            dr = FolderBrowser.ShowDialog

            If dr = DialogResult.OK Then

                Return .SelectedPath

            Else

                Return ""

            End If

        End With

    End Function

    ''' <summary>
    ''' Creates the project folder and its three subfolders; on success it stores the subfolder
    ''' paths and saves the name and path, and it returns False on any failure.
    ''' </summary>
    Private Function CreateTheProjectFolders() As Boolean

        Dim theComm As New cComm

        Try

            MkDir(ProjectPath)
            MkDir(ProjectPath & "\3DSYM")
            MkDir(ProjectPath & "\DRAWINGS")
            MkDir(ProjectPath & "\SIFFILES")

        Catch ex As Exception When Err.Number = 75

            MsgBox("The Project  """ & ProjectName & """  already exist." & vbCr & vbCr & _
            "Please pick a location to place your new project that does not already contain a project, or select a different project name.", MsgBoxStyle.Exclamation, "  Invalid Project Location")

            ProjectName = ""
            ProjectPath = ""
            lblProjectName.Text = ProjectName
            Return False
        Catch ex As Exception

            ' Any other failure is reported with its number and text, and creation stops.
            MsgBox(Err.Source & " caused an error while trying to create your project." & vbCr & vbCr & _
            "Error Number  =  " & Err.Number & vbCr & _
            "Error Description  =  " & Err.Description & vbCr & vbCr & _
            "Would you like to try to continue create the project?", MsgBoxStyle.Information)

            Return False

        End Try

        the3DSym_Dir = ProjectPath & "\3DSYM"

        Drawings_Dir = ProjectPath & "\DRAWINGS"

        SIFFiles_Dir = ProjectPath & "\SIFFILES"

        theComm.INI_Write(IniFileName, "Project Path", ProjectPath, INIPath)

        theComm.INI_Write(IniFileName, "Project Name", ProjectName, INIPath)

        Return True

    End Function

    ''' <summary>
    ''' Saves all five current values; the path and name keys are the ones LoadProject reads back.
    ''' </summary>
    Public Sub UpdateProject_INIFile()

        Dim theComm As New cComm

        theComm.INI_Write(IniFileName, "Project Path", ProjectPath, INIPath)

        theComm.INI_Write(IniFileName, "Project Name", ProjectName, INIPath)

        theComm.INI_Write(IniFileName, "3DSym Path", the3DSym_Dir, INIPath)

        theComm.INI_Write(IniFileName, "Drawing Path", Drawings_Dir, INIPath)

        theComm.INI_Write(IniFileName, "SIF Path", SIFFiles_Dir, INIPath)

    End Sub

    ''' <summary>
    ''' Resets the lists, the preview and both selection fields, for use after the project changes.
    ''' </summary>
    Private Sub ClearAll()

        With lstTypesBuilt

            .Items.Clear()
            .Refresh()

        End With

        With lstTypeWidths

            .Items.Clear()
            .Refresh()

        End With

        UpdatePicPanelType(Nothing)

        CurrentSelectedType = ""

        LastWidthSelected = ""

    End Sub

    ''' <summary>
    ''' Returns False unless the folder name ends in .PRJ in any letter case; otherwise the result
    ''' depends on whether one of the MkDir calls finds an existing folder.
    ''' </summary>
    Private Function CheckTheProjectFolders(ByRef FolderPathToCheck As String) As Boolean

        Dim sTempValue As String = UCase(Microsoft.VisualBasic.Right(FolderPathToCheck, 4))

        If sTempValue <> ".PRJ" Then

            Return False

        Else

            Try

                MkDir(FolderPathToCheck)
                MkDir(FolderPathToCheck & "\3DSYM")
                MkDir(FolderPathToCheck & "\DRAWINGS")
                MkDir(FolderPathToCheck & "\SIFFILES")

            Catch ex As Exception When Err.Number = 75

                Return True

            End Try

            RmDir(FolderPathToCheck)
            RmDir(FolderPathToCheck & "\3DSYM")
            RmDir(FolderPathToCheck & "\DRAWINGS")
            RmDir(FolderPathToCheck & "\SIFFILES")

            Return False

        End If

    End Function

    ''' <summary>
    ''' Passing Nothing clears the image; Refresh repaints at once instead of waiting for the next
    ''' paint.
    ''' </summary>
    Public Sub UpdatePicPanelType(ByVal pic As Bitmap)

        If pic Is Nothing Then

            picPanelType.Image = Nothing

        Else

            picPanelType.Image = pic

        End If

        picPanelType.Refresh()

    End Sub

    ''' <summary>
    ''' Does nothing unless a type is selected and has a preview; the CurrentSelectedType check is
    ''' also true for "".
    ''' </summary>
    Private Sub DisplayPanelTypeBitmap()

        If CurrentSelectedType = Nothing Or bmpPanelType Is Nothing Then Exit Sub

        With picPanelType

            pnlPicContainer.AutoScroll = False
            .Image = Nothing
            ' The box is reset before each image so the size of a previous large image does not
            ' carry over.
            .Size = New Size(310, 255)
            .Location = New Point(4, 5)

            ' Either dimension over the box turns on scrolling at full size: a 400x200 image (400
            ' > 310) scrolls, while a 200x100 image is centred.
            If bmpPanelType.Height > .Height Or bmpPanelType.Width > .Width Then

                pnlPicContainer.AutoScroll = True
                .SizeMode = PictureBoxSizeMode.AutoSize

            Else

                .SizeMode = PictureBoxSizeMode.CenterImage

            End If

            UpdatePicPanelType(bmpPanelType)

        End With

    End Sub

#End Region

#Region " Project Builder - Toolbar Events"

    ''' <summary>
    ''' New Project: pick a parent folder, enter a name, confirm, then create the folders, save the
    ''' settings and clear the lists.
    ''' </summary>
    Private Sub cmdProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewProject.Click
        Dim ProjectPathFolder As String
        Dim Msgval As MsgBoxResult
        Dim sTempPath As String = ""

        Dim frmIBox As New frmInputBox()

        Try

            ProjectPathFolder = BrowseForProjectFolder("Please select a folder to put new project in :" & vbCr & "(Folder should NOT end with "".PRJ"" )", myDocument)

            If ProjectPathFolder = "" Then

                Exit Sub

            End If

            ' A folder ending in .PRJ is itself a project and is refused; the steps that create a
            ' project are only in the Else branch, which runs when the path holds no .PRJ.
            If InStr(UCase(ProjectPathFolder), ".PRJ") > 0 Then

                If UCase(ProjectPathFolder.Substring(Math.Abs(Len(ProjectPathFolder) - 4), 4)) = ".PRJ" Then

                    MsgBox("Invalid folder was selected to locate the new project in." & vbCr & vbCr, MsgBoxStyle.Exclamation, "  Invalid Folder Selected")

                    Exit Sub

                End If

            Else

                ' The dialog repeats until m_ProjectName is non-empty; cancelling and then
                ' answering No blanks it so the dialog opens again, and answering Yes leaves the
                ' click.
                While sTempPath = ""

                    With frmIBox
                        If .ShowDialog("Enter Project Name", _
                    "Please enter the name of your new project:" & vbCr & vbCr & _
                         "(  i.e.  -  'My Project'  )" & vbCr & _
                        "* NOTE - Project name length limit = 75 characters", _
                        "MyProject", "My Project", False) = System.Windows.Forms.DialogResult.Cancel Then

                            Msgval = MsgBox("Are you sure you do not want to create new project?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Cancel Input New Project")

                            If Msgval = MsgBoxResult.Yes Then
                                m_ProjectName = ""
                                Exit Sub
                            Else
                                m_ProjectName = ""
                            End If
                        End If
                    End With

                    sTempPath = m_ProjectName

                End While

                Msgval = MsgBox("The selected Project Location  =  " & ProjectPathFolder & vbCr & _
                                "The selected Project Name      =  " & sTempPath & vbCr & vbCr & _
                                "Create this project ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "  Verify Information")

                If Msgval = MsgBoxResult.No Then

                    Exit Sub

                End If

                ' Adds a .prj suffix unless one is present: "Job" becomes "Job.prj", "My Project"
                ' becomes "My Project.prj", and "Old.PRJ" is kept as it is.
                Dim SLen As Integer = Len(sTempPath)

                If SLen < 4 Then

                    sTempPath = sTempPath + ".prj"

                Else

                    If UCase(sTempPath.Substring(Len(sTempPath) - 4, 4)) <> ".PRJ" Then sTempPath = sTempPath + ".prj"

                End If

                ProjectName = sTempPath

                ' Joins with exactly one backslash: "C:\" gives "C:\Job.prj" and "D:\Work" gives
                ' "D:\Work\Job.prj".
                If ProjectPathFolder.Substring(Len(ProjectPathFolder) - 1, 1) = "\" Then

                    ProjectPath = ProjectPathFolder & ProjectName

                Else

                    ProjectPath = ProjectPathFolder & "\" & ProjectName

                End If

                ' Stops when the folders could not be made; a new project has no types, so the
                ' lists are only cleared.
                If Not CreateTheProjectFolders() Then Exit Sub

                lblProjectName.Text = ProjectName

                UpdateProject_INIFile()

                ClearAll()

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Information, "Create a new project")

        End Try

    End Sub

    ''' <summary>
    ''' Open Project: choose a .prj folder, confirm it, make it current, then list its types.
    ''' </summary>
    Private Sub Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenProject.Click

        Dim ProjectPathFolder As String
        Dim Msgval As MsgBoxResult

        ' Browsing starts in the current project when one is set, otherwise in Documents.
        If ProjectPath > "" Then

            ProjectPathFolder = BrowseForProjectFolder("Please locate project folder to open :" & vbCr & "( Project folder name should end with "".PRJ"" )", ProjectPath)

        Else

            ProjectPathFolder = BrowseForProjectFolder("Please locate project folder to open :" & vbCr & "( Project folder name should end with "".PRJ"" )", myDocument)

        End If

        If ProjectPathFolder = "" Then Exit Sub


        If Not CheckTheProjectFolders(ProjectPathFolder) Then

            MsgBox("Invalid project folder was selected.  Can not open the project.", MsgBoxStyle.Exclamation, "  Invalid Folder Selected")
            Exit Sub

        End If

        ' InStrRev gives the 1-based position of the last path separator (a backslash on Windows,
        ' a slash in the folder Mono's browser returns): for "D:\Work\Job.prj" it is 8, so the
        ' name is "Job.prj" and Substring(0, 7) gives "D:\Work".
        Dim intLastPos As Integer = InStrRev(ProjectPathFolder, Path.DirectorySeparatorChar, -1)

        Dim sProjectName As String = Microsoft.VisualBasic.Mid(ProjectPathFolder, intLastPos + 1)

        Dim sPath As String = ProjectPathFolder.Substring(0, intLastPos - 1)

        Msgval = MsgBox("The selected Project Location  =  " & sPath & vbCr & _
                        "The selected Project Name      =  " & sProjectName & vbCr & vbCr & _
                        "Open this project ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "  Verify Information")

        ' Only Yes changes the project; ClearAll and the listing below run either way, using
        ' whichever project is current.
        If Msgval = MsgBoxResult.Yes Then

            ProjectName = sProjectName

            ProjectPath = sPath & "\" & ProjectName

            the3DSym_Dir = ProjectPath & "\3DSYM"

            Drawings_Dir = ProjectPath & "\DRAWINGS"

            SIFFiles_Dir = ProjectPath & "\SIFFILES"

            UpdateProject_INIFile()

            lblProjectName.Text = ProjectName

        End If

        ClearAll()
        Dim MyFile As String

        With lstTypesBuilt

            .Items.Clear()
            .Refresh()

            ' Same Dir enumeration as UpdateTypeList.
            MyFile = Dir(the3DSym_Dir & "\*.msb")

            Do Until MyFile = Nothing

                .Items.Add(MyFile)
                'Next file.
                MyFile = Dir()

                Application.DoEvents()

            Loop

        End With

    End Sub

    ''' <summary>
    ''' Marks the builder as closed for PanelClose and drops the preview; the project fields are
    ''' kept.
    ''' </summary>
    Private Sub cmdCloseProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseProject.Click

        Design = False

        ClosePanelBuilder = True

        bmpPanelType = Nothing

        UpdatePicPanelType(Nothing)

    End Sub


#End Region

#Region " Project Builder - Panel List Box Events"

    Private Sub lstTypeWidths_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTypeWidths.SelectedIndexChanged


        ' LastWidthSelected becomes empty when the selection is cleared.
        If lstTypeWidths.SelectedItem IsNot Nothing Then

            LastWidthSelected = CStr(lstTypeWidths.SelectedItem)

        Else

            LastWidthSelected = ""

        End If

    End Sub

    ''' <summary>
    ''' The list allows several selections, so SelectedItem is the first selected item; the width
    ''' list is refilled, the first width is selected and the Jpeg preview is loaded.
    ''' </summary>
    Private Sub lstTypesBuilt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTypesBuilt.SelectedIndexChanged
        Dim sTemp As String = ""
        Dim bmpTemp As Image = Nothing

        If (lstTypesBuilt.SelectedIndex >= 0) And (lstTypesBuilt.Items.Count > 0) Then

            CurrentSelectedType = lstTypesBuilt.SelectedItem.ToString()
            CurrentSelectedType = CurrentSelectedType.Substring(0, CurrentSelectedType.IndexOf("."))

            sTemp = CStr(lstTypesBuilt.SelectedItem)

            UpdatePanelWidthList(sTemp)

            If lstTypeWidths.Items.Count > 0 Then

                lstTypeWidths.SetSelected(0, True)

            End If

            sTemp = sTemp.Substring(0, sTemp.IndexOf("."))
            CurrentSelectedType = sTemp

            ' The preview is looked up in SIFFILES under the type name with a .Jpeg extension.
            Dim FileName As String = SIFFiles_Dir & "\" & sTemp & ".Jpeg"
            If File.Exists(FileName) Then
                bmpTemp = Image.FromStream(New MemoryStream(File.ReadAllBytes(FileName)))
            Else
                bmpTemp = Nothing
            End If

            ' The previous preview is taken out of the box before it is disposed.
            If bmpPanelType IsNot Nothing Then
                picPanelType.Image = Nothing
                bmpPanelType.Dispose()
            End If

            If bmpTemp Is Nothing Then

                bmpPanelType = Nothing

            Else

                ' Copies the image at 1:1 into a new Bitmap so the source, which Image.FromStream
                ' keeps tied to its stream, can be disposed; passing an explicit size stops
                ' DrawImage from rescaling by the image's resolution.
                bmpPanelType = New Bitmap(bmpTemp.Width, bmpTemp.Height)
                Dim grDisplay As Graphics = Graphics.FromImage(bmpPanelType)
                grDisplay.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
                grDisplay.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                grDisplay.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighSpeed
                grDisplay.DrawImage(bmpTemp, 0, 0, bmpTemp.Width, bmpTemp.Height)
                grDisplay.Dispose()

                bmpTemp.Dispose()

            End If

            DisplayPanelTypeBitmap()

        Else

            CurrentSelectedType = ""

        End If

    End Sub
    ''' <summary>
    ''' A click on empty space while items are selected clears the selection, the widths and the
    ''' preview; otherwise each selected index is written, in turn, to the same "List" key.
    ''' </summary>
    Private Sub lstTypesBuilt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstTypesBuilt.MouseDown
        Dim j As Integer

        Dim iListCount As Integer = lstTypesBuilt.Items.Count

        Dim GetIndex As Integer = lstTypesBuilt.IndexFromPoint(e.X, e.Y)

        If lstTypesBuilt.SelectedItem IsNot Nothing Then

            CurrentSelectedType = lstTypesBuilt.SelectedItem.ToString()
            CurrentSelectedType = CurrentSelectedType.Substring(0, CurrentSelectedType.IndexOf("."))
        Else

            CurrentSelectedType = ""

        End If

        If (GetIndex = -1 And lstTypesBuilt.SelectedIndex >= 0) Then

            lstTypesBuilt.ClearSelected()
            lstTypeWidths.Items.Clear()
            UpdatePicPanelType(Nothing)
            bmpPanelType = Nothing

        Else

            Dim n As Integer

            For j = 0 To iListCount - 1

                If lstTypesBuilt.GetSelected(j) Then

                    Dim theComm As New cComm()

                    n = n + 1

                    ' "FileList" goes where other calls pass IniFileName.
                    theComm.INI_Write("FileList", "List", CStr(j), INIPath)

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Reads the type's .msb file as text on file number 1; each line starting with "PW=" gives a
    ''' width after trimming, so "PW= 36" lists "36".
    ''' </summary>
    Private Sub UpdatePanelWidthList(ByVal FileString As String)
        Dim Temp, TempF As String
        Const nFile As Integer = 1


        ''Updates Widths list on Panel Builder with available Widths for selected Type

        TempF = the3DSym_Dir & "\" & FileString

        ' A missing file leaves the current width list unchanged.
        If File.Exists(TempF) Then

            ' Closes any handle still open on file number 1 before FileOpen reuses that number.
            FileClose(nFile)

            Try

                FileOpen(nFile, TempF, OpenMode.Input)

                With lstTypeWidths

                    .Items.Clear()

                    ' BeginUpdate and EndUpdate stop the list from repainting after each Add.
                    .BeginUpdate()

                    While Not EOF(nFile)

                        Temp = LineInput(nFile)

                        If Temp > "" Then

                            If Microsoft.VisualBasic.Left(Temp, 3) = "PW=" Then

                                Dim sTemp As String = Trim(Temp.Substring(3))

                                If OnList(sTemp) = False Then

                                    .Items.Add(sTemp)

                                End If

                            End If

                        End If

                    End While

                    .EndUpdate()

                    Application.DoEvents()

                    FileClose(nFile)

                End With


            Catch ex As Exception

                ' A read error is shown in a message box and the method returns normally.
                MsgBox(ex.Message & vbCr & ex.ToString, MsgBoxStyle.Critical, "ProjectPanel - Error")

            End Try

        End If

    End Sub
    ''' <summary>
    ''' Linear search for an exact, case-sensitive match, so "36" and " 36" count as different
    ''' widths.
    ''' </summary>
    Private Function OnList(ByRef sEntry As String) As Boolean
        Dim I As Integer

        ''OnList - check if available widths has already been added to the list to prevent duplicate

        OnList = False

        With lstTypeWidths

            For I = 0 To .Items.Count - 1

                If CStr(.Items.Item(I)) = sEntry Then

                    OnList = True

                    Exit For

                End If

            Next I

        End With

    End Function

#End Region

    Private Sub PBProject_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        ' A click on the control's background clears the type selection, which raises
        ' lstTypesBuilt_SelectedIndexChanged and blanks CurrentSelectedType.
        lstTypesBuilt.ClearSelected()

    End Sub

End Class
