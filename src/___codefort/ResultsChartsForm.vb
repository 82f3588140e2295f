' Draws three bar charts and a summary for a list of search results: the largest items, total size
' per extension and entry count per extension. The form's load handler fills all three charts and
' then the summary. Each track bar scroll redraws only its own chart, capped at the bar's value.
' Size totals, folder and long-path counts come from ShowLargestItems and are read by ShowSummary.
' Clicking a bar in the largest-items chart opens a details dialog for that item.
Imports System.Windows.Forms.DataVisualization.Charting
Imports CSearcher

Namespace ___codefort
    Public NotInheritable Class ResultsChartsForm

        ''' <summary>
        ''' Must be assigned and non-empty before the form loads, because Load reads its Count and
        ''' every chart method indexes into it.
        ''' </summary>
        Public Results As List(Of ResultInfo)
        Dim _aggregator As ResultAggregator
        ''' <summary>
        ''' Both extension charts reuse this dictionary and clear it first, so it only ever holds
        ''' the totals of the chart drawn last.
        ''' </summary>
        Dim _extensionTotals As New Dictionary(Of String, Long)
        ''' <summary>
        ''' ShowLargestItems and ShowExtensionsBySize share these fields. If a call's maximum is 1
        ''' TiB or more, no unit branch runs and the unit set by the previous call stays.
        ''' </summary>
        Dim _unitName As String = "TB", _unitSize As Long = 1099511627776
        ''' <summary>
        ''' ShowLargestItems adds to these totals as it walks Results, and ShowSummary only reads
        ''' them.
        ''' </summary>
        Dim _totalSize As Long, _folderCount As Long, _longPathCount As Long
        Sub New()
            InitializeComponent()
        End Sub
        ''' <summary>
        ''' ShowLargestItems has to run before ShowSummary, since it is the one that fills the size
        ''' total and the folder and long-path counts.
        ''' </summary>
        Private Sub ResultsChartsForm_Load(sender As Object, e As System.EventArgs)
            Me.Icon = CSearcher.Properties.Resources.MainIcon

            ' An empty list would make Largest()(0) in ShowLargestItems throw, so the form closes
            ' before any chart is built.
            If Results.Count = 0 Then Me.Close() : Exit Sub

            ShowLargestItems(trackBar1.Value)
            ShowExtensionsBySize(trackBar2.Value)
            ShowExtensionsByQuantity(trackBar3.Value)
            textBox_showingTopFiles.Text = "Showing " & trackBar1.Value & " items"
            textBox1.Text = "Showing " & trackBar2.Value & " items"
            textBox2.Text = "Showing " & trackBar3.Value & " items"

            ShowSummary()
        End Sub

        ''' <summary>
        ''' Sums sizes per lower-cased extension, converts each sum to one unit picked from the
        ''' largest sum, and binds the top itemCount rows to chart2.
        ''' </summary>
        Private Sub ShowExtensionsBySize(itemCount As Integer)
            _extensionTotals.Clear()

            Dim largestExt As String
            Dim fi As ResultInfo
            For I As Integer = 0 To Results.Count - 1
                fi = Results(I)

                ' Entries with a size of 0 or less add no bar. If every entry is like that, the
                ' dictionary stays empty and the chart has no bars.
                If fi.Size > 0 Then
                    ' Lower-casing merges ".TXT" and ".txt" into a single bar.
                    Dim dictExt As String = fi.Ext.ToLower
                    If _extensionTotals.ContainsKey(dictExt) = False Then
                        _extensionTotals.Add(dictExt, fi.Size)
                    Else
                        _extensionTotals(dictExt) += fi.Size
                    End If
                End If
            Next
            ' The empty extension is re-keyed after summing, so files without an extension still
            ' get a readable axis label.
            If _extensionTotals.ContainsKey("") Then
                Dim val As Long = _extensionTotals(""), k1 As String = ""
                _extensionTotals.Remove(k1) : _extensionTotals.Add("<no extension>", val)
            End If
            ' DefaultIfEmpty gives 0 for an empty dictionary, so Max does not throw and the unit
            ' falls through to B.
            Dim max As Long = _extensionTotals.Values.DefaultIfEmpty().Max
            largestExt = _extensionTotals.Aggregate(New KeyValuePair(Of String, Long)("", 0), Function(l, r) If(l.Value > r.Value, l, r)).Key

            ' The checks run from largest to smallest unit and each later one overrides the
            ' earlier. For a maximum of 5,000,000, the GB check sets GB, the MB check sets MB, and
            ' the KB check fails, so the unit stays MB.
            If max < 1099511627776 Then
                _unitName = "GB" : _unitSize = 1073741824
            End If
            If max < 1073741824 Then
                _unitName = "MB" : _unitSize = 1048576
            End If
            If max < 1048576 Then
                _unitName = "KB" : _unitSize = 1024
            End If
            If max < 1024 Then
                _unitName = "B" : _unitSize = 1
            End If

            Dim dSize As Double = Math.Round(10 * Convert.ToDouble(max)) / 10
            Dim increment As Double = dSize / 5

            Dim dt1 As New DataTable
            Dim dc1 As DataColumn
            Dim dr1 As DataRow

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.String")
            dc1.ColumnName = "Type"

            dt1.Columns.Add(dc1)

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.Double")
            dc1.ColumnName = "Size"

            dt1.Columns.Add(dc1)

            ' Rows are added largest first. The loop stops once itemCount reaches zero, and if
            ' itemCount starts at 0 it goes negative, never hits zero, and every extension is
            ' added.
            For Each kvp As KeyValuePair(Of String, Long) In _extensionTotals.OrderByDescending(Function(x) x.Value)
                dr1 = dt1.NewRow
                ' A key of 50 or more characters is cut to its first 50 characters plus "...". A
                ' 60-character key becomes 53 characters.
                If kvp.Key.Length < 50 Then
                    dr1("Type") = kvp.Key
                Else
                    dr1("Type") = kvp.Key.Substring(0, 50) + "..."
                End If
                ' Each value is the sum divided by the unit size, rounded to two places. With MB,
                ' 5,000,000 becomes 4.77.
                dr1("Size") = Math.Round(Convert.ToDouble(kvp.Value) / Convert.ToDouble(_unitSize), 2)
                dt1.Rows.Add(dr1)

                itemCount -= 1
                If itemCount = 0 Then Exit For
            Next

            ' A bar chart plots its first point at the bottom, so reversing the rows puts the
            ' largest bar on top.
            dt1 = ReverseRows(dt1)

            chart2.Series.Clear()
            Dim Series1 = New Series
            Series1.Name = dt1.TableName + " Size in " + _unitName
            Series1.ChartType = SeriesChartType.Bar
            ' Only Type and Size are bound: Type gives the axis label and Size gives the bar
            ' length.
            Series1.Points.DataBind(dt1.AsEnumerable, "Type", "Size", "")
            Series1.IsValueShownAsLabel = True
            Series1.ToolTip = "#VALY"

            chart2.Series.Add(Series1)
            chart2.ChartAreas("ChartArea1").AxisX.MajorGrid.LineColor = Color.LightGray
            chart2.ChartAreas("ChartArea1").AxisY.MajorGrid.LineColor = Color.LightGray

            chart2.ChartAreas(0).AxisY.LabelStyle.Format = "{} " + _unitName
            chart2.ChartAreas(0).AxisX.LabelStyle.Font = New Font(chart2.ChartAreas(0).AxisX.LabelStyle.Font.Name, 7,
                                                                chart2.ChartAreas(0).AxisX.LabelStyle.Font.Style,
                                                                chart2.ChartAreas(0).AxisX.LabelStyle.Font.Unit)
            chart2.ChartAreas("ChartArea1").AxisX.Interval = 1

            chart2.Legends(0).BackColor = SystemColors.Control
            chart2.ChartAreas(0).AxisY.LabelStyle.IsEndLabelVisible = False
            chart2.ChartAreas(0).AxisX.LabelStyle.IsEndLabelVisible = False

        End Sub
        ''' <summary>
        ''' Counts entries per lower-cased extension and charts the top itemCount in chart3, as raw
        ''' counts with no unit scaling.
        ''' </summary>
        Private Sub ShowExtensionsByQuantity(itemCount As Integer)
            _extensionTotals.Clear()

            Dim fi As ResultInfo
            For i As Integer = 0 To Results.Count - 1
                fi = Results(i)

                ' Every entry is counted whatever its size, so folders count as well, unlike in
                ' the by-size chart.
                Dim dictExt As String = fi.Ext.ToLower
                If _extensionTotals.ContainsKey(dictExt) = False Then
                    _extensionTotals.Add(dictExt, 1)
                Else
                    _extensionTotals(dictExt) += 1
                End If

            Next
            If _extensionTotals.ContainsKey("") Then
                Dim val As Long = _extensionTotals(""), k1 As String = ""
                _extensionTotals.Remove(k1) : _extensionTotals.Add("<no extension>", val)
            End If
            ' No DefaultIfEmpty is used here. Results is non-empty when this runs, so the
            ' dictionary holds at least one key.
            Dim max As Long = _extensionTotals.Values.Max

            Dim dSize As Double = Math.Round(10 * Convert.ToDouble(max)) / 10
            Dim increment As Double = dSize / 5

            Dim dt1 As New DataTable
            Dim dc1 As DataColumn
            Dim dr1 As DataRow

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.String")
            dc1.ColumnName = "Type"

            dt1.Columns.Add(dc1)

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.Double")
            dc1.ColumnName = "Size"

            dt1.Columns.Add(dc1)

            For Each kvp As KeyValuePair(Of String, Long) In _extensionTotals.OrderByDescending(Function(x) x.Value)
                dr1 = dt1.NewRow
                If kvp.Key.Length < 50 Then
                    dr1("Type") = kvp.Key
                Else
                    dr1("Type") = kvp.Key.Substring(0, 50) + "..."
                End If
                ' The Size column holds the count here, kept as a plain number.
                dr1("Size") = Convert.ToDouble(kvp.Value)
                dt1.Rows.Add(dr1)

                itemCount -= 1
                If itemCount = 0 Then Exit For
            Next

            dt1 = ReverseRows(dt1)

            chart3.Series.Clear()
            Dim Series1 = New Series
            Series1.Name = dt1.TableName + " File count"
            Series1.ChartType = SeriesChartType.Bar
            Series1.Points.DataBind(dt1.AsEnumerable, "Type", "Size", "")
            Series1.IsValueShownAsLabel = True
            Series1.ToolTip = "#VALY"

            chart3.Series.Add(Series1)
            chart3.ChartAreas("ChartArea1").AxisX.MajorGrid.LineColor = Color.LightGray
            chart3.ChartAreas("ChartArea1").AxisY.MajorGrid.LineColor = Color.LightGray
            chart3.ChartAreas(0).AxisY.LabelStyle.Format = "{} "
            chart3.ChartAreas(0).AxisX.LabelStyle.Font = New Font(chart3.ChartAreas(0).AxisX.LabelStyle.Font.Name, 7,
                                                                chart3.ChartAreas(0).AxisX.LabelStyle.Font.Style,
                                                                chart3.ChartAreas(0).AxisX.LabelStyle.Font.Unit)
            chart3.ChartAreas("ChartArea1").AxisX.Interval = 1

            chart3.Legends(0).BackColor = SystemColors.Control
            chart3.ChartAreas(0).AxisY.LabelStyle.IsEndLabelVisible = False
            chart3.ChartAreas(0).AxisX.LabelStyle.IsEndLabelVisible = False

        End Sub
        ''' <summary>
        ''' Reads the totals that ShowLargestItems has built up.
        ''' </summary>
        Private Sub ShowSummary()

            ' The file count is whatever is left after removing the folders from all entries.
            label1_Files.Text = "Files: " + (Results.Count - _folderCount).ToString
            label_Folders.Text = "Folders: " + _folderCount.ToString
            label_LongPaths.Text = "Long path names: " + _longPathCount.ToString
            label_TotalSize.Text = "Total Size: " + AppPathsRegistry.SizeFormatter.SizeToText(_totalSize)

        End Sub
        ''' <summary>
        ''' Rebuilds the aggregator with the new limit, collects totals from every entry, and charts
        ''' the largest items in chart1.
        ''' </summary>
        Private Sub ShowLargestItems(itemCount As Integer)

            ' A new aggregator is made on each call, so Largest always honours the current track
            ' bar value.
            _aggregator = New ResultAggregator(itemCount)

            'Total size sum:
            For i As Integer = 0 To Results.Count - 1
                _aggregator.Add(Results(i))

                ' Folders hold -1 as their size, which adds nothing to the total.
                _totalSize += Math.Max(Results(i).Size, 0)
                If Results(i).isfile = False Then _folderCount += 1
                ' 260 is the classic Windows MAX_PATH length, and paths of that length or longer
                ' are counted.
                If Results(i).Path.Length >= 260 Then _longPathCount += 1
            Next

            ' The top item sets the unit. This needs a limit of at least 1, because Largest
            ' returns an empty list otherwise and index 0 throws.
            Dim fi = _aggregator.Largest()(0)
            If fi.Size < 1099511627776 Then
                _unitName = "GB" : _unitSize = 1073741824
            End If
            If fi.Size < 1073741824 Then
                _unitName = "MB" : _unitSize = 1048576
            End If
            If fi.Size < 1048576 Then
                _unitName = "KB" : _unitSize = 1024
            End If
            If fi.Size < 1024 Then
                _unitName = "B" : _unitSize = 1
            End If

            Dim dSize As Double = Math.Round(10 * Convert.ToDouble(fi.Size)) / 10
            Dim increment As Double = dSize / 5

            Dim dt1 As New DataTable
            Dim dc1 As DataColumn
            Dim dr1 As DataRow

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.String")
            dc1.ColumnName = "Name"

            dt1.Columns.Add(dc1)

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.Double")
            dc1.ColumnName = "Size"

            dt1.Columns.Add(dc1)

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.Int32")
            dc1.ColumnName = "Files"

            dt1.Columns.Add(dc1)

            dc1 = New DataColumn
            dc1.DataType = System.Type.GetType("System.String")
            dc1.ColumnName = "FullName"

            dt1.Columns.Add(dc1)

            ' These rows come in the same largest-first order that chart1_MouseDown rebuilds to
            ' map a clicked point back to its item.
            For Each fiX As ResultInfo In _aggregator.Largest()
                dr1 = dt1.NewRow

                If fiX.Name.Length < 50 Then
                    dr1("Name") = fiX.Name
                Else
                    dr1("Name") = fiX.Name.Substring(0, 50) + "..."
                End If
                dr1("Size") = Math.Round(Convert.ToDouble(fiX.Size) / Convert.ToDouble(_unitSize), 2)
                ' Only Name and Size are bound to the series, so Files and FullName stay in the
                ' table without being drawn.
                dr1("Files") = "-1"
                dr1("FullName") = fiX.Path
                dt1.Rows.Add(dr1)
            Next
            dt1 = ReverseRows(dt1)

            chart1.Series.Clear()
            Dim Series3 = New Series
            'Results folders size
            Series3.Name = dt1.TableName + " Size in " + _unitName
            Series3.ChartType = SeriesChartType.Bar
            Series3.Points.DataBind(dt1.AsEnumerable, "Name", "Size", "")
            Series3.IsValueShownAsLabel = True
            Series3.ToolTip = "#VALY"

            chart1.Series.Add(Series3)
            chart1.ChartAreas("ChartArea1").AxisX.MajorGrid.LineColor = Color.LightGray
            chart1.ChartAreas("ChartArea1").AxisY.MajorGrid.LineColor = Color.LightGray
            chart1.ChartAreas(0).AxisY.LabelStyle.Format = "{} " + _unitName
            chart1.ChartAreas(0).AxisX.LabelStyle.Font = New Font(chart1.ChartAreas(0).AxisX.LabelStyle.Font.Name, 7,
                                                                chart1.ChartAreas(0).AxisX.LabelStyle.Font.Style,
                                                                chart1.ChartAreas(0).AxisX.LabelStyle.Font.Unit)
            chart1.ChartAreas("ChartArea1").AxisX.Interval = 1

            chart1.Legends(0).BackColor = SystemColors.Control
            chart1.ChartAreas(0).AxisY.LabelStyle.IsEndLabelVisible = False
            chart1.ChartAreas(0).AxisX.LabelStyle.IsEndLabelVisible = False

        End Sub

        ''' <summary>
        ''' Clone copies the schema but no rows, and ImportRow then appends the rows from last to
        ''' first.
        ''' </summary>
        Public Function ReverseRows(dt As DataTable) As DataTable

            Dim dt1 As DataTable = dt.Clone()

            For rowIndex As Integer = dt.Rows.Count - 1 To 0 Step -1
                dt1.ImportRow(dt.Rows(rowIndex))
            Next
            ReverseRows = dt1

        End Function
        ''' <summary>
        ''' Maps a clicked bar back to its item and shows that item's path in a modal FileInfoForm.
        ''' </summary>
        Private Sub chart1_MouseDown(sender As Object, e As MouseEventArgs)
            Try
                Dim result As HitTestResult = chart1.HitTest(e.X, e.Y)
                ' When the click hits no data point, PointIndex is -1 and the index into ll
                ' throws, which sends control into the Catch.
                Dim pointIndex As Integer = result.PointIndex
                Dim ll As List(Of ResultInfo) = _aggregator.Largest()
                ' The chart rows were reversed, so the list is reversed too, so that point indexes
                ' match list positions.
                ll.Reverse()

                Dim f As New FileInfoForm
                f._pathTextBox.Text = ll(pointIndex).Path
                f.StartPosition = FormStartPosition.CenterParent
                f.TopMost = True
                f.ShowDialog()
                f.Dispose()

            Catch
                ' The Catch repeats the same hit test and lookup. If that fails again, the inner
                ' Catch swallows it and no dialog opens.
                Dim result2 As HitTestResult = chart1.HitTest(e.X, e.Y)
                Dim j As Integer = result2.PointIndex
                Dim ll As List(Of ResultInfo) = _aggregator.Largest()
                ll.Reverse()
                Try
                    Dim f2 As New FileInfoForm
                    f2._pathTextBox.Text = ll(j).Path
                    f2.StartPosition = FormStartPosition.CenterParent
                    f2.TopMost = True
                    f2.ShowDialog()
                    f2.Dispose()
                Catch : End Try

            End Try

        End Sub

        ''' <summary>
        ''' The label and the chart are both refreshed on every scroll step using the bar's current
        ''' value.
        ''' </summary>
        Private Sub trackBar1_Scroll(sender As Object, e As System.EventArgs)
            textBox_showingTopFiles.Text = "Showing " & trackBar1.Value & " items"
            ShowLargestItems(trackBar1.Value)

        End Sub

        Private Sub trackBar2_Scroll(sender As Object, e As System.EventArgs)
            textBox1.Text = "Showing " & trackBar2.Value & " items"
            ShowExtensionsBySize(trackBar2.Value)
        End Sub

        Private Sub trackBar3_Scroll(sender As Object, e As System.EventArgs)
            textBox2.Text = "Showing " & trackBar3.Value & " items"
            ShowExtensionsByQuantity(trackBar3.Value)

        End Sub

    End Class

    ''' <summary>
    ''' Collects results and gives the largest of them.
    ''' </summary>
    Public NotInheritable Class ResultAggregator
        ''' <summary>
        ''' The limit given to Largest. A value of zero or less makes Largest return an empty list.
        ''' </summary>
        Private ReadOnly _count As Integer
        ''' <summary>
        ''' Every added item is kept, and only Largest applies the limit.
        ''' </summary>
        Private ReadOnly _items As New List(Of ResultInfo)

        Public Sub New(ByVal count As Integer)
            _count = count
        End Sub

        Public Sub Add(ByVal item As ResultInfo)
            _items.Add(item)
        End Sub

        ''' <summary>
        ''' A new list of at most count items, largest first.
        ''' </summary>
        Public Function Largest() As List(Of ResultInfo)
            ' The sort runs again on every call. OrderByDescending is stable, so items of equal
            ' size keep the order they were added in.
            Return _items.OrderByDescending(Function(r) r.Size).Take(_count).ToList()
        End Function
    End Class
End Namespace
