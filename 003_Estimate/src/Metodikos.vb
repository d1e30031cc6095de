' Opens one of two numbered method workbooks from the executable's folder into a spreadsheet view
' and saves edits back to that file. Button3.Tag carries the open file's number from the open
' buttons to the save button.
Imports SpreadsheetGear

Public Class Metodikos

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Button3.Tag = 1
        With WorkbookView1
            .GetLock()
            ' The view lock covers closing and reopening, and Finally releases it even if Open
            ' throws.
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\" & "Metodika_" & Button3.Tag & ".xls")
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        If Button3.Tag Is Nothing Then Exit Sub
        ' Saves in Excel 97-2003 format to the path built from the tag: tag 2 gives Metodika_2.xls
        ' beside the executable.
        WorkbookView1.ActiveWorkbook.SaveAs(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\" & "Metodika_" & Button3.Tag & ".xls", FileFormat.Excel8)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Button3.Tag = 2

        With WorkbookView1
            .GetLock()
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\" & "Metodika_" & Button3.Tag & ".xls")
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub Metodikos_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Saving does nothing until a method file has been opened.
        Button3.Tag = Nothing
    End Sub
End Class
