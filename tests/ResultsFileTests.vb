Imports ___codefort
Imports System.Xml.Serialization

''' <summary>
''' Each test gets a fresh TestSupport with its own scratch root, and Dispose stops that helper's
''' dialog timer and deletes the root.
''' </summary>
Public Class ResultsFileTests
    Implements IDisposable

    Private ReadOnly _support As New TestSupport()

    ''' <summary>
    ''' Runs the trigger and answers each showing of a T dialog with the next answer, as a user would.
    ''' </summary>
    Private Shared Sub Answer(Of T As Form)(trigger As Action, ParamArray answers As Action(Of T)())
        ' The queue keeps the answers in order, and each tick that finds a visible T dialog uses
        ' exactly one of them. A dialog that comes back, such as the export dialog after a refused
        ' empty path, therefore gets the next answer.
        Dim pending As New Queue(Of Action(Of T))(answers)
        ' The timer ticks on the UI thread. While trigger is blocked inside a modal ShowDialog,
        ' that dialog's message loop keeps dispatching the ticks, so the answers can run during
        ' the call.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Only a visible instance counts, so a hidden form still listed
                                   ' in OpenForms is not answered.
                                   Dim open As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   ' Checking Count first keeps Dequeue from throwing on an empty
                                   ' queue. That can happen when a dialog is still visible on a
                                   ' tick after its last answer was used.
                                   If open IsNot Nothing AndAlso pending.Count > 0 Then pending.Dequeue()(open)
                               End Sub
        timer.Start()
        ' Because the dialog is modal, this returns only after the whole dialog exchange,
        ' including any reshowings, has finished.
        trigger()
        ' The timer is stopped before the assertion so that no leftover answer can fire against a
        ' later dialog.
        timer.Stop()
        ' Every answer must have been used. If the dialog showed fewer times than answers were
        ' given, the test fails here.
        Assert.Empty(pending)
    End Sub

    <Fact>
    Public Sub ExportWritesEachFormatAsTheListShowsIt()
        ' Both files go in the same data folder. That folder is the search root and also the exact
        ' text expected in the Folder column.
        Dim data As String = Path.GetDirectoryName(_support.MakeFile("data/a.txt", "hello"))
        ' The comma and ampersand in this name exercise CSV quoting and HTML escaping. At 2048
        ' bytes the size shows as 2048/1024 = "2.00 KB".
        _support.MakeFile("data/b,c&d.txt", New String("x"c, 2048))
        Dim form As New MainForm()
        form.Show()
        TestSupport.Search(form, "*.txt", data)
        Dim out As String = Path.Combine(_support.Root, "out")
        ' fill builds one answer for the export dialog. It checks a format radio, sets the header,
        ' hidden-column and selection options, puts out plus the suffix in the path box (or clears
        ' the box when file is empty), and presses the dialog's accept button.
        Dim fill = Function(radio As Func(Of ExportForm, RadioButton), file As String, headers As Boolean, hidden As Boolean, selected As Boolean) _
            New Action(Of ExportForm)(Sub(f)
                                          radio(f).Checked = True
                                          f._includeHeadersCheck.Checked = headers
                                          f._includeHiddenCheck.Checked = hidden
                                          f._selectedResultsRadio.Checked = selected
                                          f._pathTextBox.Text = If(file = "", "", out & file)
                                          f.AcceptButton.PerformClick()
                                      End Sub)

        ' CSV, headers, no hidden column; an empty path is refused and the dialog comes back.
        Answer(Of ExportForm)(Sub() form.exportResultsMenuItem.PerformClick(),
                              fill(Function(f) f._csvRadio, "", True, False, False),
                              fill(Function(f) f._csvRadio, ".csv", True, False, False))
        ' The refusal comes as a message box, which TestSupport closes and records in Messages.
        Assert.Contains(_support.Messages, Function(m) m.Contains("Choose the file to export to"))
        ' One header line plus one line per result gives 3 lines.
        Dim csv As String() = File.ReadAllLines(out & ".csv")
        Assert.Equal(3, csv.Length)
        Assert.Equal("Name,Folder,Ext,Size,Modified,Created,MD5", csv(0))
        ' The test does not rely on row order. An ordinal sort places the quoted name first,
        ' because '"' sorts before 'a'.
        Dim body As String() = csv.Skip(1).OrderBy(Function(l) l, StringComparer.Ordinal).ToArray()
        ' Only the name with a comma is quoted; the folder and extension are written as they are.
        Assert.StartsWith("""b,c&d.txt""," & data & ",.txt,2.00 KB,", body(0))
        ' "hello" is 5 bytes, which is shown in bytes rather than KB.
        Assert.StartsWith("a.txt," & data & ",.txt,5 bytes,", body(1))

        ' TSV, no headers, hidden Accessed column included.
        Answer(Of ExportForm)(Sub() form.exportResultsMenuItem.PerformClick(), fill(Function(f) f._tsvRadio, ".tsv", False, True, False))
        ' With headers off, only the two data rows are written.
        Dim tsv As String() = File.ReadAllLines(out & ".tsv")
        Assert.Equal(2, tsv.Length)
        ' The seven visible columns plus the hidden Accessed column give 8 tab-separated fields.
        ' The comma name is not quoted in TSV, so the line starts with the raw name.
        Assert.Equal(8, tsv.Single(Function(l) l.StartsWith("b,c&d.txt" & ControlChars.Tab & data & ControlChars.Tab)).Split(ControlChars.Tab).Length)

        ' HTML, the selection only.
        Dim big As Object = Enumerable.Range(0, 2).Select(Function(i) form.olvSearchResults.GetModelObject(i)).Single(Function(r) r.Size = 2048)
        form.olvSearchResults.SelectObjects({big})
        ' This uses exportMenuItem together with the selected-results option, so only the one
        ' selected row should be written.
        Answer(Of ExportForm)(Sub() form.exportMenuItem.PerformClick(), fill(Function(f) f._htmlRadio, ".html", True, False, True))
        Dim html As String = File.ReadAllText(out & ".html")
        Assert.Contains("<th>Name</th><th>Folder</th>", html)
        ' The ampersand in the name is written as the &amp; entity.
        Assert.Contains("<td>b,c&amp;d.txt</td>", html)
        Assert.Contains("<td>2.00 KB</td>", html)
        Assert.DoesNotContain("a.txt", html)

        ' XML, all results, as saved results are.
        Answer(Of ExportForm)(Sub() form.exportResultsMenuItem.PerformClick(), fill(Function(f) f._xmlRadio, ".xml", True, False, False))
        Using stream As FileStream = File.OpenRead(out & ".xml")
            ' The XML export is a serialized List(Of ResultInfo), the same shape as saved results,
            ' so XmlSerializer reads it straight back.
            Dim rows = CType(New XmlSerializer(GetType(List(Of CSearcher.ResultInfo))).Deserialize(stream), List(Of CSearcher.ResultInfo))
            ' Name:size pairs are sorted, so the check does not depend on row order.
            Assert.Equal({"a.txt:5", "b,c&d.txt:2048"}, rows.Select(Function(r) r.Name & ":" & r.Size).OrderBy(Function(s) s).ToArray())
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub SavedResultsLoadBackIntoTheList()
        ' A third file in a subfolder makes the search recurse, so the saved list holds more than
        ' one folder.
        Dim data As String = Path.GetDirectoryName(_support.MakeFile("data/one.log", "1"))
        _support.MakeFile("data/two.log", "22")
        _support.MakeFile("data/sub/three.log", "333")
        Dim form As New MainForm()
        form.Show()
        TestSupport.Search(form, "*.log", data)
        ' This snapshot of every column's text, sorted, is compared again after reloading.
        Dim rowsBefore As List(Of String) = RowTexts(form)
        Assert.Equal(3, rowsBefore.Count)
        Dim saved As String = Path.Combine(_support.Root, "saved.xml")
        ' The complete three-row result set is saved before the list is narrowed.
        form.SaveResults(saved)

        ' The narrower search leaves one row, so the load below has to bring back the other two.
        TestSupport.Search(form, "one.log", data)
        Assert.Equal({"one.log"}, TestSupport.ShownNames(form))
        form.LoadResults(saved)
        Assert.Equal(rowsBefore, RowTexts(form))

        ' A file that is not saved results leaves the list as it was.
        form.LoadResults(_support.MakeFile("bad.xml", "<nope"))
        Assert.Contains(_support.Messages, Function(m) m.Contains("Error loading results"))
        Assert.Equal(rowsBefore, RowTexts(form))
        form.Close()
    End Sub

    ''' <summary>
    ''' Each row becomes one string of every column's text, hidden columns included because
    ''' AllColumns is used, joined with "|". The sort makes two lists comparable whatever their row
    ''' order.
    ''' </summary>
    Private Shared Function RowTexts(form As MainForm) As List(Of String)
        Dim rows As New List(Of String)
        For i As Integer = 0 To form.olvSearchResults.Items.Count - 1
            Dim model As Object = form.olvSearchResults.GetModelObject(i)
            rows.Add(String.Join("|", form.olvSearchResults.AllColumns.Select(Function(c) c.GetStringValue(model))))
        Next
        rows.Sort()
        Return rows
    End Function

    <Fact>
    Public Sub ChartAggregatorGivesTheLargestItemsLargestFirst()
        ' With capacity 3, only the three largest items are kept.
        Dim aggregator As New ResultAggregator(3)
        ' Worked case: from 5, 40, -1, 7, 300 and 12, the three largest are 300, 40 and 12,
        ' returned in that order.
        For Each size As Long In {5, 40, -1, 7, 300, 12}
            aggregator.Add(New CSearcher.ResultInfo() With {.Name = "f" & size, .Folder = "/x", .Size = size})
        Next
        Dim largest As List(Of CSearcher.ResultInfo) = aggregator.Largest()
        Assert.Equal({"f300", "f40", "f12"}, largest.Select(Function(r) r.Name).ToArray())
        ' The chart's click handler reverses the list it gets; the next call is not affected.
        largest.Reverse()
        Assert.Equal("f300", aggregator.Largest()(0).Name)
    End Sub

    <Fact>
    Public Sub ChartsTopBarIsTheLargestItemAndAClickOnItShowsItsPath()
        ' The sizes are 7000, 9000 and 8000, so the largest is results(1).
        Dim results As List(Of CSearcher.ResultInfo) = {7000, 9000, 8000}.Select(Function(s) New CSearcher.ResultInfo() With {.Name = "f" & s & ".log", .Folder = "/x", .Ext = ".log", .Size = s}).ToList()
        Dim form As New ResultsChartsForm() With {.Results = results}
        form.Show()
        ' Down the middle of the chart, the first bar met is the top one.
        Dim chart As Object = form.Controls.Find("chart1", True)(0)
        Dim x As Integer = chart.Width \ 2
        ' This scans downward from the top at the horizontal middle and stops at the first pixel
        ' whose hit test reports a data point. Since bars run largest first, that point is on the
        ' top bar.
        Dim y As Integer = Enumerable.Range(0, chart.Height).First(Function(i) chart.HitTest(x, i).PointIndex >= 0)
        Dim shown As String = Nothing
        ' The answer reads the path text from the FileInfoForm the click opens, then closes that
        ' form.
        _support.OnDialog = Sub(f)
                                shown = CType(f, FileInfoForm)._pathTextBox.Text
                                f.Close()
                            End Sub
        ' OnMouseDown is protected, so it is invoked through reflection to deliver a left click at
        ' (x, y) to the chart.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chart, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        ' The top bar belongs to the 9000-byte item, results(1).
        Assert.Equal(results(1).Path, shown)
        form.Close()

        ' A folder (size -1) and an empty file: no size to chart, and nothing added to the total.
        form = New ResultsChartsForm() With {.Results = {-1L, 0L}.Select(Function(s) New CSearcher.ResultInfo() With {.Name = "e" & s, .Folder = "/x", .Ext = "", .Size = s}).ToList()}
        form.Show()
        ' Neither item adds anything to the total, so it stays at 0 bytes.
        Assert.Equal("Total Size: 0 bytes", form.Controls.Find("label_TotalSize", True)(0).Text)
        form.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _support.Dispose()
    End Sub
End Class
