' Sets the form's window icon and logo picture to the application's main icon when it loads.
Namespace ___codefort
    Public NotInheritable Class CommandLineUsageForm
        Private Sub FormCommandLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Me.Icon = CSearcher.Properties.Resources.MainIcon
            _logoPictureBox.Image = CSearcher.Properties.Resources.MainIcon.ToBitmap
        End Sub
    End Class
End Namespace
