<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTempDOC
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
        Me.WorkbookView1 = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.SuspendLayout()
        '
        'WorkbookView1
        '
        Me.WorkbookView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WorkbookView1.Location = New System.Drawing.Point(0, 0)
        Me.WorkbookView1.Name = "WorkbookView1"
        Me.WorkbookView1.Size = New System.Drawing.Size(284, 262)
        Me.WorkbookView1.TabIndex = 0
        Me.WorkbookView1.WorkbookSetState = "lt-LT"
        '
        'frmTempDOC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.WorkbookView1)
        Me.Name = "frmTempDOC"
        Me.ShowInTaskbar = False
        Me.Text = "frmTempDOC"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WorkbookView1 As SpreadsheetGear.Windows.Forms.WorkbookView
End Class
