' Stand-in for Microsoft.VisualBasic's MkDir, compiled into the control. Mono's runtime raises
' error 57 when the folder exists, where Windows raises 75, the number the control catches; this
' raises 75 for an existing folder and otherwise hands on to the runtime's MkDir.
Public Module MkDirStandIn

    Public Sub MkDir(ByVal Path As String)

        If System.IO.Directory.Exists(Path) Then Err.Raise(75)

        Microsoft.VisualBasic.FileSystem.MkDir(Path)

    End Sub

End Module
