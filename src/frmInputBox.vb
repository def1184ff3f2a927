''' <summary>
''' Asks for one line of text; OK stores it in m_ProjectName.
''' </summary>
Public Class frmInputBox

    ''' <summary>
    ''' Shows Title and Prompt and returns OK or Cancel. FieldName names the text box,
    ''' DefaultResponse is the text it starts with, and Password hides what is typed.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Title As String, ByVal Prompt As String, ByVal FieldName As String, ByVal DefaultResponse As String, ByVal Password As Boolean) As DialogResult

        Me.Text = Title

        lblPrompt.Text = Prompt

        txtInput.Name = FieldName

        txtInput.Text = DefaultResponse

        txtInput.UseSystemPasswordChar = Password

        txtInput.SelectAll()

        If icon_icon IsNot Nothing Then

            Me.Icon = icon_icon

            Me.ShowIcon = True

        End If

        Return MyBase.ShowDialog()

    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        m_ProjectName = txtInput.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
