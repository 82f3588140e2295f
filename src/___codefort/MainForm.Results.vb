Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports BrightIdeasSoftware
Imports CSearcher

Namespace ___codefort
    Partial Public NotInheritable Class MainForm

        ''' <summary>
        ''' XML writes the result objects themselves through the serializer, while Csv, Tsv and Html
        ''' write each row's cell text as the list columns show it.
        ''' </summary>
        Friend Enum ExportFormat
            Csv
            Tsv
            Html
            Xml
        End Enum

        ''' <summary>
        ''' The load and save dialogs share this filter, and it lists both letter cases of the
        ''' extension.
        ''' </summary>
        Private Const ResultsFileFilter As String = "XML files (*.xml)|*.xml;*.XML|All files (*.*)|*.*"

        Private Sub ReadResultsFromFile(ByVal sender As Object, ByVal e As EventArgs)
            ' The result list is the one the search threads fill, so it is not replaced mid-search.
            If Not PlayPauseSearchButton.Enabled Then
                MessageBox.Show("Stop the search before loading results.", "Load results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' The Using block disposes of the dialog whether or not a file is chosen, and
            ' cancelling loads nothing.
            Using dialog As New OpenFileDialog()
                dialog.Title = "Load results"
                dialog.Filter = ResultsFileFilter
                If dialog.ShowDialog() = DialogResult.OK Then
                    LoadResults(dialog.FileName)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Replaces the results with the ones saved in the file. A file that cannot be read leaves
        ''' the results as they were.
        ''' </summary>
        Friend Sub LoadResults(ByVal path As String)
            ' The file is read fully into this local list first, so _results is touched only once
            ' deserialization has finished without error.
            Dim loaded As List(Of ResultInfo)
            Try
                Using stream As FileStream = File.OpenRead(path)
                    loaded = CType(New XmlSerializer(GetType(List(Of ResultInfo))).Deserialize(stream), List(Of ResultInfo))
                End Using
            Catch ex As Exception
                Dim reason As String = ex.Message
                ' The serializer reports parse errors as an outer exception whose inner exception
                ' carries the detail, so both messages are joined for the user.
                If ex.InnerException IsNot Nothing Then reason &= " " & ex.InnerException.Message
                MessageBox.Show("Error loading results: " & reason, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
            ' Clear and AddRange run under one lock on the shared list, so code taking the same
            ' lock never sees it empty or half filled.
            SyncLock _results
                _results.Clear()
                _results.AddRange(loaded)
            End SyncLock
            ' The refresh is called like an event handler, with this form as sender and no event
            ' arguments.
            RefreshResults(Me, Nothing)
        End Sub

        Private Sub SaveResultsToFile(ByVal sender As Object, ByVal e As EventArgs)
            Using dialog As New SaveFileDialog()
                dialog.Title = "Save results"
                dialog.Filter = ResultsFileFilter
                dialog.DefaultExt = "xml"
                If dialog.ShowDialog() = DialogResult.OK Then
                    Try
                        SaveResults(dialog.FileName)
                    Catch ex As Exception
                        MessageBox.Show("Error saving results: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Write errors are not caught here; SaveResultsToFile catches them and shows them, and
        ''' other callers must handle them.
        ''' </summary>
        Friend Sub SaveResults(ByVal path As String)
            WriteResultsXml(path, GetResultsCopy())
        End Sub

        Private Shared Sub WriteResultsXml(ByVal path As String, ByVal results As List(Of ResultInfo))
            ' The False argument overwrites any existing file instead of appending, and
            ' UTF8Encoding(False) writes no byte order mark.
            Using writer As New StreamWriter(path, False, New UTF8Encoding(False))
                Call New XmlSerializer(GetType(List(Of ResultInfo))).Serialize(writer, results)
            End Using
        End Sub

        Private Sub OnExportClick(ByVal sender As Object, ByVal e As EventArgs)
            Using frm As New ExportForm()
                frm.StartPosition = FormStartPosition.CenterParent
                frm.TopMost = alwaysOnTopCheckBox.Checked
                ' The dialog comes back until the export is written or the user closes it.
                Do While frm.ShowDialog(Me) = DialogResult.OK
                    ' A blank or whitespace-only path reopens the same dialog instance, so the
                    ' user's other choices are kept.
                    Dim path As String = frm._pathTextBox.Text.Trim()
                    If path = "" Then
                        MessageBox.Show("Choose the file to export to.", "Export results", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Continue Do
                    End If
                    ' Xml is the fallback when none of the other three format options is checked.
                    Dim format As ExportFormat = ExportFormat.Xml
                    If frm._csvRadio.Checked Then
                        format = ExportFormat.Csv
                    ElseIf frm._tsvRadio.Checked Then
                        format = ExportFormat.Tsv
                    ElseIf frm._htmlRadio.Checked Then
                        format = ExportFormat.Html
                    End If
                    ' Either only the rows selected in the list or every result is exported,
                    ' regardless of the current filter.
                    Dim rows As IList = If(frm._selectedResultsRadio.Checked, olvSearchResults.SelectedObjects, GetResultsCopy())
                    Try
                        WriteExport(path, rows, olvSearchResults.AllColumns, format, frm._includeHeadersCheck.Checked, frm._includeHiddenCheck.Checked)
                    Catch ex As Exception
                        MessageBox.Show("Error exporting results: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' A failed write reopens the dialog so the user can change the path or
                        ' format; only a successful write reaches Exit Do.
                        Continue Do
                    End Try
                    Exit Do
                Loop
            End Using
        End Sub

        ''' <summary>
        ''' Writes the rows to the file as the columns show them. Hidden columns and the header row
        ''' only when asked; XML is the result list itself, as saved results are.
        ''' </summary>
        Friend Shared Sub WriteExport(ByVal path As String, ByVal rows As IList, ByVal columns As IEnumerable(Of OLVColumn), ByVal format As ExportFormat, ByVal headers As Boolean, ByVal hidden As Boolean)
            If format = ExportFormat.Xml Then
                ' Columns, headers and hidden flags are ignored here, and every row must be a
                ' ResultInfo or the cast throws.
                WriteResultsXml(path, rows.Cast(Of ResultInfo)().ToList())
                Return
            End If
            ' With hidden False only visible columns are written, in the order the columns come
            ' in.
            Dim chosen As List(Of OLVColumn) = columns.Where(Function(c) hidden OrElse c.IsVisible).ToList()
            Dim lines As New List(Of String())
            For Each row As Object In rows
                ' GetStringValue gives each cell's formatted text, such as the size text, not the
                ' raw value.
                lines.Add(chosen.Select(Function(c) c.GetStringValue(row)).ToArray())
            Next
            Dim names As String() = chosen.Select(Function(c) c.Text).ToArray()
            Dim text As New StringBuilder()
            If format = ExportFormat.Html Then
                text.AppendLine("<!DOCTYPE html>")
                text.AppendLine("<html><head><meta charset=""utf-8""><title>CSearcher results</title></head><body>")
                text.AppendLine("<table border=""1"">")
                ' Header cells use th and data cells td, and every cell is HTML-encoded by
                ' HtmlRow.
                If headers Then text.AppendLine(HtmlRow(names, "th"))
                For Each cells As String() In lines
                    text.AppendLine(HtmlRow(cells, "td"))
                Next
                text.AppendLine("</table>")
                text.AppendLine("</body></html>")
            Else
                Dim separator As String = If(format = ExportFormat.Csv, ",", vbTab)
                ' The header row goes in front of the data, so its names are quoted by the same
                ' rule.
                If headers Then lines.Insert(0, names)
                For Each cells As String() In lines
                    ' Every line, the last included, ends with CR LF.
                    text.Append(String.Join(separator, cells.Select(Function(c) QuoteField(c, separator)))).Append(vbCrLf)
                Next
            End If
            ' Encoding.UTF8 writes a byte order mark, unlike the XML save.
            File.WriteAllText(path, text.ToString(), Encoding.UTF8)
        End Sub

        Private Shared Function HtmlRow(ByVal cells As String(), ByVal tag As String) As String
            ' HtmlEncode escapes characters such as angle brackets and ampersands, so cell text
            ' cannot break the table markup.
            Return "<tr>" & String.Concat(cells.Select(Function(c) "<" & tag & ">" & Net.WebUtility.HtmlEncode(c) & "</" & tag & ">")) & "</tr>"
        End Function

        ''' <summary>
        ''' A field holding the separator, a quote or a line break goes in quotes, its quotes doubled.
        ''' </summary>
        Private Shared Function QuoteField(ByVal field As String, ByVal separator As String) As String
            ' For example, in CSV the field a,b becomes "a,b" and say "hi" becomes "say ""hi""",
            ' while in TSV a,b stays bare because only a tab counts as the separator.
            If field.Contains(separator) OrElse field.IndexOfAny({""""c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                Return """" & field.Replace("""", """""") & """"
            End If
            Return field
        End Function

        Private Sub OnChartsClick(ByVal sender As Object, ByVal e As EventArgs)
            ' The result list is fetched before the dialog opens, and the charts form gets that
            ' list.
            Dim results As List(Of ResultInfo) = GetResultsCopy()
            ' A failure while the charts are built is told instead of ending the program.
            Try
                Using frm As New ResultsChartsForm()
                    frm.Results = results
                    frm.StartPosition = FormStartPosition.CenterParent
                    frm.TopMost = alwaysOnTopCheckBox.Checked
                    frm.ShowDialog(Me)
                End Using
            Catch ex As Exception
                MessageBox.Show("The charts cannot be shown: " & ex.Message, "Charts", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
    End Class
End Namespace
