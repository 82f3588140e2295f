' Stand-in for the chart library's Chart control, written from the program's calls: it paints
' the first series as plain horizontal bars, first point at the bottom, each with its X label
' and its value, scaled to the largest value.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As New NamedCollection(Of ChartArea)(Me)
        Public ReadOnly Property Legends As New NamedCollection(Of Legend)(Me)
        Public ReadOnly Property Series As New NamedCollection(Of Series)(Me)

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private ReadOnly Property LabelFont As Font
            Get
                Return If(ChartAreas.Count > 0, ChartAreas(0).AxisX.LabelStyle.Font, Font)
            End Get
        End Property

        ''' <summary>
        ''' The bar of each point of the first series, the first point at the bottom; painting
        ''' and HitTest share it.
        ''' </summary>
        Private Function Bars() As List(Of Rectangle)
            Dim list As New List(Of Rectangle)
            If Series.Count = 0 OrElse Series(0).Points.Count = 0 Then Return list
            Dim points As DataPointCollection = Series(0).Points
            Dim top As Integer = 10 + Font.Height
            Dim left As Integer = 10 + points.Max(Function(p) TextRenderer.MeasureText(p.Key, LabelFont).Width) + 4
            Dim width As Integer = ClientSize.Width - left - 10 - points.Max(Function(p) TextRenderer.MeasureText(p.Value.ToString(), Font).Width) - 4
            Dim slot As Double = (ClientSize.Height - top - 10) / points.Count
            Dim max As Double = points.Max(Function(p) p.Value)
            For i As Integer = 0 To points.Count - 1
                Dim length As Integer = If(max > 0, CInt(Math.Max(0, points(i).Value) / max * Math.Max(0, width)), 0)
                list.Add(New Rectangle(left, CInt(top + (points.Count - 1 - i + 0.2) * slot), length, CInt(slot * 0.6)))
            Next
            Return list
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Series.Count = 0 Then Return
            ' The series name is what tells the unit of the values.
            TextRenderer.DrawText(e.Graphics, Series(0).Name.Trim(), Font, New Point(10, 5), ForeColor)
            Dim bars As List(Of Rectangle) = Me.Bars()
            For i As Integer = 0 To bars.Count - 1
                Dim bar As Rectangle = bars(i), point As KeyValuePair(Of String, Double) = Series(0).Points(i)
                e.Graphics.FillRectangle(Brushes.SteelBlue, bar)
                TextRenderer.DrawText(e.Graphics, point.Key, LabelFont, New Rectangle(0, bar.Y, bar.Left - 4, bar.Height), ForeColor,
                                      TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
                If Series(0).IsValueShownAsLabel Then
                    TextRenderer.DrawText(e.Graphics, point.Value.ToString(), Font, New Rectangle(bar.Right + 4, bar.Y, ClientSize.Width, bar.Height), ForeColor,
                                          TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
                End If
            Next
        End Sub

        ''' <summary>
        ''' PointIndex is the index of the bar at (x, y), or -1 where there is none.
        ''' </summary>
        Public Function HitTest(x As Integer, y As Integer) As HitTestResult
            Return New HitTestResult With {.PointIndex = Bars().FindIndex(Function(bar) bar.Contains(x, y))}
        End Function
    End Class

    Public Class HitTestResult
        Public PointIndex As Integer
    End Class

End Namespace
