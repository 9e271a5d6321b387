' Stand-in for Excel's object model, for running the program without Excel.
' Charts (chart sheets and embedded charts), shapes and what hangs on them.
Imports ExcelStandIn

Namespace Microsoft.Office.Interop.Excel

    Public Class _Chart
        Inherits Node

        Private _Axes As New Axes
        Private _SeriesCollection As New SeriesCollection

        Public Property ChartArea As New ChartArea
        Public Property ChartColor As Object
        Public Property ChartStyle As Object
        Public Property ChartTitle As New ChartTitle
        Public Property ChartType As XlChartType
        Public Property HasLegend As Boolean
        Public Property HasTitle As Boolean
        Public Property Legend As New Legend
        Public Property Name As String
        Public Property PlotArea As New PlotArea
        Public Property PlotBy As Object
        Public Property Shapes As New Shapes

        ''' <summary>Axes() the collection; Axes(type[, group]) one axis, made when first asked for.</summary>
        Public Function Axes(Optional Type As Object = Nothing, Optional AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Object
            If Type Is Nothing Then Return _Axes
            ' Any type and group gives an axis here; Excel fails when the chart type has no such
            ' axis, as with the value axis of a pie chart.
            Return _Axes.Item(Type, AxisGroup)
        End Function

        Public Property HasAxis(Optional Index1 As Object = Nothing, Optional Index2 As Object = Nothing) As Object
            Get
                Return MapGet("HasAxis|" & CInt(Index1) & "|" & CInt(If(Index2, 1)))
            End Get
            Set(value As Object)
                Map("HasAxis|" & CInt(Index1) & "|" & CInt(If(Index2, 1))) = value
            End Set
        End Property

        Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
            If Index Is Nothing Then Return _SeriesCollection
            Return _SeriesCollection(Index)
        End Function
    End Class

    ''' <summary>A chart sheet, or the chart of a ChartObject. Not a Worksheet.</summary>
    Public Class Chart
        Inherits _Chart
    End Class

    Public Class ChartObjects
        Inherits NodeList(Of ChartObject)
    End Class

    Public Class ChartObject
        Inherits Node
        Public Property Chart As New Chart
        Public Property Placement As Object
        Public Property Width As Double
    End Class

    Public Class ChartTitle
        Inherits Node
        Public Property Formula As String
        Public Property IncludeInLayout As Boolean
        Public Property Text As String
    End Class

    Public Class ChartArea
        Inherits Node
        Public Property Format As New ChartFormat
    End Class

    Public Class ChartFormat
        Inherits Node
        Public Property AutoShapeType As Microsoft.Office.Core.MsoAutoShapeType
        Public Property TextFrame2 As New TextFrame2
    End Class

    Public Class TextFrame2
        Inherits Node
        Public Property TextRange As New Microsoft.Office.Core.TextRange2
    End Class

    Public Class Legend
        Inherits Node
        Public Property IncludeInLayout As Boolean
        Public Property Position As XlLegendPosition
    End Class

    Public Class PlotArea
        Inherits Node
        Public Property Position As XlChartElementPosition
    End Class

    ''' <summary>Axes by type and group; Count is the axes asked for or set so far.</summary>
    Public Class Axes
        Inherits Node
        Implements IEnumerable

        Public ReadOnly Property Count As Integer
            Get
                Return Map.Count
            End Get
        End Property

        Public Function Item(Type As XlAxisType, Optional AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Axis
            Return MapNode(Of Axis)(CInt(Type) & "|" & CInt(AxisGroup))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Map.Values.GetEnumerator()
        End Function
    End Class

    Public Class Axis
        Inherits Node
        Public Property AxisTitle As New AxisTitle
        Public Property Crosses As XlAxisCrosses
        Public Property HasMajorGridlines As Boolean
        Public Property MajorUnit As Double
        Public Property MaximumScale As Double
        Public Property MinimumScale As Double
        Public Property ReversePlotOrder As Boolean
    End Class

    Public Class AxisTitle
        Inherits Node
        Private _Characters As New Characters
        Public Property Left As Double
        Public Property Orientation As Object
        Public Property Top As Double

        Public ReadOnly Property Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Characters
            Get
                ' Start and Length are ignored here, so every call returns the same object for the
                ' whole title; Excel returns just the characters in that span.
                Return _Characters
            End Get
        End Property
    End Class

    Public Class Characters
        Inherits Node
        Public Property Text As String
    End Class

    Public Class SeriesCollection
        Inherits NodeList(Of Series)
    End Class

    Public Class Series
        Inherits Node
        Private _DataLabels As New DataLabels
        Public Property Formula As String
        Public Property HasDataLabels As Boolean

        Public Function DataLabels(Optional Index As Object = Nothing) As Object
            ' Index is ignored here, so it always returns the whole collection; Excel returns a
            ' single label when an index is given.
            Return _DataLabels
        End Function
    End Class

    Public Class DataLabels
        Inherits Node
        Public Property Count As Integer
        Public Property Format As New ChartFormat
        Public Property NumberFormat As String
        Public Property Position As XlDataLabelPosition
        Public Property ShowCategoryName As Object
        Public Property ShowLegendKey As Object
        Public Property ShowPercentage As Object
        Public Property ShowSeriesName As Object
        Public Property ShowValue As Object
        Public Property Type As Object
    End Class

    Public Class Shapes
        Inherits NodeList(Of Shape)
    End Class

    Public Class Shape
        Inherits Node
        Private _Chart As Chart
        Public Property AutoShapeType As Microsoft.Office.Core.MsoAutoShapeType
        Public Property BottomRightCell As Range
        Public Property Fill As New FillFormat
        Public Property Height As Single
        Public Property Left As Single
        Public Property OLEFormat As New OLEFormat
        Public Property Rotation As Single
        Public Property ShapeStyle As Microsoft.Office.Core.MsoShapeStyleIndex
        Public Property TextFrame2 As New TextFrame2
        Public Property Title As String
        Public Property Top As Single
        Public Property TopLeftCell As Range
        Public Property Type As Microsoft.Office.Core.MsoShapeType
        Public Property Visible As Microsoft.Office.Core.MsoTriState = Microsoft.Office.Core.MsoTriState.msoTrue
        Public Property Width As Single

        ''' <summary>As set, or else the chart of the ChartObject in OLEFormat.Object.</summary>
        Public Property Chart As Chart
            Get
                If _Chart Is Nothing AndAlso TypeOf OLEFormat.Object Is ChartObject Then Return OLEFormat.Object.Chart
                Return _Chart
            End Get
            Set(value As Chart)
                _Chart = value
            End Set
        End Property
    End Class

    Public Class OLEFormat
        Inherits Node
        Public Property [Object] As Object
    End Class

    Public Class FillFormat
        Inherits Node
        Public Property ForeColor As New ColorFormat
        Public Property Pattern As Microsoft.Office.Core.MsoPatternType
        Public Property Type As Microsoft.Office.Core.MsoFillType
    End Class

    Public Class ColorFormat
        Inherits Node
        Public Property RGB As Integer
    End Class

End Namespace
