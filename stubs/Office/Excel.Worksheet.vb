' Stand-in for Excel's object model, for running the program without Excel.
' Worksheets, their ranges (kept by address text) and what hangs on cells and sheets.
Imports ExcelStandIn

Namespace Microsoft.Office.Interop.Excel

    Public Class _Worksheet
        Inherits Node

        <Link> Friend Book As _Workbook
        Private _ChartObjects As New ChartObjects

        Public Property Name As String
        Public Property Type As XlSheetType = XlSheetType.xlWorksheet
        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Public Property HPageBreaks As New HPageBreaks
        Public Property ListObjects As New ListObjects
        Public Property Outline As New Outline
        Public Property PageSetup As New PageSetup
        Public Property Shapes As New Shapes
        Public Property Tab As New Tab

        Public ReadOnly Property Application As Application
            Get
                ' Gives Nothing when the sheet has no workbook link, while in Excel a sheet always
                ' returns its Application.
                Return Book?.App
            End Get
        End Property

        ''' <summary>The range at this address text; the same text gives the same range.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim addr As String = If(TypeOf Cell1 Is Range, DirectCast(Cell1, Range).Addr, CStr(Cell1))
                If Cell2 IsNot Nothing Then addr &= ":" & If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range).Addr, CStr(Cell2))
                ' State lives on one object per normalized address text. Overlapping ranges such
                ' as "A1:B2" and "A1" therefore keep separate formats and values here, while in
                ' Excel both read and write the same cells. A defined name stays as text and is
                ' not resolved to cells.
                Dim r As Range = MapNode(Of Range)(A1.Key(addr))
                r.Sheet = Me
                r.Addr = A1.Key(addr)
                Return r
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range With {.Sheet = Me, .Addr = "A:XFD", .Kind = 1}
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range With {.Sheet = Me, .Addr = "1:" & A1.MaxRow, .Kind = 2}
            End Get
        End Property

        Public Function ChartObjects(Optional Index As Object = Nothing) As Object
            If Index Is Nothing Then Return _ChartObjects
            Return _ChartObjects(Index)
        End Function

        ''' <summary>Makes this the active sheet of the workbook's windows.</summary>
        Public Sub Activate()
            ' Throws when the sheet has no workbook link. It also activates a hidden sheet, which
            ' Excel refuses with an error.
            For Each w As Window In Book.Windows
                w.Active = Book.Sheets.Items.IndexOf(Me) + 1
            Next
        End Sub
    End Class

    Public Class Worksheet
        Inherits _Worksheet
    End Class

    ''' <summary>
    ''' A range of a sheet, named by its address text. Count, Column, Address, Columns, Rows and
    ''' MergeArea follow from the address and the merged ranges of the sheet; the rest is as set.
    ''' </summary>
    Public Class Range
        Inherits Node
        Implements IEnumerable

        <Link> Friend Sheet As _Worksheet
        ''' <summary>0 a range, 1 the columns of it, 2 the rows of it (what Columns and Rows give).</summary>
        <Link> Friend Kind As Integer
        Friend Addr As String
        Private _Count As Object, _MergeCells As Object, _Style As Object, _Value As Object, _Formula As Object, _Text As Object

        Public Property Borders As New Borders
        Public Property ColumnWidth As Object
        Public Property Font As New Font
        Public Property FormatConditions As New FormatConditions
        Public Property Height As Object
        Public Property Hidden As Object
        Public Property HorizontalAlignment As Object
        Public Property Hyperlinks As New Hyperlinks
        Public Property IndentLevel As Object
        Public Property Interior As New Interior
        Public Property Left As Object
        Public Property ListObject As ListObject
        Public Property Locked As Object
        Public Property NumberFormat As Object
        Public Property NumberFormatLocal As Object
        Public Property OutlineLevel As Object
        ''' <summary>Excel gives xlPageBreakNone (-4142) where no break was set.</summary>
        Public Property PageBreak As Integer = -4142
        Public Property RowHeight As Object
        Public Property SparklineGroups As New SparklineGroups
        Public Property Top As Object
        Public Property VerticalAlignment As Object
        Public Property Width As Object
        Public Property WrapText As Object

        Private Function _Bounds(ByRef c1 As Integer, ByRef r1 As Integer, ByRef c2 As Integer, ByRef r2 As Integer) As Boolean
            Return A1.Bounds(Addr, c1, r1, c2, r2)
        End Function

        Private Function _At(address As String) As Range
            If Sheet Is Nothing Then Return New Range With {.Addr = address}
            Return Sheet.Range(address)
        End Function

        ''' <summary>
        ''' Range(i) is the i-th cell, row by row; Range(r, c) the cell at row r, column c of the
        ''' range. On Columns and Rows, a number or a text such as "F", "AA:AG" or "9:10" gives
        ''' those columns or rows.
        ''' </summary>
        Default Public ReadOnly Property _Default(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Dim c1, r1, c2, r2 As Integer
                ' An address the A1 parser does not know, such as a defined name, leaves all four
                ' bounds at 0. Indexes then count from column and row 0, not from the cells Excel
                ' would resolve.
                _Bounds(c1, r1, c2, r2)
                Select Case True
                    Case Kind = 1 AndAlso IsNumeric(RowIndex)
                        Dim c As String = A1.ColName(c1 + CInt(RowIndex) - 1)
                        Return _At(c & ":" & c)
                    Case Kind = 1
                        Dim s As String = CStr(RowIndex)
                        Return _At(If(s.Contains(":"), s, s & ":" & s))
                    Case Kind = 2
                        Dim s As String = If(IsNumeric(RowIndex), CStr(r1 + CInt(RowIndex) - 1), CStr(RowIndex))
                        Return _At(If(s.Contains(":"), s, s & ":" & s))
                    Case ColumnIndex IsNot Nothing
                        Return _At(A1.Text(c1 + CInt(ColumnIndex) - 1, r1 + CInt(RowIndex) - 1, c1 + CInt(ColumnIndex) - 1, r1 + CInt(RowIndex) - 1))
                    Case Else
                        Dim i As Integer = CInt(RowIndex) - 1, w As Integer = c2 - c1 + 1
                        Return _At(A1.Text(c1 + i Mod w, r1 + i \ w, c1 + i Mod w, r1 + i \ w))
                End Select
            End Get
        End Property

        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True, Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1, Optional External As Object = False, Optional RelativeTo As Object = Nothing) As String
            Get
                Dim c1, r1, c2, r2 As Integer
                ' Only A1 text comes back, with dollar signs as asked. ReferenceStyle, External
                ' and RelativeTo are ignored, where Excel would give R1C1 text or prefix the book
                ' and sheet. An address that does not parse comes back as stored.
                If Not _Bounds(c1, r1, c2, r2) Then Return Addr
                Return A1.Text(c1, r1, c2, r2, CBool(RowAbsolute), CBool(ColumnAbsolute))
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Dim c1, r1, c2, r2 As Integer
                _Bounds(c1, r1, c2, r2)
                Return c1
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range With {.Sheet = Sheet, .Addr = Addr, .Kind = 1}
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range With {.Sheet = Sheet, .Addr = Addr, .Kind = 2}
            End Get
        End Property

        ''' <summary>Cells, or columns or rows on Columns and Rows; a set Count wins.</summary>
        Public Property Count As Integer
            Get
                Dim c1, r1, c2, r2 As Integer
                ' Excel's Count is read-only, but here a set value replaces the count taken from
                ' the address. An address that does not parse counts 0 until Count is set.
                If _Count IsNot Nothing OrElse Not _Bounds(c1, r1, c2, r2) Then Return CInt(_Count)
                Return If(Kind = 1, c2 - c1 + 1, If(Kind = 2, r2 - r1 + 1, (c2 - c1 + 1) * (r2 - r1 + 1)))
            End Get
            Set(value As Integer)
                _Count = value
            End Set
        End Property

        ''' <summary>The merged range (MergeCells set True) of the sheet holding this range's first cell, or this range.</summary>
        Public ReadOnly Property MergeArea As Range
            Get
                Dim c1, r1, c2, r2, mc1, mr1, mc2, mr2 As Integer
                If _MergeCells IsNot Nothing AndAlso CBool(_MergeCells) OrElse Sheet Is Nothing OrElse Not _Bounds(c1, r1, c2, r2) Then Return Me
                For Each m In Sheet.Map.Values.OfType(Of Range)()
                    If m._MergeCells IsNot Nothing AndAlso CBool(m._MergeCells) AndAlso A1.Bounds(m.Addr, mc1, mr1, mc2, mr2) AndAlso
                        mc1 <= c1 AndAlso c1 <= mc2 AndAlso mr1 <= r1 AndAlso r1 <= mr2 Then Return m
                Next
                Return Me
            End Get
        End Property

        Public Property MergeCells As Object
            Get
                ' Reads True whenever the first cell lies in a merged range, even if the rest of
                ' the range does not, where Excel gives Null for a partly merged range.
                If _MergeCells Is Nothing AndAlso MergeArea IsNot Me Then Return True
                Return _MergeCells
            End Get
            Set(value As Object)
                ' Setting only records the flag and merges no cells, while Excel would merge them
                ' and keep only the top-left value.
                _MergeCells = value
            End Set
        End Property

        ''' <summary>Excel takes a style name and gives back a Style ("Normal" where none was set); so does this.</summary>
        Public Property Style As Object
            Get
                Return If(_Style, New Style With {.Name = "Normal"})
            End Get
            Set(value As Object)
                _Style = If(TypeOf value Is String, New Style With {.Name = value}, value)
            End Set
        End Property

        ''' <summary>Value, Formula and Text as typed: a constant typed as Formula is the Value, and so on.</summary>
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                ' No formula is ever calculated, so a formula starting with "=" leaves Value as
                ' Nothing. A multi-cell range holds one value instead of Excel's array, and
                ' RangeValueDataType is ignored.
                If _Value Is Nothing AndAlso _Formula IsNot Nothing AndAlso Not CStr(_Formula).StartsWith("=") Then Return _Formula
                Return _Value
            End Get
            Set(value As Object)
                _Value = value
            End Set
        End Property

        Public Property Formula As Object
            Get
                ' An empty cell gives Nothing here, where Excel's Formula gives an empty string.
                If _Formula Is Nothing AndAlso _Value IsNot Nothing Then Return CStr(_Value)
                Return _Formula
            End Get
            Set(value As Object)
                _Formula = value
            End Set
        End Property

        Public Property Text As Object
            Get
                ' Text is CStr of Value, not the NumberFormat display that Excel shows, and an
                ' empty cell gives Nothing instead of an empty string. Excel's Text is also
                ' read-only, while this one can be set.
                If _Text Is Nothing AndAlso Value IsNot Nothing Then Return CStr(Value)
                Return _Text
            End Get
            Set(value As Object)
                _Text = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim cells As New List(Of Object)
            For i As Integer = 1 To Count
                cells.Add(_Default(i))
            Next
            Return cells.GetEnumerator()
        End Function
    End Class

    Public Class Style
        Inherits Node
        Public Property Name As String
    End Class

    Public Class Font
        Inherits Node
        Public Property Bold As Object
        Public Property Color As Object
        Public Property FontStyle As Object
        Public Property Italic As Object
        Public Property Name As Object
        Public Property Size As Object
    End Class

    Public Class Interior
        Inherits Node
        Public Property Color As Object
        Public Property ColorIndex As Object
        Public Property Pattern As Object
        Public Property PatternColor As Object
    End Class

    ''' <summary>Borders(index) keeps one Border per index.</summary>
    Public Class Borders
        Inherits Node
        Implements IEnumerable
        ''' <summary>
        ''' Color and LineStyle set on the collection stay here and reach no Border, while in Excel
        ''' they apply to every edge of the range.
        ''' </summary>
        Public Property Color As Object
        Public Property LineStyle As Object

        Default Public ReadOnly Property _Default(Index As XlBordersIndex) As Border
            Get
                Return MapNode(Of Border)(CInt(Index).ToString())
            End Get
        End Property

        Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return _Default(Index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Map.Values.GetEnumerator()
        End Function
    End Class

    Public Class Border
        Inherits Node
        Public Property Color As Object
        Public Property LineStyle As Object
        Public Property Weight As Object
    End Class

    Public Class Validation
        Inherits Node
        Private _Type As Object
        Public Property AlertStyle As Integer
        Public Property ErrorMessage As String
        Public Property ErrorTitle As String
        Public Property Formula1 As String
        Public Property Formula2 As String
        Public Property IgnoreBlank As Boolean
        Public Property IMEMode As Integer
        Public Property InCellDropdown As Boolean
        Public Property InputMessage As String
        Public Property InputTitle As String
        Public Property [Operator] As Integer
        Public Property ShowError As Boolean
        Public Property ShowInput As Boolean
        ''' <summary>
        ''' A plain settable flag, False unless set, whereas Excel's Validation.Value is read-only
        ''' and tells whether the cell's value passes the rule.
        ''' </summary>
        Public Property Value As Boolean

        ''' <summary>As in Excel, reading Type where no rule was set throws.</summary>
        Public Property Type As Integer
            Get
                If _Type Is Nothing Then Throw New System.Runtime.InteropServices.COMException("No validation rule.")
                Return _Type
            End Get
            Set(value As Integer)
                _Type = value
            End Set
        End Property
    End Class

    ''' <summary>Items are FormatCondition unless a test puts in another kind.</summary>
    Public Class FormatConditions
        Inherits NodeList(Of Object)
        Protected Overrides Function NewItem() As Object
            Return New FormatCondition
        End Function
    End Class

    Public Class FormatCondition
        Inherits Node
        Public Property Font As New Font
        Public Property Formula1 As String
        Public Property Interior As New Interior
        Public Property [Operator] As Integer
        Public Property Type As Integer
    End Class

    Public Class AboveAverage
        Inherits Node
        Public Property AboveBelow As XlAboveBelow
        Public Property Font As New Font
        Public Property Interior As New Interior
    End Class

    Public Class ColorScale
        Inherits Node
        Public Property ColorScaleCriteria As New ColorScaleCriteria
    End Class

    Public Class ColorScaleCriteria
        Inherits NodeList(Of ColorScaleCriterion)
    End Class

    Public Class ColorScaleCriterion
        Inherits Node
        Public Property FormatColor As New FormatColor
        Public Property Type As Object
        Public Property Value As Object
    End Class

    Public Class FormatColor
        Inherits Node
        Public Property Color As Object
        Public Property ColorIndex As XlColorIndex
    End Class

    Public Class Databar
        Inherits Node
        Public Property BarBorder As New DataBarBorder
        Public Property BarColor As Object = New FormatColor
        Public Property BarFillType As XlDataBarFillType
        Public Property PercentMax As Integer
        Public Property PercentMin As Integer
        Public Property ShowValue As Boolean
    End Class

    Public Class DataBarBorder
        Inherits Node
        Public Property Color As Object = New FormatColor
        Public Property Type As Object
    End Class

    Public Class IconSetCondition
        Inherits Node
        Private _IconSet As Object
        Public Property IconCriteria As New IconCriteria
        Public Property ShowIconOnly As Boolean

        ''' <summary>Takes an IconSet or an XlIconSet and gives back an IconSet.</summary>
        Public Property IconSet As Object
            Get
                Return _IconSet
            End Get
            Set(value As Object)
                _IconSet = If(TypeOf value Is IconSet OrElse value Is Nothing, value, New IconSet With {.ID = CInt(value)})
            End Set
        End Property
    End Class

    Public Class IconSet
        Inherits Node
        Public Property ID As XlIconSet
    End Class

    Public Class IconCriteria
        Inherits NodeList(Of IconCriterion)
    End Class

    Public Class IconCriterion
        Inherits Node
        Public Property Icon As XlIcon
        Public Property [Operator] As Integer
        Public Property Type As Object
        Public Property Value As Object
    End Class

    Public Class Hyperlinks
        Inherits NodeList(Of Hyperlink)
    End Class

    Public Class Hyperlink
        Inherits Node
        Public Property Address As String
        Public Property ScreenTip As String
        Public Property SubAddress As String
    End Class

    Public Class HPageBreaks
        Inherits NodeList(Of HPageBreak)
    End Class

    Public Class HPageBreak
        Inherits Node
        Public Property Location As Range
    End Class

    Public Class ListObjects
        Inherits NodeList(Of ListObject)
    End Class

    Public Class ListObject
        Inherits Node
        Private _TableStyle As Object
        Public Property AlternativeText As String
        Public Property HeaderRowRange As Range
        Public Property ListColumns As New ListColumns
        Public Property Range As Range
        Public Property ShowAutoFilterDropDown As Boolean
        Public Property ShowHeaders As Boolean
        Public Property ShowTableStyleColumnStripes As Boolean
        Public Property ShowTableStyleFirstColumn As Boolean
        Public Property ShowTableStyleLastColumn As Boolean
        Public Property ShowTableStyleRowStripes As Boolean
        Public Property ShowTotals As Boolean
        Public Property Sort As New Sort

        ''' <summary>Takes a style name or a TableStyle and gives back a TableStyle.</summary>
        Public Property TableStyle As Object
            Get
                Return _TableStyle
            End Get
            Set(value As Object)
                _TableStyle = If(TypeOf value Is String, New TableStyle With {.Name = value}, value)
            End Set
        End Property
    End Class

    Public Class TableStyle
        Inherits Node
        Public Property Name As String
    End Class

    ''' <summary>ListColumns(i) by position, ListColumns("name") by column name.</summary>
    Public Class ListColumns
        Inherits NodeList(Of ListColumn)

        Default Public Shadows ReadOnly Property Item(Index As Object) As ListColumn
            Get
                ' A name not yet used gets a new column kept apart from the positional items, so
                ' ListColumns("x") and ListColumns(1) never share one object. An unknown name
                ' gives a column here, where Excel raises an error.
                If TypeOf Index Is String Then Return MapNode(Of ListColumn)(Index)
                Return MyBase.Item(Index)
            End Get
        End Property
    End Class

    Public Class ListColumn
        Inherits Node
        Public Property TotalsCalculation As XlTotalsCalculation
    End Class

    Public Class Sort
        Inherits Node
        Public Property Header As XlYesNoGuess
        Public Property SortFields As New SortFields
    End Class

    Public Class SortFields
        Inherits NodeList(Of SortField)
    End Class

    Public Class SortField
        Inherits Node
        Public Property Key As Range
        Public Property Order As XlSortOrder
    End Class

    Public Class Outline
        Inherits Node
        Public Property AutomaticStyles As Boolean
        Public Property SummaryColumn As XlSummaryColumn
    End Class

    Public Class PageSetup
        Inherits Node
        Public Property BottomMargin As Double
        Public Property CenterFooter As String
        Public Property CenterHeader As String
        Public Property CenterHorizontally As Boolean
        Public Property CenterVertically As Boolean
        Public Property FitToPagesTall As Object
        Public Property FitToPagesWide As Object
        Public Property FooterMargin As Double
        Public Property HeaderMargin As Double
        Public Property LeftFooter As String
        Public Property LeftHeader As String
        Public Property LeftMargin As Double
        Public Property Orientation As XlPageOrientation
        Public Property PaperSize As XlPaperSize
        Public Property PrintArea As String
        Public Property PrintTitleRows As String
        Public Property RightFooter As String
        Public Property RightHeader As String
        Public Property RightMargin As Double
        Public Property TopMargin As Double
        Public Property Zoom As Object
    End Class

    Public Class Tab
        Inherits Node
        Public Property ColorIndex As Object
        Public Property ThemeColor As Object
    End Class

    Public Class SparklineGroups
        Inherits NodeList(Of SparklineGroup)
    End Class

    Public Class SparklineGroup
        Inherits Node
        Public Property Axes As New SparkAxes
        Public Property Location As Range
        Public Property Points As New SparkPoints
        Public Property SourceData As String
        Public Property Type As XlSparkType
    End Class

    Public Class SparkAxes
        Inherits Node
        Public Property Vertical As New SparkVerticalAxis
    End Class

    Public Class SparkVerticalAxis
        Inherits Node
        Public Property CustomMinScaleValue As Object
        Public Property MaxScaleType As XlSparkScale
        Public Property MinScaleType As XlSparkScale
    End Class

    Public Class SparkPoints
        Inherits Node
        Public Property Firstpoint As New SparkColor
        Public Property Highpoint As New SparkColor
        Public Property Lastpoint As New SparkColor
        Public Property Lowpoint As New SparkColor
        Public Property Markers As New SparkColor
        Public Property Negative As New SparkColor
    End Class

    Public Class SparkColor
        Inherits Node
        Public Property Visible As Boolean
    End Class

End Namespace
