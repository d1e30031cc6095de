' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' its enumerations, the factory and the small value types. The workbook work is handed on to NPOI.
Namespace SpreadsheetGear

    Public Enum FileFormat
        CSV = 0
        Excel8 = 1
        OpenXMLWorkbook = 2
        UnicodeText = 3
        Text = 4
        XMLSpreadsheet = 5
    End Enum

    Public Enum FindLookIn
        Formulas = 0
        Values = 1
    End Enum

    Public Enum LookAt
        Part = 0
        Whole = 1
    End Enum

    Public Enum SearchOrder
        ByRows = 0
        ByColumns = 1
    End Enum

    Public Enum SearchDirection
        [Next] = 0
        Previous = 1
    End Enum

    Public Enum InsertShiftDirection
        Down = 0
        Right = 1
    End Enum

    Public Enum DeleteShiftDirection
        Up = 0
        Left = 1
    End Enum

    Public Enum PasteType
        All = 0
        Formats = 1
        Formulas = 2
        Values = 3
    End Enum

    Public Enum PasteOperation
        None = 0
        Add = 1
        Subtract = 2
        Multiply = 3
        Divide = 4
    End Enum

    Public Enum SortOrientation
        Rows = 0
        Columns = 1
        RowsDown = 2
    End Enum

    Public Enum SortOrder
        Ascending = 0
        Descending = 1
    End Enum

    Public Enum SortDataOption
        Normal = 0
        TextAsNumbers = 1
    End Enum

    ' The code writes edges 2..7 as numbers (2 bottom, 3 left, 4 right, 5 top, 6/7 inside).
    Public Enum BordersIndex
        DiagonalDown = 0
        DiagonalUp = 1
        EdgeBottom = 2
        EdgeLeft = 3
        EdgeRight = 4
        EdgeTop = 5
        InsideHorizontal = 6
        InsideVertical = 7
    End Enum

    ' The code writes 0 for no line, 6 for the plain line (weights 0..2) and 7 for the double one.
    Public Enum LineStyle
        None = 0
        Dash = 1
        DashDot = 2
        DashDotDot = 3
        Dot = 4
        SlantDashDot = 5
        Continuous = 6
        [Double] = 7
        DotGrid = 8
    End Enum

    Public Enum BorderWeight
        Hairline = 0
        Thin = 1
        Medium = 2
        Thick = 3
    End Enum

    Public Enum HAlign
        General = 0
        Left = 1
        Center = 2
        Right = 3
        Fill = 4
        Justify = 5
        CenterAcrossSelection = 6
        Distributed = 7
    End Enum

    Public Enum VAlign
        Top = 0
        Center = 1
        Bottom = 2
        Justify = 3
        Distributed = 4
    End Enum

    Public Enum UnderlineStyle
        None = 0
        [Single] = 1
        [Double] = 2
    End Enum

    Public Enum PageOrientation
        Portrait = 0
        Landscape = 1
    End Enum

    Public Enum ReferenceStyle
        A1 = 0
        R1C1 = 1
    End Enum

    Public Enum ValueType
        Empty = 0
        Number = 1
        Text = 2
        Logical = 3
        [Error] = 4
    End Enum

    Public Enum ValueError
        Null = 0
        Div0 = 7
        Value = 15
        Ref = 23
        Name = 29
        Num = 36
        NA = 42
    End Enum

    ' The code switches calculation off with 0 and back on with 1.
    Public Enum Calculation
        Manual = 0
        Automatic = 1
    End Enum

    Public Enum NumberFormatType
        None = 0
        General = 1
        Number = 2
        Currency = 3
        [Date] = 4
        Time = 5
        DateTime = 6
        Percent = 7
        Fraction = 8
        Scientific = 9
        Text = 10
    End Enum

    Public Class SortKey
        Friend Key As Integer, Order As SortOrder, DataOption As SortDataOption
        Public Sub New(ByVal key As Integer, ByVal order As SortOrder, ByVal dataOption As SortDataOption)
            Me.Key = key : Me.Order = order : Me.DataOption = dataOption
        End Sub
    End Class

    Public NotInheritable Class Factory
        Private Sub New()
        End Sub
        Public Shared Function GetWorkbookSet() As IWorkbookSet
            Return New WbSet(Globalization.CultureInfo.CurrentCulture)
        End Function
        Public Shared Function GetWorkbookSet(ByVal culture As Globalization.CultureInfo) As IWorkbookSet
            Return New WbSet(culture)
        End Function
        Public Shared Function GetWorkbook() As IWorkbook
            Return GetWorkbookSet().Workbooks.Add()
        End Function
        Public Shared Function GetWorkbook(ByVal fileName As String) As IWorkbook
            Return GetWorkbookSet().Workbooks.Open(fileName)
        End Function
    End Class

End Namespace

