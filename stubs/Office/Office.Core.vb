' Stand-in for Excel's object model, for running the program without Excel.
' Microsoft.Office.Core: the shared Office types the program uses, and the document properties.
Imports ExcelStandIn

Namespace Microsoft.Office.Core

    Public Enum MsoAutoShapeType
        msoShapeRectangularCallout = 105
    End Enum

    Public Enum MsoFillType
        msoFillPatterned = 2
    End Enum

    Public Enum MsoPatternType
        msoPatternLightUpwardDiagonal = 22
    End Enum

    Public Enum MsoShapeType
        msoChart = 3
        msoPicture = 13
    End Enum

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoShapeStyleIndex
        msoShapeStyleNotAPreset = 0
    End Enum

    Public Class TextRange2
        Inherits Node
        Public Property Font As New Font2
        Public Property Text As String
    End Class

    Public Class Font2
        Inherits Node
        Public Property Size As Single
    End Class

    ''' <summary>Workbook.BuiltinDocumentProperties: Item(name) by any case of the name; each has a Value.</summary>
    Public Class DocumentProperties
        Inherits Node

        Default Public ReadOnly Property Item(Index As Object) As DocumentProperty
            Get
                Return MapNode(Of DocumentProperty)(CStr(Index))
            End Get
        End Property
    End Class

    Public Class DocumentProperty
        Inherits Node
        Public Property Value As Object
    End Class

End Namespace
