Namespace ___codefort
    Public NotInheritable Class FolderPickerForm
        Inherits Form
        Public listIncludedFolders As New List(Of String)
        Public listExcludedFolders As New List(Of String)
    End Class
End Namespace
