<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PBProject
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnOpenProject = New System.Windows.Forms.Button()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdCloseProject = New System.Windows.Forms.Button()
        Me.cmdNewProject = New System.Windows.Forms.Button()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.lstTypesBuilt = New System.Windows.Forms.ListBox()
        Me.lstTypeWidths = New System.Windows.Forms.ListBox()
        Me.pnlPicContainer = New System.Windows.Forms.Panel()
        Me.picPanelType = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlPicContainer.SuspendLayout()
        CType(Me.picPanelType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOpenProject
        '
        Me.btnOpenProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenProject.Location = New System.Drawing.Point(98, 49)
        Me.btnOpenProject.Name = "btnOpenProject"
        Me.btnOpenProject.Size = New System.Drawing.Size(90, 25)
        Me.btnOpenProject.TabIndex = 44
        Me.btnOpenProject.Text = "Open Project"
        Me.ToolTip.SetToolTip(Me.btnOpenProject, "Open an Existing Project")
        Me.btnOpenProject.UseVisualStyleBackColor = True
        '
        'lblProjectName
        '
        Me.lblProjectName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectName.ForeColor = System.Drawing.Color.Blue
        Me.lblProjectName.Location = New System.Drawing.Point(3, 19)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(139, 15)
        Me.lblProjectName.TabIndex = 42
        Me.lblProjectName.Text = "ProjectPanel Builder"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Project Name:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label2.Location = New System.Drawing.Point(-2, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(500, 1)
        Me.Label2.TabIndex = 43
        '
        'cmdCloseProject
        '
        Me.cmdCloseProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCloseProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseProject.Location = New System.Drawing.Point(268, 49)
        Me.cmdCloseProject.Name = "cmdCloseProject"
        Me.cmdCloseProject.Size = New System.Drawing.Size(65, 25)
        Me.cmdCloseProject.TabIndex = 45
        Me.cmdCloseProject.Text = "&Close"
        Me.ToolTip.SetToolTip(Me.cmdCloseProject, "Close Panel Builder")
        Me.cmdCloseProject.UseVisualStyleBackColor = True
        '
        'cmdNewProject
        '
        Me.cmdNewProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewProject.Location = New System.Drawing.Point(2, 49)
        Me.cmdNewProject.Name = "cmdNewProject"
        Me.cmdNewProject.Size = New System.Drawing.Size(90, 25)
        Me.cmdNewProject.TabIndex = 46
        Me.cmdNewProject.Text = "New Project"
        Me.ToolTip.SetToolTip(Me.cmdNewProject, "Create a New Project")
        Me.cmdNewProject.UseVisualStyleBackColor = True
        '
        'lstTypesBuilt
        '
        Me.lstTypesBuilt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstTypesBuilt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstTypesBuilt.FormattingEnabled = True
        Me.lstTypesBuilt.Location = New System.Drawing.Point(2, 96)
        Me.lstTypesBuilt.Name = "lstTypesBuilt"
        Me.lstTypesBuilt.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTypesBuilt.Size = New System.Drawing.Size(145, 145)
        Me.lstTypesBuilt.TabIndex = 53
        Me.lstTypesBuilt.TabStop = False
        '
        'lstTypeWidths
        '
        Me.lstTypeWidths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstTypeWidths.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstTypeWidths.FormattingEnabled = True
        Me.lstTypeWidths.Location = New System.Drawing.Point(151, 96)
        Me.lstTypeWidths.Name = "lstTypeWidths"
        Me.lstTypeWidths.Size = New System.Drawing.Size(89, 145)
        Me.lstTypeWidths.TabIndex = 54
        Me.lstTypeWidths.TabStop = False
        '
        'pnlPicContainer
        '
        Me.pnlPicContainer.AutoScroll = True
        Me.pnlPicContainer.BackColor = System.Drawing.Color.White
        Me.pnlPicContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPicContainer.Controls.Add(Me.picPanelType)
        Me.pnlPicContainer.Location = New System.Drawing.Point(2, 270)
        Me.pnlPicContainer.Name = "pnlPicContainer"
        Me.pnlPicContainer.Size = New System.Drawing.Size(330, 265)
        Me.pnlPicContainer.TabIndex = 55
        '
        'picPanelType
        '
        Me.picPanelType.BackColor = System.Drawing.Color.White
        Me.picPanelType.Location = New System.Drawing.Point(4, 5)
        Me.picPanelType.Name = "picPanelType"
        Me.picPanelType.Size = New System.Drawing.Size(300, 255)
        Me.picPanelType.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picPanelType.TabIndex = 14
        Me.picPanelType.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 257)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "Panel Preview:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(149, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "Available Widths:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Available Types:"
        '
        'PBProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstTypesBuilt)
        Me.Controls.Add(Me.lstTypeWidths)
        Me.Controls.Add(Me.pnlPicContainer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOpenProject)
        Me.Controls.Add(Me.lblProjectName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCloseProject)
        Me.Controls.Add(Me.cmdNewProject)
        Me.Name = "PBProject"
        Me.Size = New System.Drawing.Size(340, 543)
        Me.pnlPicContainer.ResumeLayout(False)
        CType(Me.picPanelType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
