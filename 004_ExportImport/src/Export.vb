' Saves the workbook shown in the frmSPG workbook view as an Excel 97-2003 file for the SES3
' format, while the SES2004 export only tells the user it is unavailable.
Option Strict Off
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports SpreadsheetGear.Windows.Forms
Imports System.Math

Partial Module Export
    Public MVNT() As String
#Region " Exportuojamos Excel programos lentelės į su prosama programa suderintą formą."

    Public prosamaID As Long = 900000000
    Public prosamaEilNr As Long = 1

    Public Sub Export_SES3(ByVal FileName As String)
        Try
            ' Takes the view's lock before SaveAs; the Finally block releases it whether the save
            ' succeeds or fails.
            My.Forms.frmSPG.WorkbookView1.GetLock()
            My.Forms.frmSPG.WorkbookView1.ActiveWorkbook.SaveAs(FileName, SpreadsheetGear.FileFormat.Excel8)
        Catch ex As Exception
            MsgBox("Klaida saugant SES3 formatu: " & ex.Message)
        Finally
            My.Forms.frmSPG.WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Public Sub Export_SES2004(ByVal FileName As String)
        ' Only shows an information message, so no file is written.
        MsgBox("Ši galimybė nėra realizuota. Naudokitės kitais formatais (universaliuoju, Asteros, kt.).", MsgBoxStyle.Information, "Dėmesio!")
    End Sub
    Public VariantsToExport As String = ""
#End Region

End Module
