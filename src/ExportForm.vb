' Lets the user pick an export format and a destination path, then closes with OK. The format
' radio buttons decide the save dialog's file filter and whether the header and hidden-column
' options are available, and the path box changes only when the save dialog is confirmed.
Imports System.IO

Partial Public NotInheritable Class ExportForm

    Public Sub New()

        Call Me.InitializeComponent()

    End Sub

    Private Sub ExportForm_Load(sender As Object, e As EventArgs)
        Me.Icon = CSearcher.Properties.Resources.MainIcon
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs)
        ' Setting DialogResult on a form shown with ShowDialog closes it and hands OK back to the
        ' caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Browse button in export: let user choose path to save exported file
    ''' </summary>
    Private Sub BrowseButton_Click(sender As Object, e As EventArgs)
        Dim s As New SaveFileDialog
        ' With no format radio checked, Filter keeps its default and the dialog lists every file.
        If Me._csvRadio.Checked Then
            s.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
        ElseIf Me._tsvRadio.Checked Then
            s.Filter = "tsv files (*.tsv)|*.tsv|All files (*.*)|*.*"
        ElseIf Me._htmlRadio.Checked Then
            s.Filter = "html files (*.html)|*.html|All files (*.*)|*.*"
        ElseIf Me._xmlRadio.Checked Then
            s.Filter = "XML files (*.XML)|*.XML|All files (*.*)|*.*"
        End If
        s.FilterIndex = 1
        ' Picking an existing file brings no overwrite confirmation here.
        s.OverwritePrompt = False
        s.RestoreDirectory = True
        If s.ShowDialog() = DialogResult.OK Then
            Me._pathTextBox.Text = s.FileName
        End If
    End Sub

    Private Sub radioButton_CSV_CheckedChanged(sender As Object, e As EventArgs)
        Me._includeHeadersCheck.Enabled = True
        Me._includeHiddenCheck.Enabled = True
    End Sub

    Private Sub radioButton_TSV_CheckedChanged(sender As Object, e As EventArgs)
        Me._includeHeadersCheck.Enabled = True
        Me._includeHiddenCheck.Enabled = True
    End Sub

    Private Sub radioButton_HTML_CheckedChanged(sender As Object, e As EventArgs)
        Me._includeHeadersCheck.Enabled = True
        Me._includeHiddenCheck.Enabled = True
    End Sub

    Private Sub radioButton_XML_CheckedChanged(sender As Object, e As EventArgs)
        ' XML export leaves the headers and hidden-columns options unavailable.
        Me._includeHeadersCheck.Enabled = False
        Me._includeHiddenCheck.Enabled = False
    End Sub
End Class
