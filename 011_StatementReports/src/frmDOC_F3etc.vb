' A form that shows a SpreadsheetGear workbook in WorkbookView1 and offers toolbar actions on it:
' print through a modal preview dialog, save as XLS or Open XML, and a toolbar button that toggles
' like a checkbox. Every workbook access takes the view's lock and frees it in a Finally block, so
' the view is never left locked after an error. Closing this form also closes frmMain when
' frmMain.GristaF3 is set.
Imports SpreadsheetGear

Public Class frmDOC_F3etc

    ''' <summary>
    ''' Handles clicks on bDontShow. With Tag 0, 1 - Tag gives 1, and a second click gives 0 again,
    ''' so Tag must start as 0 or 1 for the glyph index to stay valid.
    ''' </summary>
    Private Sub bDontShow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDontShow.ItemClick
        'rodoma kaip checkbox
        'Nustato bDontShow.Tag reiksme is 1 - 0, arba is 0 - 1
        e.Item.Tag = 1 - e.Item.Tag
        'Uzkrauna du checkbox paveiksliukus (keyname 0 - nepazymetas, 1 - pazymetas)
        e.Item.Glyph = imglistCheck.Images(CInt(e.Item.Tag))
    End Sub
    Private Sub frmDOC_F3etc_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Grįžtama atgal į formos parinkimą arba atgal į pagrindinį meniu
        If My.Forms.frmMain.GristaF3 Then
            My.Forms.frmMain.Close()
        End If
    End Sub

    ''' <summary>
    ''' Skins are registered and enabled when the form loads, so the DevExpress look applies while
    ''' the form is shown.
    ''' </summary>
    Private Sub frmDOC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        System.Windows.Forms.Application.EnableVisualStyles()
    End Sub
    Private Sub bSpausdinti_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSpausdinti.ItemClick
        ' The lock covers building the print document and the whole modal preview, so the workbook
        ' cannot change while its pages are shown.
        WorkbookView1.GetLock()
        Try
            Dim printDoc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = CreatePrintDocument(WorkbookView1.ActiveWorkbook)
            ' Using disposes the print document only after ShowDialog returns.
            Using (printDoc)
                My.Forms.PrintPreview.Workbook_Document = WorkbookView1
                My.Forms.PrintPreview.Document = printDoc
                My.Forms.PrintPreview.ShowDialog(My.Forms.frmMain)
            End Using
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Only the active sheet's PrintArea is printed, as a single printable range.
    ''' </summary>
    Function CreatePrintDocument(ByVal workbook As IWorkbook) As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument
        Dim printableList As New List(Of IPrintable)
        Dim printable As IRange = workbook.ActiveWorksheet.Range(workbook.ActiveWorksheet.PageSetup.PrintArea)

        printableList.Add(printable)

        Return New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(printableList)
    End Function

    Private Sub bSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSaveAs.ItemClick
        With dSaveFile
            .Filter = "Microsoft Excel (*.xls)|*.xls|Microsoft Excel (*.xml)|*xml|PDF (*.pdf)|*.pdf|Tekstinis (*txt)|*.txt"
            Select Case .ShowDialog
                Case System.Windows.Forms.DialogResult.Cancel
                    'Nieko nedaroma
                Case Else
                    ' FilterIndex starts at 1 and follows the order of the pairs in Filter, so 1
                    ' is XLS and 2 is XML.
                    Select Case .FilterIndex
                        Case 1
                            'Excel XLS formatas
                            Export_ExcelXLS(.FileName)
                        Case 2
                            'Excel XML formatas
                            Export_ExcelXML(.FileName)
                        Case 3
                            'PDF formatas
                        Case 4
                            'Tekstinis formatas
                    End Select
            End Select
        End With
    End Sub

    Sub Export_ExcelXLS(ByVal FileName As String)
        ' A failed save shows its message in a box and is not passed on to the caller.
        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.SaveAs(FileName, SpreadsheetGear.FileFormat.Excel8)
        Catch ex As System.Exception
            MsgBox("Klaida saugant Excel XLS formatu: " & ex.Message)
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub
    Sub Export_ExcelXML(ByVal FileName As String)
        Try
            WorkbookView1.GetLock()
            ' Same flow as Export_ExcelXLS, but saved in the Open XML workbook format.
            WorkbookView1.ActiveWorkbook.SaveAs(FileName, SpreadsheetGear.FileFormat.OpenXMLWorkbook)
        Catch ex As System.Exception
            MsgBox("Klaida saugant Excel XML formatu: " & ex.Message)
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

End Class
