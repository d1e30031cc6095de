' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' the FormulaBar control above a WorkbookView: the active cell's address and its entry (formula),
' which the user may edit; Enter puts the entry into the cell, Escape drops it.
Namespace SpreadsheetGear.Windows.Forms

    Public Class FormulaBar
        Inherits UserControl
        Private ReadOnly NameBox As New TextBox With {.Dock = DockStyle.Left, .Width = 90, .ReadOnly = True, .TabStop = False}
        Private ReadOnly Box As New TextBox With {.Dock = DockStyle.Fill}
        Private View As WorkbookView

        Public Sub New()
            Controls.Add(Box) : Controls.Add(NameBox)
            AddHandler Box.KeyDown, AddressOf BoxKeyDown
        End Sub

        ' The view whose active cell the bar shows; unset, the first WorkbookView on the form.
        <ComponentModel.DefaultValue(GetType(WorkbookView), Nothing)>
        Public Property WorkbookView As WorkbookView
            Get
                Return View
            End Get
            Set(ByVal value As WorkbookView)
                If View IsNot Nothing Then RemoveHandler View.Showing, AddressOf Show
                View = value
                If View IsNot Nothing Then AddHandler View.Showing, AddressOf Show : View.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If View Is Nothing AndAlso FindForm() IsNot Nothing Then WorkbookView = FindView(FindForm())
        End Sub
        Private Shared Function FindView(ByVal parent As Control) As WorkbookView
            For Each c As Control In parent.Controls
                Dim v As WorkbookView = If(TryCast(c, WorkbookView), FindView(c))
                If v IsNot Nothing Then Return v
            Next
            Return Nothing
        End Function

        Private Overloads Sub Show(ByVal address As String, ByVal entry As String)
            NameBox.Text = address
            If Not Box.Focused AndAlso Box.Text <> entry Then Box.Text = entry
        End Sub

        Private Sub BoxKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If View Is Nothing Then Return
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                View.EnterFromBar(Box.Text)
            ElseIf e.KeyCode = Keys.Escape Then
                e.SuppressKeyPress = True
                View.Focus()
                View.Invalidate()
            End If
        End Sub
    End Class

End Namespace
