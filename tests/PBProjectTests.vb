''' <summary>
''' Runs the control as a host does, on a settings file and a Job.prj project made in a temporary
''' folder: 3DSYM holds Wall.msb and Door.msb and a file that is not a type, SIFFILES holds the
''' Wall preview.
''' </summary>
Public Class PBProjectTests
    Implements IDisposable

    ''' <summary>
    ''' A random folder under the temp path keeps each test's files apart, and Dispose deletes it
    ''' with everything inside.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly ProjectFolder As String = Path.Combine(Root, "Job.prj")
    Private ReadOnly Host As New Form
    Private ReadOnly Control As New Global.PBProject.PBProject
    Private ReadOnly Comm As New PBComm.cComm

    ''' <summary>
    ''' Builds the fixture before every test, since xUnit makes a new instance per test. It makes
    ''' the two subfolders, two .msb types, a file that is not a type and an 8x6 JPEG preview for
    ''' Wall. It then saves Job.prj as the current project and shows the host so the control's event
    ''' handlers run.
    ''' </summary>
    Public Sub New()

        Directory.CreateDirectory(Path.Combine(ProjectFolder, "3DSYM"))
        Directory.CreateDirectory(Path.Combine(ProjectFolder, "SIFFILES"))
        ' Wall repeats 24 and has " 36" with a leading space, and the width test expects only "24"
        ' and "36", so repeats and the space must not reach the list.
        File.WriteAllLines(Path.Combine(ProjectFolder, "3DSYM", "Wall.msb"), {"PW=24", "PW= 36", "PW=24", "HT=96"})
        File.WriteAllLines(Path.Combine(ProjectFolder, "3DSYM", "Door.msb"), {"PW=30"})
        File.WriteAllText(Path.Combine(ProjectFolder, "3DSYM", "notes.txt"), "")
        Using Preview As New Bitmap(8, 6)
            Preview.Save(Path.Combine(ProjectFolder, "SIFFILES", "Wall.Jpeg"), Imaging.ImageFormat.Jpeg)
        End Using
        SaveProject(ProjectFolder, "Job.prj")
        Host.Controls.Add(Control)
        Host.Show()

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        Host.Dispose()
        ' Moves the working directory out of Root first, so the recursive delete is not blocked if
        ' the working directory lies inside it.
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(Root, True)

    End Sub

    ''' <summary>
    ''' Writes the two keys that LoadProject reads back. INI_Write replaces an existing key, so
    ''' calling this again switches the saved project.
    ''' </summary>
    Private Sub SaveProject(ByVal ProjectPath As String, ByVal ProjectName As String)

        Comm.INI_Write("PB.ini", "Project Path", ProjectPath, Root)
        Comm.INI_Write("PB.ini", "Project Name", ProjectName, Root)

    End Sub

    Private Function Find(Of T As Windows.Forms.Control)(ByVal Name As String) As T

        ' Searches nested child controls too. Find returns an empty array for an unknown name, so
        ' indexing (0) then throws.
        Return DirectCast(Control.Controls.Find(Name, True)(0), T)

    End Function

    ''' <summary>
    ''' Loads the fixture's PB.ini and fills the type list, the same order a host uses before types
    ''' can be selected.
    ''' </summary>
    Private Function LoadedProject() As Global.PBProject.PBProject

        Control.LoadProject(Root, "PB.ini", Nothing)
        Control.UpdateTypeList()
        Return Control

    End Function

    <Fact>
    Public Sub LoadProject_RestoresSavedProjectAndItsSubfolders()

        ' The trailing backslash checks that the folder names the same settings file with or
        ' without one.
        Control.LoadProject(Root & "\", "PB.ini", Nothing)

        Assert.Equal(ProjectFolder, Control.ProjectPath)
        Assert.Equal("Job.prj", Control.ProjectName)
        Assert.Equal(ProjectFolder & "\3DSYM", Control.the3DSym_Dir)
        Assert.Equal(ProjectFolder & "\DRAWINGS", Control.Drawings_Dir)
        Assert.Equal(ProjectFolder & "\SIFFILES", Control.SIFFiles_Dir)

    End Sub

    <Fact>
    Public Sub LoadProject_BlanksTheFiveSettingsWhenTheSavedFolderIsGone()

        ' Points the saved project at a folder that was never created, and sets SIF Path so its
        ' blanking can be seen.
        SaveProject(Path.Combine(Root, "Gone.prj"), "Gone.prj")
        Comm.INI_Write("PB.ini", "SIF Path", "old", Root)

        Control.LoadProject(Root, "PB.ini", Nothing)

        Assert.Equal("", Control.ProjectName)
        For Each Key As String In {"Project Path", "Project Name", "3DSym Path", "Drawing Path", "SIF Path"}
            ' The "unset" default shows that each key still exists with an empty value rather than
            ' having been removed.
            Assert.Equal("", Comm.INI_Read("PB.ini", Key, Root, "unset"))
        Next

    End Sub

    <Fact>
    Public Sub UpdateTypeList_ListsTheMsbFiles()

        Dim Loaded = LoadedProject()

        ' notes.txt is not counted, so only the two .msb files make types.
        Assert.Equal(2, Loaded.PanelTypes)
        Assert.Equal({"Door.msb", "Wall.msb"}, Find(Of ListBox)("lstTypesBuilt").Items.Cast(Of String)().OrderBy(Function(Name) Name))

    End Sub

    <Fact>
    Public Sub SelectingAType_FillsItsWidthsWithoutRepeatsAndShowsItsPreview()

        Dim Loaded = LoadedProject()

        ' Setting SelectedItem raises the list's SelectedIndexChanged, and the assertions below
        ' depend on that handler having run.
        Find(Of ListBox)("lstTypesBuilt").SelectedItem = "Wall.msb"

        Assert.Equal("Wall", Loaded.CurrentSelectedType)
        Assert.Equal({"24", "36"}, Find(Of ListBox)("lstTypeWidths").Items.Cast(Of String)())
        Assert.Equal("24", Loaded.LastWidthSelected)
        Assert.Equal(New Size(8, 6), Find(Of PictureBox)("picPanelType").Image.Size)

        ' Door is rewritten with a line "H" that has no "=", to check that it is passed over
        ' without a message box while 30 and 32 still show.
        File.WriteAllLines(Path.Combine(Loaded.the3DSym_Dir, "Door.msb"), {"PW=30", "H", "PW=32"})

        Assert.False(DialogShownDuring(Sub() Find(Of ListBox)("lstTypesBuilt").SelectedItem = "Door.msb"))
        Assert.Equal({"30", "32"}, Find(Of ListBox)("lstTypeWidths").Items.Cast(Of String)())

    End Sub

    ''' <summary>
    ''' Runs Action with a timer that closes any message box it opens, and tells whether one opened.
    ''' </summary>
    Private Function DialogShownDuring(ByVal Action As Action) As Boolean

        Dim Shown As Boolean
        ' The timer ticks only while messages are pumped, which here means inside a modal dialog
        ' opened by Action. ToArray copies OpenForms first, because closing a form changes that
        ' collection during the loop.
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub()
                                        For Each Dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(Open) Open IsNot Host).ToArray()
                                            Shown = True
                                            Dialog.Close()
                                        Next
                                    End Sub
            Closer.Start()
            Action()
        End Using
        Return Shown

    End Function

    <Fact>
    Public Sub UpdateUIAndRestorPanelTypeList_SelectTheNamedType()

        Dim Loaded = LoadedProject()
        Dim Types = Find(Of ListBox)("lstTypesBuilt")

        Loaded.UpdateUI("Wall")

        Assert.Equal("Wall.msb", Types.SelectedItem)
        Assert.Equal("Job.prj", Find(Of Label)("lblProjectName").Text)

        ' The earlier Wall selection is gone afterwards, so only Door is selected; the unlisted
        ' "Roof" then leaves index -1.
        Loaded.RestorPanelTypeList("Door")

        Assert.Equal({"Door.msb"}, Types.SelectedItems.Cast(Of String)())

        Loaded.RestorPanelTypeList("Roof")

        Assert.Equal(-1, Types.SelectedIndex)

    End Sub

    <Fact>
    Public Sub UpdateProject_INIFile_IsReadBackByLoadProject()

        Dim Loaded = LoadedProject()
        Dim Other = Path.Combine(Root, "Two.prj")
        Directory.CreateDirectory(Other)
        ' A key the control does not own, to check that UpdateProject_INIFile keeps the other
        ' lines.
        Comm.INI_Write("PB.ini", "Catalog", "TLE", Root)
        Loaded.ProjectPath = Other
        Loaded.ProjectName = "Two.prj"

        Loaded.UpdateProject_INIFile()
        ' A fresh control reading the same file shows the values reached the disk, not just the
        ' first control's fields.
        Dim Second As New Global.PBProject.PBProject
        Second.LoadProject(Root, "PB.ini", Nothing)

        Assert.Equal(Other, Second.ProjectPath)
        Assert.Equal("Two.prj", Second.ProjectName)
        Assert.Equal("TLE", Comm.INI_Read("PB.ini", "Catalog", Root, ""))

    End Sub

    <Fact>
    Public Sub INI_Read_GivesTheDefaultForAMissingFileOrKey()

        Assert.Equal("none", Comm.INI_Read("Missing.ini", "Project Path", Root, "none"))
        ' "Project" is a prefix of "Project Path", but a match needs "Project=", so the default
        ' comes back.
        Assert.Equal("none", Comm.INI_Read("PB.ini", "Project", Root, "none"))

    End Sub

    Private Function CallPrivate(ByVal Name As String, ByVal ParamArray Args() As Object) As Boolean

        ' Calls a non-public instance method by reflection and casts its result with CBool.
        ' GetMethod returns Nothing for an unknown name, so the Invoke then throws.
        Return CBool(GetType(Global.PBProject.PBProject).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Control, Args))

    End Function

    <Fact>
    Public Sub ProjectFolders_OpenFindsAnExistingProjectAndNewMakesItsThreeSubfolders()

        Dim Loaded = LoadedProject()
        Dim Plain = Path.Combine(Root, "Plain")
        Directory.CreateDirectory(Plain)

        Assert.True(CallPrivate("CheckTheProjectFolders", ProjectFolder))
        Assert.False(CallPrivate("CheckTheProjectFolders", Plain))
        ' A drive root has no project subfolders, so it fails just like the plain folder.
        Assert.False(CallPrivate("CheckTheProjectFolders", Path.GetPathRoot(Root)))

        Loaded.ProjectName = "New.prj"
        Loaded.ProjectPath = Path.Combine(Root, "New.prj")

        ' Works from the ProjectPath set above, and the last assertion checks that this path was
        ' also saved to PB.ini.
        Assert.True(CallPrivate("CreateTheProjectFolders"))
        Assert.Equal({"3DSYM", "DRAWINGS", "SIFFILES"}, Directory.GetDirectories(Loaded.ProjectPath).Select(Function(Folder) Path.GetFileName(Folder)).OrderBy(Function(Name) Name))
        Assert.Equal(Loaded.ProjectPath, Comm.INI_Read("PB.ini", "Project Path", Root, ""))

    End Sub

    <Fact>
    Public Sub Close_MakesPanelCloseTrue()

        Dim Loaded = LoadedProject()
        ' PanelClose is False until the close button is clicked; the example host polls it on a
        ' timer to close its form.
        Assert.False(Loaded.PanelClose())

        Find(Of Button)("cmdCloseProject").PerformClick()

        Assert.True(Loaded.PanelClose())

    End Sub

    <Fact>
    Public Sub SetFormCaption_NamesAListedCodeOnly()

        Assert.Equal("ProjectPanel for TLE - Leverage", Control.SetFormCaption("TLE"))
        ' The code match is case-sensitive, so lowercase "tle" gives the bare caption.
        Assert.Equal("ProjectPanel", Control.SetFormCaption("tle"))

    End Sub

End Class
