' Stand-in for Excel's object model, for running the program without Excel.
' The enumerations the program uses, with Excel's documented values.

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Only three of the many members of Excel's Constants enumeration are declared here, and the
    ''' other enumerations below are also partial. Code that names a member not listed would compile
    ''' against Excel's object model but not against this stub.
    ''' </summary>
    Public Enum Constants
        xlAutomatic = -4105
        xlCenter = -4108
        xlTop = -4160
    End Enum

    Public Enum XlAboveBelow
        xlAboveAverage = 0
    End Enum

    Public Enum XlAxisCrosses
        xlAxisCrossesMaximum = 2
    End Enum

    Public Enum XlAxisGroup
        xlPrimary = 1
        xlSecondary = 2
    End Enum

    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
        xlMedium = -4138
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

    Public Enum XlChartElementPosition
        xlChartElementPositionAutomatic = -4105
    End Enum

    Public Enum XlChartType
        xlLine = 4
        xlColumnClustered = 51
        xlColumnStacked100 = 53
        xl3DColumnClustered = 54
        xl3DColumnStacked = 55
        xlBarStacked = 58
        xlBarStacked100 = 59
        xlLineMarkers = 65
        xlPareto = 122
        xl3DPie = -4102
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Enum XlConditionValueTypes
        xlConditionValueNumber = 0
        xlConditionValueLowestValue = 1
        xlConditionValueHighestValue = 2
        xlConditionValuePercent = 3
        xlConditionValuePercentile = 5
    End Enum

    Public Enum XlDataBarBorderType
        xlDataBarBorderSolid = 1
    End Enum

    Public Enum XlDataBarFillType
        xlDataBarFillGradient = 1
    End Enum

    Public Enum XlDataLabelPosition
        xlLabelPositionAbove = 0
        xlLabelPositionOutsideEnd = 2
        xlLabelPositionInsideEnd = 3
        xlLabelPositionCenter = -4108
    End Enum

    Public Enum XlDataLabelsType
        xlDataLabelsShowValue = 2
    End Enum

    Public Enum XlFormatConditionOperator
        xlGreater = 5
        xlGreaterEqual = 7
    End Enum

    Public Enum XlFormatConditionType
        xlCellValue = 1
    End Enum

    Public Enum XlHAlign
        xlHAlignGeneral = 1
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
    End Enum

    Public Enum XlIcon
        xlIconGreenUpArrow = 1
        xlIconYellowSideArrow = 2
        xlIconRedDownArrow = 3
        xlIconGreenCircle = 10
        xlIconYellowCircle = 11
        xlIconRedCircleWithBorder = 12
        xlIconGreenCheckSymbol = 19
        xlIconYellowExclamationSymbol = 20
        xlIconRedCrossSymbol = 21
    End Enum

    Public Enum XlIconSet
        xl3Arrows = 1
        xl3TrafficLights1 = 4
        xl3Symbols = 7
    End Enum

    Public Enum XlLegendPosition
        xlLegendPositionBottom = -4107
        xlLegendPositionRight = -4152
        xlLegendPositionTop = -4160
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDot = -4118
        xlDouble = -4119
    End Enum

    Public Enum XlOrientation
        xlHorizontal = -4128
        xlVertical = -4166
    End Enum

    Public Enum XlPageOrientation
        xlPortrait = 1
        xlLandscape = 2
    End Enum

    Public Enum XlPaperSize
        xlPaperA4 = 9
        xlPaperB5 = 13
    End Enum

    Public Enum XlPattern
        xlPatternSolid = 1
        xlPatternNone = -4142
    End Enum

    Public Enum XlReferenceStyle
        xlA1 = 1
    End Enum

    Public Enum XlRowCol
        xlRows = 1
        xlColumns = 2
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Enum XlSheetType
        xlWorksheet = -4167
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlSortOrder
        xlDescending = 2
    End Enum

    Public Enum XlSparkScale
        xlSparkScaleGroup = 1
        xlSparkScaleCustom = 3
    End Enum

    Public Enum XlSparkType
        xlSparkLine = 1
        xlSparkColumn = 2
    End Enum

    Public Enum XlSummaryColumn
        xlSummaryOnRight = -4152
    End Enum

    Public Enum XlThemeColor
        xlThemeColorAccent1 = 5
        xlThemeColorAccent2 = 6
        xlThemeColorAccent4 = 8
        xlThemeColorAccent6 = 10
    End Enum

    Public Enum XlTotalsCalculation
        xlTotalsCalculationSum = 1
        xlTotalsCalculationAverage = 2
        xlTotalsCalculationVar = 8
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
    End Enum

    Public Enum XlWindowView
        xlNormalView = 1
        xlPageLayoutView = 3
    End Enum

    Public Enum XlYesNoGuess
        xlYes = 1
    End Enum

End Namespace
