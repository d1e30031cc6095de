' Stand-in for SautinSoft.ExcelToPdf (a workbook-to-PDF converter). ConvertFile writes the page settings
' (A4, orientation, margins) into every sheet of a copy of the workbook (NPOI), hands the copy on to
' LibreOffice (soffice --headless --convert-to pdf, Debian libreoffice-calc-nogui) and copies the PDF
' to the destination. It returns 0 on success, 1 when the workbook can't be read, 2 when the PDF can't
' be written, 3 when the conversion fails.
Imports NPOI.SS.UserModel

Namespace SautinSoft

    Public Class ExcelToPdf
        Public Enum eOutputFormat
            Pdf
        End Enum

        ''' <summary>
        ''' This stub never reads Serial; the real converter takes its licence key from it.
        ''' </summary>
        Public Property Serial As String = ""
        Public Property OutputFormat As eOutputFormat = eOutputFormat.Pdf
        Public ReadOnly Property PageStyle As New CPageStyle

        Public Class CPageStyle
            Public ReadOnly Property PageSize As New CPageSize
            Public ReadOnly Property PageMarginTop As New CMargin
            Public ReadOnly Property PageMarginBottom As New CMargin
            Public ReadOnly Property PageMarginLeft As New CMargin
            Public ReadOnly Property PageMarginRight As New CMargin
            Public ReadOnly Property PageOrientation As New COrientation
        End Class

        Public Class CPageSize
            ''' <summary>NPOI paper size code; 0 keeps the workbook's own.</summary>
            Friend PaperCode As Short
            Public Sub A4()
                PaperCode = 9
            End Sub
        End Class

        Public Class CMargin
            ''' <summary>Millimetres; Nothing keeps the workbook's own margin.</summary>
            Friend Millimetres As Single?
            Public Sub mm(ByVal value As Single)
                Millimetres = value
            End Sub
        End Class

        Public Class COrientation
            Friend IsLandscape As Boolean?
            Public Sub Portrait()
                IsLandscape = False
            End Sub
            Public Sub Landscape()
                IsLandscape = True
            End Sub
        End Class

        Public Function ConvertFile(ByVal inputFile As String, ByVal outputFile As String) As Integer
            Dim dir As String = Path.Combine(Path.GetTempPath(), "exceltopdf-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Try
                Dim copy As String = Path.Combine(dir, "workbook" & Path.GetExtension(inputFile))
                Try
                    Dim wb As IWorkbook
                    Using fs As New FileStream(inputFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        wb = WorkbookFactory.Create(fs)
                    End Using
                    For i As Integer = 0 To wb.NumberOfSheets - 1
                        ApplyPageStyle(wb.GetSheetAt(i))
                    Next
                    Using fs As New FileStream(copy, FileMode.Create)
                        wb.Write(fs)
                    End Using
                Catch ex As Exception
                    Return 1
                End Try

                ' A profile of its own, so that a LibreOffice already running doesn't take over the job.
                Dim profile As String = New Uri(Path.Combine(dir, "profile")).AbsoluteUri
                ' The conversion depends on an external soffice program that must be on the search
                ' path. The real converter does the work inside the .NET library itself, without
                ' LibreOffice.
                Dim psi As New ProcessStartInfo("soffice", "-env:UserInstallation=" & profile & " --headless --convert-to pdf --outdir """ & dir & """ """ & copy & """")
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True
                psi.RedirectStandardError = True
                Try
                    Using p As Process = Process.Start(psi)
                        p.StandardOutput.ReadToEnd()
                        p.StandardError.ReadToEnd()
                        p.WaitForExit()
                    End Using
                Catch ex As Exception
                    Return 3
                End Try
                Dim pdf As String = Path.ChangeExtension(copy, ".pdf")
                If Not File.Exists(pdf) Then Return 3
                Try
                    File.Copy(pdf, outputFile, True)
                Catch ex As Exception
                    Return 2
                End Try
                Return 0
            Finally
                Try
                    Directory.Delete(dir, True)
                Catch
                End Try
            End Try
        End Function

        Private Sub ApplyPageStyle(ByVal sheet As ISheet)
            With PageStyle
                If .PageSize.PaperCode <> 0 Then sheet.PrintSetup.PaperSize = .PageSize.PaperCode
                If .PageOrientation.IsLandscape.HasValue Then sheet.PrintSetup.Landscape = .PageOrientation.IsLandscape.Value
                SetMargin(sheet, MarginType.TopMargin, .PageMarginTop)
                SetMargin(sheet, MarginType.BottomMargin, .PageMarginBottom)
                SetMargin(sheet, MarginType.LeftMargin, .PageMarginLeft)
                SetMargin(sheet, MarginType.RightMargin, .PageMarginRight)
            End With
        End Sub

        Private Shared Sub SetMargin(ByVal sheet As ISheet, ByVal side As MarginType, ByVal m As CMargin)
            If m.Millimetres.HasValue Then sheet.SetMargin(side, m.Millimetres.Value / 25.4)
        End Sub
    End Class

End Namespace
