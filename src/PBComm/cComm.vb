Namespace Global.PBComm

    ''' <summary>
    ''' The common code the control calls: settings kept as Key=Value lines in a file inside a
    ''' folder, and the highlight of a type in a list.
    ''' </summary>
    Public Class cComm

        ''' <summary>
        ''' The folder may end with a backslash or not; both name the same file.
        ''' </summary>
        Private Function INI_File(ByVal FileName As String, ByVal Path As String) As String

            Return Path.TrimEnd("\"c) & "\" & FileName

        End Function

        ''' <summary>
        ''' Returns the value saved under Key, or Default when the file or the key is missing.
        ''' </summary>
        Public Function INI_Read(ByVal FileName As String, ByVal Key As String, ByVal Path As String, ByVal [Default] As String) As String

            Dim TheFile As String = INI_File(FileName, Path)

            If File.Exists(TheFile) Then

                For Each Line As String In File.ReadAllLines(TheFile)

                    If Line.StartsWith(Key & "=") Then Return Line.Substring(Len(Key) + 1)

                Next

            End If

            Return [Default]

        End Function

        ''' <summary>
        ''' Saves Value under Key, replacing its old value and keeping the other keys; the file is
        ''' created when it is missing.
        ''' </summary>
        Public Sub INI_Write(ByVal FileName As String, ByVal Key As String, ByVal Value As String, ByVal Path As String)

            Dim TheFile As String = INI_File(FileName, Path)
            Dim Lines As New List(Of String)

            If File.Exists(TheFile) Then Lines.AddRange(File.ReadAllLines(TheFile))

            Lines.RemoveAll(Function(Line) Line.StartsWith(Key & "="))
            Lines.Add(Key & "=" & Value)

            File.WriteAllLines(TheFile, Lines.ToArray())

        End Sub

        ''' <summary>
        ''' Selects the item whose text is Name &amp; Extension, so the list's own
        ''' SelectedIndexChanged handler runs; an empty or unlisted name leaves nothing selected.
        ''' </summary>
        Public Sub HightlightPanelTypeList(ByVal List As ListBox, ByVal Extension As String, ByVal Name As String)

            List.ClearSelected()

            Dim Index As Integer = List.Items.IndexOf(Name & Extension)

            If Name > "" And Index >= 0 Then List.SetSelected(Index, True)

        End Sub

    End Class

End Namespace
