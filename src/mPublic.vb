''' <summary>
''' Values shared between the control and the dialogs it opens.
''' </summary>
Public Module mPublic

    ''' <summary>
    ''' The host's icon, handed to LoadProject and shown by frmInputBox.
    ''' </summary>
    Public icon_icon As Icon

    ''' <summary>
    ''' The name typed into frmInputBox; the New Project click reads it.
    ''' </summary>
    Public m_ProjectName As String

End Module
