' Stands in for the XlXXX enumerations of Microsoft.Office.Interop.Excel, with the members the program names.
Namespace Microsoft.Office.Interop.Excel
    ''' <summary>
    ''' These enumerations hold only the members listed, far fewer than Excel's, whose other members
    ''' are missing here.
    ''' </summary>
    Public Enum XlTextParsingType
        xlDelimited = 1
    End Enum
    Public Enum XlTextQualifier
        xlTextQualifierDoubleQuote = 1
    End Enum
    Public Enum XlDirection
        xlUp = -4162
    End Enum
    Public Enum XlAutoFilterOperator
        xlFilterValues = 7
    End Enum
    Public Enum XlDeleteShiftDirection
        xlShiftToLeft = -4159
        xlShiftUp = -4162
    End Enum
    Public Enum XlCellType
        xlCellTypeVisible = 12
    End Enum
    Public Enum XlPasteType
        xlPasteValues = -4163
    End Enum
    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum
    Public Enum XlChartType
        xlXYScatter = -4169
        xlXYScatterSmoothNoMarkers = 73
    End Enum
    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum
    Public Enum XlAxisGroup
        xlPrimary = 1
    End Enum
    Public Enum XlPageOrientation
        xlLandscape = 2
    End Enum
    Public Enum XlPaperSize
        xlPaperA4 = 9
    End Enum
    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum
    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum
    Public Enum XlTrendlineType
        xlPolynomial = 3
    End Enum
End Namespace
