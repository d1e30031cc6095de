' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' the FormulaBar control above a WorkbookView. For now a plain box showing the active cell's entry.
Namespace SpreadsheetGear.Windows.Forms

    Public Class FormulaBar
        Inherits UserControl
        Private ReadOnly Box As New TextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}

        Public Sub New()
            Controls.Add(Box)
        End Sub

        ' The view whose active cell the bar shows.
        <ComponentModel.DefaultValue(GetType(WorkbookView), Nothing)>
        Public Property WorkbookView As WorkbookView
    End Class

End Namespace
