Namespace ___codefort
Public Module AppPathsRegistry

    ''' <summary>
    ''' The path has no hive; the caller chooses the root key when opening it.
    ''' </summary>
    Public Const AppPathsKeyPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths"

    Public NotInheritable Class AppPathsSection
    End Class

    Public NotInheritable Class AppPathsEntry
        Private _exists As Boolean

        Public Sub New()
        End Sub
    End Class
End Module
End Namespace
