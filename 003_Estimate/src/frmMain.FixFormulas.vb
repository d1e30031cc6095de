' Turns formula templates with bracketed column placeholders into worksheet formulas, using the
' columns of named ranges on the given sheet.
Imports System.Data.SQLite
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.Utils
Imports SpreadsheetGear
Imports SpreadsheetGear.Data
Imports SpreadsheetGear.AdvancedFormatting

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


#Region "Functions"
 

    Function FixPapStFormulas(s As String, ByRef ws As SpreadsheetGear.IWorksheet, row As Long) As String
        ' Each placeholder becomes a same-row R1C1 reference; the zero-based column gets 1 added,
        ' so a cSuma range in column index 5 yields "RC6".
        s = Replace(s, "[DARBAS]", "RC" & ws.Cells("cDarbas").Column + 1)
        s = Replace(s, "[MEDZIAGOS]", "RC" & ws.Cells("cMedziagos").Column + 1)
        s = Replace(s, "[MECHANIZMAI]", "RC" & ws.Cells("cMechanizmai").Column + 1)
        s = Replace(s, "[KAINA]", "RC" & ws.Cells("cKaina").Column + 1)
        s = Replace(s, "[SUMA]", "RC" & ws.Cells("cSuma").Column + 1)
        s = Replace(s, "[KIEKIS]", "RC" & ws.Cells("cKiekis").Column + 1)

        ' The leading "=" marks the result as a formula.
        Return "=" & s
    End Function

    Function FixFormulaFromInsert(Formula As String) As String

        Dim FormulaRet As String = Formula
        ' Text not starting with "=" is returned as is.
        If Strings.Left(Formula, 1) <> "=" Then
            Return Formula
        End If

        Return FormulaRet
    End Function

#End Region

End Class
