' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' the interfaces the programs hold its objects by. The workbook work behind them is handed on to NPOI.
Imports System.Collections
Namespace SpreadsheetGear

    Public Interface IWorkbookSet
        ReadOnly Property Workbooks As IWorkbooks
        ReadOnly Property ActiveWorkbook As IWorkbook
        Property Calculation As Calculation
        ReadOnly Property Culture As Globalization.CultureInfo
        Sub GetLock()
        Sub ReleaseLock()
        Sub Calculate()
        Sub CalculateFull()
        Sub Dispose()
    End Interface

    Public Interface IWorkbooks
        Inherits IEnumerable
        Function Add() As IWorkbook
        Function Open(ByVal fileName As String) As IWorkbook
        Function OpenFromStream(ByVal stream As IO.Stream) As IWorkbook
        Sub Close()
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IWorkbook
        Default ReadOnly Property Item(ByVal name As String) As IWorkbook
    End Interface

    Public Interface IWorkbook
        ReadOnly Property Worksheets As IWorksheets
        ReadOnly Property Sheets As IWorksheets
        ReadOnly Property ActiveWorksheet As IWorksheet
        ReadOnly Property ActiveSheet As IWorksheet
        ReadOnly Property Names As INames
        ReadOnly Property WorkbookSet As IWorkbookSet
        Property FullName As String
        ReadOnly Property Name As String
        ReadOnly Property FileFormat As FileFormat
        Property IsModified As Boolean
        Sub Save()
        Sub SaveAs(ByVal fileName As String, ByVal fileFormat As FileFormat)
        Sub SaveToStream(ByVal stream As IO.Stream, ByVal fileFormat As FileFormat)
        Sub Close()
        Sub Activate()
    End Interface

    Public Interface IWorksheets
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IWorksheet
        Default ReadOnly Property Item(ByVal name As String) As IWorksheet
        Function Add() As IWorksheet
    End Interface

    Public Interface ISheet
        Property Name As String
        ReadOnly Property Index As Integer
        ReadOnly Property Workbook As IWorkbook
        ReadOnly Property WorkbookSet As IWorkbookSet
        ''' <summary>
        ''' Visibility is a plain Boolean in this stub, so it can only tell a shown sheet from a
        ''' hidden one. In SpreadsheetGear, Visible takes a SheetVisibility value, which also has a
        ''' very hidden state.
        ''' </summary>
        Property Visible As Boolean
        Sub Delete()
        Function CopyBefore(ByVal sheet As ISheet) As ISheet
        Function CopyAfter(ByVal sheet As ISheet) As ISheet
        Function EvaluateValue(ByVal formula As String) As Object
        Sub [Select]()
        Sub Activate()
    End Interface

    Public Interface IWorksheet
        Inherits ISheet
        ReadOnly Property Cells As IRange
        ReadOnly Property Range As IRange
        ReadOnly Property UsedRange As IRange
        ReadOnly Property PageSetup As IPageSetup
        ReadOnly Property WindowInfo As IWorksheetWindowInfo
        ReadOnly Property Names As INames
        Property ProtectContents As Boolean
    End Interface

    Public Interface IRange
        Inherits IEnumerable, IPrintable
        Default ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As IRange
        Default ReadOnly Property Item(ByVal address As String) As IRange
        Default ReadOnly Property Item(ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As IRange
        ReadOnly Property Cells As IRange
        ReadOnly Property Worksheet As IWorksheet
        ReadOnly Property Row As Integer
        ReadOnly Property Column As Integer
        ReadOnly Property RowCount As Integer
        ReadOnly Property ColumnCount As Integer
        ReadOnly Property CellCount As Integer
        ReadOnly Property Count As Integer
        ReadOnly Property Rows As IRange
        ReadOnly Property Columns As IRange
        ReadOnly Property EntireRow As IRange
        ReadOnly Property EntireColumn As IRange
        ReadOnly Property IsEntireRows As Boolean
        ReadOnly Property IsEntireColumns As Boolean
        ReadOnly Property Areas As IAreas
        ReadOnly Property AreaCount As Integer
        ReadOnly Property Address As String
        Function GetAddress(ByVal rowAbsolute As Boolean, ByVal columnAbsolute As Boolean, ByVal referenceStyle As ReferenceStyle, ByVal external As Boolean, ByVal relativeTo As IRange) As String
        Function Offset(ByVal rowOffset As Integer, ByVal columnOffset As Integer) As IRange
        Function Resize(ByVal rowSize As Integer, ByVal columnSize As Integer) As IRange
        Function Intersect(ByVal range As IRange) As IRange
        Function Union(ByVal range As IRange) As IRange
        Property Value As Object
        ReadOnly Property Text As String
        Property Formula As String
        Property FormulaR1C1 As String
        ReadOnly Property HasFormula As Boolean
        ReadOnly Property ValueType As ValueType
        Property NumberFormat As String
        ReadOnly Property NumberFormatType As NumberFormatType
        ReadOnly Property Font As IFont
        ReadOnly Property Interior As IInterior
        ReadOnly Property Borders As IBorders
        Property HorizontalAlignment As HAlign
        Property VerticalAlignment As VAlign
        Property WrapText As Boolean
        Property Locked As Boolean
        Property Hidden As Boolean
        Property RowHeight As Double
        Property ColumnWidth As Double
        Property OutlineLevel As Integer
        Property MergeCells As Boolean
        ReadOnly Property MergeArea As IRange
        ReadOnly Property EntireMergeArea As IRange
        ReadOnly Property Comment As IComment
        Function AddComment(ByVal text As String) As IComment
        Sub ClearComments()
        Sub Insert()
        Sub Insert(ByVal shiftDirection As InsertShiftDirection)
        Sub Delete()
        Sub Delete(ByVal shiftDirection As DeleteShiftDirection)
        Sub Clear()
        Sub ClearContents()
        Sub ClearFormats()
        Sub ClearOutline()
        Sub Copy(ByVal destination As IRange)
        Sub Copy(ByVal destination As IRange, ByVal pasteType As PasteType, Optional ByVal pasteOperation As PasteOperation = PasteOperation.None, Optional ByVal skipBlanks As Boolean = False, Optional ByVal transpose As Boolean = False)
        Function Find(ByVal what As Object, ByVal after As IRange, Optional ByVal lookIn As FindLookIn = FindLookIn.Values, Optional ByVal lookAt As LookAt = LookAt.Part, Optional ByVal searchOrder As SearchOrder = SearchOrder.ByRows, Optional ByVal searchDirection As SearchDirection = SearchDirection.Next, Optional ByVal matchCase As Boolean = False) As IRange
        Function Replace(ByVal what As String, ByVal replacement As String, Optional ByVal lookAt As LookAt = LookAt.Part, Optional ByVal searchOrder As SearchOrder = SearchOrder.ByRows, Optional ByVal matchCase As Boolean = False) As Boolean
        Sub Sort(ByVal orientation As SortOrientation, ByVal matchCase As Boolean, ByVal ParamArray keys As SortKey())
        Sub AutoFilter()
        Function GoalSeek(ByVal goal As Double, ByVal changingCell As IRange) As Boolean
        Sub Merge()
        Sub UnMerge()
        Sub AutoFit()
        Sub Group()
        Sub Ungroup()
        Sub [Select]()
        Sub Activate()
    End Interface

    Public Interface IAreas
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IRange
    End Interface

    Public Interface IFont
        Property Name As String
        Property Size As Double
        Property Bold As Boolean
        Property Italic As Boolean
        Property Strikethrough As Boolean
        Property Underline As UnderlineStyle
        Property Color As System.Drawing.Color
    End Interface

    Public Interface IInterior
        Property Color As System.Drawing.Color
    End Interface

    Public Interface IBorder
        Property LineStyle As LineStyle
        Property Weight As BorderWeight
        Property Color As System.Drawing.Color
    End Interface

    Public Interface IBorders
        Inherits IBorder
        Default ReadOnly Property Item(ByVal index As BordersIndex) As IBorder
    End Interface

    Public Interface IComment
        Function Text() As String
        Sub Text(ByVal text As String)
        Sub Delete()
    End Interface

    Public Interface INames
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IName
        Default ReadOnly Property Item(ByVal name As String) As IName
        Function Add(ByVal name As String, ByVal refersTo As String) As IName
    End Interface

    Public Interface IName
        ReadOnly Property Name As String
        Property RefersTo As String
        ReadOnly Property RefersToRange As IRange
        Property Visible As Boolean
        Sub Delete()
    End Interface

    Public Interface IPageSetup
        Property PrintArea As String
        Property PrintTitleRows As String
        Property Orientation As PageOrientation
        Property LeftMargin As Double
        Property RightMargin As Double
        Property TopMargin As Double
        Property BottomMargin As Double
        Property HeaderMargin As Double
        Property FooterMargin As Double
        Property FitToPages As Boolean
        Property FitToPagesWide As Integer
        Property FitToPagesTall As Integer
        Property Zoom As Integer
        Property LeftHeader As String
        Property CenterHeader As String
        Property RightHeader As String
        Property LeftFooter As String
        Property CenterFooter As String
        Property RightFooter As String
    End Interface

    Public Interface IWorksheetWindowInfo
        Property ActiveCell As IRange
        Property RangeSelection As IRange
        Property Zoom As Integer
        Property DisplayOutline As Boolean
        Property DisplayGridlines As Boolean
        Property FreezePanes As Boolean
        Property ScrollRow As Integer
        Property ScrollColumn As Integer
        Property SplitRows As Integer
        Property SplitColumns As Integer
    End Interface

    ' Something a WorkbookPrintDocument can print (a range).
    Public Interface IPrintable
    End Interface

End Namespace
