' Stand-in for the chart library's chart areas, axes, legends and series, written from the
' program's calls: they hold what the program sets; the Chart stand-in reads the series.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class NamedElement
        Public Name As String
    End Class

    ''' <summary>
    ''' Elements by number or by name; adding or clearing redraws the chart.
    ''' </summary>
    Public Class NamedCollection(Of T As NamedElement)
        Inherits List(Of T)
        Private ReadOnly _chart As Chart

        Public Sub New(chart As Chart)
            _chart = chart
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Return Find(Function(element) element.Name = name)
            End Get
        End Property

        Public Overloads Sub Add(element As T)
            MyBase.Add(element)
            _chart.Invalidate()
        End Sub

        Public Overloads Sub Clear()
            MyBase.Clear()
            _chart.Invalidate()
        End Sub
    End Class

    Public Class ChartArea
        Inherits NamedElement
        Public ReadOnly AxisX As New Axis, AxisY As New Axis
    End Class

    Public Class Axis
        Public ReadOnly MajorGrid As New Grid
        Public ReadOnly LabelStyle As New LabelStyle
        Public Interval As Double
    End Class

    Public Class Grid
        Public LineColor As Color
    End Class

    Public Class LabelStyle
        Public Format As String
        Public Font As Font = Control.DefaultFont
        Public IsEndLabelVisible As Boolean
    End Class

    Public Class Legend
        Inherits NamedElement
        Public BackColor As Color
    End Class

    Public Enum SeriesChartType
        Bar
    End Enum

    Public Class Series
        Inherits NamedElement
        Public ChartArea, Legend, ToolTip As String
        Public YValuesPerPoint As Integer
        Public ChartType As SeriesChartType
        Public IsValueShownAsLabel As Boolean
        Public ReadOnly Points As New DataPointCollection
    End Class

    ''' <summary>
    ''' Each point is its X label and its Y value.
    ''' </summary>
    Public Class DataPointCollection
        Inherits List(Of KeyValuePair(Of String, Double))

        ''' <summary>
        ''' One point per row (a DataRow or an object with those properties); the other fields
        ''' are not kept.
        ''' </summary>
        Public Sub DataBind(rows As IEnumerable, xField As String, yFields As String, otherFields As String)
            Clear()
            For Each row As Object In rows
                Add(New KeyValuePair(Of String, Double)(CStr(FieldOf(row, xField)), CDbl(FieldOf(row, yFields))))
            Next
        End Sub

        Private Shared Function FieldOf(row As Object, field As String) As Object
            If TypeOf row Is DataRow Then Return CType(row, DataRow)(field)
            Return CallByName(row, field, CallType.Get)
        End Function
    End Class

End Namespace
