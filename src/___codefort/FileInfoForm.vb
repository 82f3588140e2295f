Namespace ___codefort
Public NotInheritable Class FileInfoForm

    ''' <summary>
    ''' Creates a new FileInfoForm
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub FormShowAndCopy_Load(sender As Object, e As EventArgs)

        Me.Icon = CSearcher.Properties.Resources.MainIcon

    End Sub

    Private Sub buttonClose_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

    Private Sub button1_Click(sender As Object, e As EventArgs)

        Try

            ' An empty path also throws here and is swallowed by the catch.
            Clipboard.SetText(Me._pathTextBox.Text)

        Catch
            ' Just in case clipboard hangs, we do not want
            ' the program to crash due to a system error.
        End Try

    End Sub

    Private Sub buttonOpenPath_Click(sender As Object, e As EventArgs)
        Try

            ' File.Exists is false for a folder or a missing file, so then nothing opens.
            If System.IO.File.Exists(Me._pathTextBox.Text) Then

                ' The quotes keep a path with spaces as one argument; /select opens the folder
                ' with the file highlighted.
                Process.Start("explorer.exe", "/select, """ + Me._pathTextBox.Text + """")

            End If

        Catch
        End Try
    End Sub

End Class
End Namespace
