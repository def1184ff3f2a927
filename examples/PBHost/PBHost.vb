' The example host: a form that holds one PBProject and does the host's part. Its arguments are
' the settings folder, the settings file name and the catalog code for the caption; each has a
' default.
Public Module PBHost

    Public Sub Main(ByVal Args() As String)

        Dim Host As New Form
        Dim Panel As New Global.PBProject.PBProject
        Dim CloseTimer As New Timer

        Panel.Dock = DockStyle.Fill
        Host.ClientSize = Panel.Size
        Host.Controls.Add(Panel)

        Panel.LoadProject(If(Args.Length > 0, Args(0), Application.StartupPath), If(Args.Length > 1, Args(1), "PBProject.ini"), Host.Icon)
        Panel.UpdateTypeList()
        Panel.UpdateUI("")
        Host.Text = Panel.SetFormCaption(If(Args.Length > 2, Args(2), ""))

        AddHandler CloseTimer.Tick, Sub() If Panel.PanelClose() Then Host.Close()
        CloseTimer.Start()

        Application.Run(Host)

    End Sub

End Module
