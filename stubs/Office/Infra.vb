' Placeholder stand-in for Excel's object model: only what the files outside the graders name,
' until the full stand-in replaces it.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlWindowView
        xlNormalView = 1
        xlPageBreakPreview = 2
        xlPageLayoutView = 3
    End Enum
    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum
    Public Enum XlSheetType
        xlWorksheet = -4167
    End Enum
    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
    End Enum
    Public Class _Application
        Public ActiveWorkbook As Workbook
        Public Workbooks As Workbooks
        Public EnableAutoComplete As Boolean
        Public ErrorCheckingOptions As ErrorCheckingOptions
        Public DisplayAlerts As Boolean
        Public Hwnd As Integer
        Public Visible As Boolean
        Public Sub Quit()
        End Sub
    End Class
    Public Class ErrorCheckingOptions
        Public Property EvaluateToError As Boolean
    End Class
    <System.Runtime.InteropServices.ProgId("Excel.Application.16")>
    Public Class Application
        Inherits _Application
        Public Event WorkbookBeforeClose(Wb As Workbook, ByRef Cancel As Boolean)
    End Class
    Public Class Workbooks
        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                Return Nothing
            End Get
        End Property
        Public Count As Integer
        Public Function Open(Filename As String) As Workbook
            Return Nothing
        End Function
        Public Sub Close()
        End Sub
    End Class
    Public Class _Workbook
        Public Name, Path, FullName As String
        Public Sheets As Sheets
        Public Sub Save()
        End Sub
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange)
        End Sub
        Public Sub Close(Optional SaveChanges As Object = Nothing)
        End Sub
    End Class
    Public Class Workbook
        Inherits _Workbook
    End Class
    Public Class Sheets
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return Nothing
            End Get
        End Property
        Public Count As Integer
    End Class
    Public Class _Worksheet
        Public Name As String
        Public Type As XlSheetType
        Public Sub Activate()
        End Sub
    End Class
    Public Class Worksheet
        Inherits _Worksheet
    End Class
    Public Class _Chart
        Public Name As String
    End Class
    Public Class Chart
        Inherits _Chart
    End Class
    Public Class Window
        Public ActiveSheet As Object
        Public View As XlWindowView
    End Class
    Public Class Range
        Public Interior, VerticalAlignment, HorizontalAlignment, NumberFormat, Locked As Object
        Public Font As Font
        Public Borders As Borders
    End Class
    Public Class Font
        Public Size, Name, Color As Object
    End Class
    Public Class Borders
        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return Nothing
            End Get
        End Property
        Public LineStyle, Color As Object
    End Class
    Public Class Border
        Public LineStyle, Color As Object
    End Class
    Public Class Validation
        Public Type, Value, ShowInput, ShowError, [Operator], InputTitle, InputMessage, InCellDropdown, IgnoreBlank, IMEMode, Formula1, Formula2, ErrorTitle, ErrorMessage, AlertStyle As Object
    End Class
End Namespace
Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum
End Namespace
Namespace Microsoft.Vbe.Interop
    Public Class VBComponents
        Inherits System.Collections.Generic.List(Of VBComponent)
    End Class
    Public Class VBComponent
        Public CodeModule As CodeModule
    End Class
    Public Class CodeModule
        Public CountOfLines As Integer
        Public Function Lines(StartLine As Integer, Count As Integer) As String
            Return ""
        End Function
    End Class
End Namespace
