<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDOCtoDOC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDOCtoDOC))
        Me.wbFrom = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.wbTo = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.SuspendLayout()
        '
        'wbFrom
        '
        resources.ApplyResources(Me.wbFrom, "wbFrom")
        Me.wbFrom.Name = "wbFrom"
        Me.wbFrom.WorkbookSetState = resources.GetString("wbFrom.WorkbookSetState")
        '
        'wbTo
        '
        resources.ApplyResources(Me.wbTo, "wbTo")
        Me.wbTo.Name = "wbTo"
        Me.wbTo.WorkbookSetState = resources.GetString("wbTo.WorkbookSetState")
        '
        'frmDOCtoDOC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.wbTo)
        Me.Controls.Add(Me.wbFrom)
        Me.Name = "frmDOCtoDOC"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbFrom As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents wbTo As SpreadsheetGear.Windows.Forms.WorkbookView
End Class
