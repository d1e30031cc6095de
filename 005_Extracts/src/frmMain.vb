' Main ribbon form's designer-side declarations: its bar, check, gallery and menu items are
' WithEvents fields so Handles clauses can bind to their events, a few public fields hold state
' that other code reads or sets, and the constructor runs InitializeComponent before any other
' setup.
Imports DevExpress.XtraBars
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports SpreadsheetGear
Imports SpreadsheetGear.Advanced.Cells
Imports SpreadsheetGear.Configuration
Imports SpreadsheetGear.Drawing
Imports SpreadsheetGear.Formulas
Imports SpreadsheetGear.Shapes
Imports SpreadsheetGear.Styles
Imports SpreadsheetGear.Windows.Forms
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose releases the component list, and the Nothing check covers a
        ' form with no components to dispose.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, including finalization, so the form's own resources
        ' are freed after its components.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new instance to any of these WithEvents fields moves its Handles subscriptions
    ''' to that instance.
    ''' </summary>
    Friend WithEvents bcheckPagalVerte As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bcheckPagalKaina As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bcheckPagalKoda As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bcheckPagalPavadinima As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents RibbonPageGroup17 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents gallerySkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents bRusiuoti As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SortMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bDarboJegaRed As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents checkSkyriai As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents checkKainosSumos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSpausdinti As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup14 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollectionCheck As DevExpress.Utils.ImageCollection
    Friend WithEvents bPagalPozymi As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents checkKodas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bcheckPagalEilNr As DevExpress.XtraBars.BarCheckItem

    ''' <summary>
    ''' These public fields are set before the constructor body runs, and fields without
    ''' initializers start at 0, Nothing or False.
    ''' </summary>
    Public SelectedRegion As Long
    Public ExtractWhat As String = "MED"
    Public DocumentReady As Boolean = False
    Public EstimateToSave As String = ""
    Public sPavadinimas As String
    Public oPavadinimas As String
    Public kPavadinimas As String
    Public MultipleEstimates As Boolean

    ''' <summary>
    ''' InitializeComponent must come first so that the WithEvents fields hold their items before
    ''' any code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
