' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' WorkbookPrintDocument, a PrintDocument over ranges of workbooks (the workbook work is handed on
' to NPOI through the engine classes). For now it prints each range as a plain grid of cell texts.
Imports System.Drawing
Imports System.Drawing.Printing
Namespace SpreadsheetGear.Drawing.Printing

    Public Class WorkbookPrintDocument
        Inherits PrintDocument
        Private ReadOnly Items As List(Of IPrintable)
        Private Part, NextRow As Integer

        Public Sub New(ByVal printables As List(Of IPrintable))
            Items = If(printables, New List(Of IPrintable))
        End Sub

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            Part = 0 : NextRow = -1
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If Part >= Items.Count Then e.HasMorePages = False : Return
            Dim r As Rng = CType(Items(Part), Rng)
            If NextRow < 0 Then NextRow = r.R1
            Dim f As New Font("Arial", 8)
            Dim y As Single = e.MarginBounds.Top
            While NextRow <= r.R2 AndAlso y < e.MarginBounds.Bottom
                Dim rh As Single = CSng(New Rng(r.W, NextRow, 0, NextRow, 0).RowHeight) * 100 / 72
                Dim x As Single = e.MarginBounds.Left
                For c As Integer = r.C1 To r.C2
                    Dim cw As Single = CSng(r.W.S.GetColumnWidth(c) / 256.0 * 7) * 100 / 96
                    e.Graphics.DrawString(r.W.Cells(NextRow, c).Text, f, Brushes.Black, New RectangleF(x, y, cw, rh))
                    x += cw
                Next
                y += rh : NextRow += 1
            End While
            If NextRow > r.R2 Then Part += 1 : NextRow = -1
            e.HasMorePages = Part < Items.Count
        End Sub
    End Class

End Namespace
