<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIkainis
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIkainis))
        Me.wbFragmentas = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.tPavadinimas = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'wbFragmentas
        '
        resources.ApplyResources(Me.wbFragmentas, "wbFragmentas")
        Me.wbFragmentas.Name = "wbFragmentas"
        Me.wbFragmentas.WorkbookSetState = resources.GetString("wbFragmentas.WorkbookSetState")
        Me.wbFragmentas.ActiveWorkbook = Me.wbFragmentas.ActiveWorkbookSet.Workbooks.Open(IO.Path.Combine(Application.StartupPath, "frmIkainis.xls"))
        '
        'tPavadinimas
        '
        resources.ApplyResources(Me.tPavadinimas, "tPavadinimas")
        Me.tPavadinimas.Name = "tPavadinimas"
        '
        'frmIkainis
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tPavadinimas)
        Me.Controls.Add(Me.wbFragmentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmIkainis"
        Me.ShowInTaskbar = False
        Me.TransparencyKey = System.Drawing.Color.DarkGray
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wbFragmentas As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents tPavadinimas As System.Windows.Forms.Label
End Class
