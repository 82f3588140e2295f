Imports CSearcher

Namespace ___codefort
    Partial Public NotInheritable Class MainForm
        Private Sub ReadResultsFromFile(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub SaveResultsToFile(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnExportClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnChartsClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
    End Class
End Namespace
