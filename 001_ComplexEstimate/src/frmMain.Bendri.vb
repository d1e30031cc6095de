Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Printing

''' <summary>
''' Suvestinės lango mygtukai, bendri kompleksinei (001) ir objektinei (006) sąmatai: sudaryti iš
''' naujo, išsaugoti, išsaugoti kaip, spausdinti.
''' </summary>
Partial Public Class frmMain

    Private Sub BarButtonItem2_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        ' Atidarytas failas (…\suvestine -=1ae\suvestine.xls) sudaromas iš naujo iš jo komplekso ar
        ' objekto aplanko, du lygiais aukščiau.
        Dim cmdLine As String = Command()
        ' Only a bare path ending in .xls, in any case, is turned into a folder: X\suvestine
        ' -=1ae\suvestine.xls gives X. A pipe-separated line, or any other text, is passed on
        ' unchanged.
        If InStr(cmdLine, "|") = 0 And UCase(cmdLine).EndsWith(".XLS") Then
            cmdLine = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(cmdLine))
        End If
        ' There is no Try here, so an exception from CreateNew leaves this click handler instead
        ' of being shown as a message.
        GatherData.CreateNew(cmdLine)
    End Sub

    Private Sub bSaveAs_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSaveAs.ItemClick
        Try
            WorkbookView1.GetLock()
            ' Saves to the workbook's current path and format. Finally releases the lock whether
            ' or not Save throws.
            WorkbookView1.ActiveWorkbook.Save()
        Catch ex As Exception
            MsgBox("Klaida išsaugojant: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub BarButtonItem4_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Dim sfd As New SaveFileDialog
        ' Filter indices count from 1: index 2 is the *.xlsx entry, and every other index, here
        ' only 1, saves as Excel8 (.xls).
        sfd.Filter = "Microsoft Excel|*.xls|OpenXMLWorkbook|*.xlsx"
        sfd.Title = "Išsaugoti kaip..."
        ' A cancelled dialog returns before the lock is taken, so nothing is locked or saved.
        If sfd.ShowDialog() <> DialogResult.OK Then Exit Sub
        Try
            WorkbookView1.GetLock()
            ' The format follows the chosen filter, not the extension typed into the file name.
            WorkbookView1.ActiveWorkbook.SaveAs(sfd.FileName, If(sfd.FilterIndex = 2, FileFormat.OpenXMLWorkbook, FileFormat.Excel8))
        Catch ex As Exception
            MsgBox("Klaida išsaugojant: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub BarButtonItem1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        ' The lock is held for as long as the modal preview stays open and is released only after
        ' it closes.
        WorkbookView1.GetLock()
        Try
            Dim pp As PrintPreview = My.Forms.PrintPreview
            pp.Workbook_Document = WorkbookView1
            ' Using disposes the print document once the preview dialog has closed.
            Using doc As WorkbookPrintDocument = pp.CreatePrintDocument(WorkbookView1.ActiveWorkbook)
                pp.Document = doc
                pp.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

End Class
