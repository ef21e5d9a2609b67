Namespace Global.dornelor_library
    Public Module FileProcedures
        ''' <summary>
        ''' Asks the user for a file to open with the given filter and title. Returns the chosen
        ''' path, or "" when the dialog is cancelled.
        ''' </summary>
        Public Function Files_GetFileNameToOpen(ByVal strFilter As String, ByVal strTitle As String) As String
            Dim dlgOpen As New OpenFileDialog

            dlgOpen.Filter = strFilter
            dlgOpen.Title = strTitle
            dlgOpen.InitialDirectory = CurDir()
            If dlgOpen.ShowDialog() = DialogResult.OK Then
                Return dlgOpen.FileName
            End If
            Return ""
        End Function
    End Module
End Namespace
