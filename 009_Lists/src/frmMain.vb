Imports System.Runtime.InteropServices
Imports DevExpress.LookAndFeel
Imports DevExpress.UserSkins
Imports Ionic.Zip
Imports DevExpress.XtraTreeList
Imports System.Drawing.Drawing2D
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBarControl1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents mnuSarasas_IsvalytiPilnai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IšvalytiLakinusFailusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSamata_GRISTOSSankaupinis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSamata_RestorePrevious As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuKompleksas_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjektas_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSamata_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSamata_iPVS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAktas_iPVS As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string calls on it do not throw before a
    ''' user is set.
    ''' </summary>
    Public UserName As String = ""
    Public UserFolder As String = ""                 'Vartotojo failų pagrindinis aplankas
    Public TrashFolder As String = ""                'Vartotojo šiukšlinės pagrindinis aplankas (šiukšlinė atidaroma kai kuris nors narys pasirenkamas)
    ''' <summary>
    ''' Starts False, so anything that checks it before the lists are loaded treats them as not
    ''' loaded.
    ''' </summary>
    Public UserlistsLoadedSuccessfully As Boolean = False    'ar sekmingai pakrovė visus vartotojo listus
    ''' <summary>
    ''' Starts as Nothing and stays so until something is copied, so code reading it must check for
    ''' Nothing first.
    ''' </summary>
    Public _SourceTabPage As TabPage                         'jame laikoma kokioje tabpage-i buvo nukopijuotas listas (Kopijuoimui)
    Public TabsReordered As Boolean = False          'Kai kurios tabpages buvo perstumti
    ''' <summary>
    ''' The default True means state checking is on unless code switches it off.
    ''' </summary>
    Public TikrintiBusena As Boolean = True          'Gali būti išjungtas Tikrit būseną kai yra sudelioti aktai arba kai sudėliojami darbai 
    ''' <summary>
    ''' The default False means the move-to-recycle-bin question is asked unless this is set.
    ''' </summary>
    Public Pasalinti_DontAsk As Boolean = False      'Naikinant objektą/aktą/sąmatą yra klausiama norite perkelti į šiukšliadėžę
    ''' <summary>
    ''' Starts False, meaning no cut is pending.
    ''' </summary>
    Public Cutted As Boolean = False                 'Mygtukai ištrinti ir įdėti į šiuksliadėžę pasikeičia į iškirpti

    ''' <summary>
    ''' Windows DWM call that extends the window frame into the client area by the given margins.
    ''' dwmapi.dll exists only from Windows Vista on, so calling this on an earlier system throws
    ''' DllNotFoundException. It returns an HRESULT: 0 means success, and a nonzero value, such as
    ''' when desktop composition is off, means the frame was not extended. MARGINS goes ByRef to
    ''' match the native pointer argument, so its field layout must match the native struct.
    ''' </summary>
    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

    ''' <summary>
    ''' InitializeComponent creates the controls declared above. Until it returns, all of those
    ''' fields are Nothing, so any setup that touches controls must come after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when the form holds no container-tracked components, hence the
            ' check before disposing it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base Dispose sits in Finally so the window handle and child controls are released
            ' even if disposing a component throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
