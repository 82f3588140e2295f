Imports CSearcher

Namespace ___codefort
    Partial Public NotInheritable Class MainForm
        Private Sub OnRegexHelperClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnCheckUpdatesClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnCommandLineUsageClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnSaveCriteriaClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnLoadCriteriaClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnSaveRestrictionsClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnLoadRestrictionsClick(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
        Private Sub OnFormShown(ByVal sender As Object, ByVal e As EventArgs)
        End Sub
    End Class
End Namespace
