' A dialog that downloads a text file whose first line is the newest version and whose other lines
' are changes, shows them, and hides the download prompt when this assembly's version is not
' older. Any download or parse failure ends in one warning box.
Imports System.Net

Namespace ___codefort
Public NotInheritable Class UpdateDialog

    ''' <summary>
    ''' Creates a new UpdateDialog
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Shared Function getCSearcherversion() As String()

        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim fullName As String = assembly.FullName
        Dim temp As String() = fullName.Split(New Char() {","c})
        Dim version As String = temp(1)
        Dim answer As String() = version.Split(New Char() {"="c})
        Return answer

    End Function

    Private Sub FormUpdates_Load(sender As Object, e As EventArgs)
        Me.Icon = CSearcher.Properties.Resources.MainIcon
        Using wc As New WebClient()
            Try
                Dim newestversion As String = wc.DownloadString("http://updates.example/Repository/csearcher/lastversion.txt")
                Dim lines As String() = newestversion.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                Dim curversion As String() = getCSearcherversion()
                ' The label and change list are filled before the comparison, so they keep this
                ' text if the version parse below throws.
                Me.label2.Text += lines(0)
                For i As Integer = 1 To lines.Length - 1
                    Me.Changes.Text += "-> " + lines(i) + Environment.NewLine
                Next
                ' A version that is not newer than this one offers no download.
                If New Version(lines(0)) <= New Version(curversion(1)) Then
                    Me.label2.Text = "CSearcher is up to date, version: " & curversion(1)
                    Me.label1.Visible = False
                    Me.button_OK.Visible = False
                End If
                Me.button_OK.Select()
                Me.button_OK.Focus()
            Catch
                MessageBox.Show("Error connecting to remote server!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub


    Private Sub button_Yes_Click(sender As Object, e As EventArgs)
        ' Sets Yes before closing so a ShowDialog caller sees it.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()

    End Sub

    Private Sub button_No_Click(sender As Object, e As EventArgs)
    End Sub
End Class
End Namespace
