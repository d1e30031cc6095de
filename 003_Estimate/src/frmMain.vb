' Defines the main ribbon window, pairing designer-built construction and disposal with form-level
' state fields, including a SQLite connection object.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports SpreadsheetGear

Imports System.IO.Compression

Imports Estimate.trash3.WorksheetExtension

Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports System.Drawing.Drawing2D
Imports System.IO.Packaging

Imports System.Data.SQLite

Imports Microsoft.Win32
Partial Public Class frmMain
    Inherits RibbonForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call, not from the finalizer, when
        ' other managed objects may already be gone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's disposal runs in both cases, after the components.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region

    Public UndoIndex As Long = 0
    Public metResursoSumosApvalinimas As Boolean = True, metResursoSumosApvalinimasDigits As Integer = 2
    Public ActiveMetodic As String = "Standartinė"
    Public frmMainLoading As Boolean = True
    Public DemoMode As Boolean = False

    ''' <summary>
    ''' Created without a connection string, so one must be set before the connection is opened.
    ''' </summary>
    Private conn_db As New SQLiteConnection

    Private conn_db_code As String = ""

    Public dFromExtracts_StartRow As Long = 0
    Public dFromExtracts_Sections As Boolean = True
End Class
