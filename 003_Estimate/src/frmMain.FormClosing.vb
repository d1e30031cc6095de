' Runs when the main form closes and decides whether closing goes ahead. It ends any still-running
' pIterpti process and writes a backup without disturbing the workbook's modified flag. If the
' workbook changed, it asks the user whether to save, saving in place, to a relocated folder or to
' a temp fallback. It then deletes leftover samata/aktas work files and logs each step to a
' timestamped log. Finally it stores the window layout, ribbon tab, status-bar state and toolbar
' layout for the next start.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Data.SQLite
Imports System.Management

Imports DevExpress.XtraBars
Imports SpreadsheetGear.Data
Imports SpreadsheetGear.BaseTypes
Imports SpreadsheetGear.Windows.Forms
Imports SpreadsheetGear
Imports System.Xml

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Variables"
#End Region

#Region "Form'o valdymas"

    ''' <summary>
    ''' Every path that sets e.Cancel closes the log first and leaves before the settings and
    ''' toolbar layout are stored, so a cancelled close leaves those untouched.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The process is killed only if it exists and has not already exited.
        If Not pIterpti Is Nothing Then
            If pIterpti.HasExited = False Then
                pIterpti.Kill()
            End If
        End If

        Dim sFileNameXLS As String
        ' Only the day is padded to two digits; month, hour, minute and second are not, so month 3
        ' adds "3" while day 5 adds "05". The file sits in a TEMP folder under the parent of the
        ' startup directory, and only its ".log" companion is opened below.
        sFileNameXLS = FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\TEMP\" & "samata" & Year(Now) & Month(Now) & Strings.Right("00" & DateAndTime.Day(Now), 2) & Hour(Now) & Minute(Now) & Second(Now) & ".xls"
        Dim bModified As Boolean
        Try
            With WorkbookView1
                ' The flag is read before SaveToBackup and written back under the workbook lock,
                ' so the save prompt below sees the state the user left, whatever the backup does
                ' to it. Any failure in this block is ignored so closing can continue.
                bModified = .ActiveWorkbook.IsModified
                SaveToBackup("C")
                .GetLock()
                .ActiveWorkbook.IsModified = bModified
                .ReleaseLock()
            End With
        Catch ex As Exception

        End Try
        ' Append is False, so a log with the same name is overwritten rather than extended.
        Dim log As System.IO.StreamWriter = FileIO.FileSystem.OpenTextFileWriter(sFileNameXLS + ".log", False)

        If WorkbookView1.ActiveWorkbook.IsModified = True Then
            log.WriteLine("Sąmata buvo modifikuota")
            ' The answer is matched against vbCancel, vbYes and vbNo; any other value matches no
            ' case and closing continues without saving.
            Select Case My.Forms.myInputMessageBox.MyMessageBox("Dėmesio!", "Išsaugoti dokumento pakeitimus?", "Jei pasirinksite 'Atšaukti', galėsite rįžti į dokumentą", "Taip|Ne|Atšaukti")
                Case vbCancel
                    log.WriteLine("Uždarymas nutrauktas (atsakymas Cancel)")
                    log.Close()
                    e.Cancel = True
                    Exit Sub
                Case vbYes
                    log.WriteLine("Išsaugoma prieš uždarymą")
                    ' If the workbook's folder still exists it is saved in place; otherwise
                    ' GetChangedDirectory supplies a new full path, with an empty string meaning
                    ' none was found.
                    If FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName)) = True Then
                        log.WriteLine("Sąmatos direktorija nebuvo pakeista")
                        Try 'issaugom samata
                            WorkbookView1.GetLock()
                            ' On failure the form stays open and the user is told why; the Finally
                            ' block releases the lock even on the Exit Sub inside the Catch.
                            WorkbookView1.ActiveWorkbook.Save()
                            log.WriteLine("Sąmata išsaugota")
                        Catch ex As Exception
                            log.WriteLine("Sąmata NEišsaugota, problema: " + ex.Message)
                            log.Close()
                            MsgBox("Sąmata neišsaugota: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            e.Cancel = True
                            Exit Sub
                        Finally
                            WorkbookView1.ReleaseLock()
                        End Try
                        Try 'panaikinam laik.failus
                            ' Kill with a wildcard deletes every matching file and raises an error
                            ' when none match, so each pattern gets its own Try and a failure on
                            ' one still lets the other run.
                            Kill(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName) + "\samata.*.xls")
                            log.WriteLine("Išvalyti laikini failai")
                        Catch ex As Exception
                            log.WriteLine("Laikini failai NEišvalyti, problema: " + ex.Message)
                        End Try
                        Try 'panaikinam laik.failus
                            Kill(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName) + "\aktas.*.xls")
                            log.WriteLine("Išvalyti laikini failai")
                        Catch ex As Exception
                            log.WriteLine("Laikini failai NEišvalyti, problema: " + ex.Message)
                        End Try
                    Else
                        log.WriteLine("Sąmatos direktorija BUVO pakeista")
                        Dim sNewDirName As String = GetChangedDirectory(WorkbookView1.ActiveWorkbook.FullName)
                        If sNewDirName <> "" Then
                            log.WriteLine("Nauja sąmatos direktorija: " + sNewDirName)
                            Try 'issaugom samata
                                WorkbookView1.GetLock()
                                ' The returned path is the full file name for SaveAs, and its
                                ' parent folder is where the work files are cleared.
                                WorkbookView1.ActiveWorkbook.SaveAs(sNewDirName, FileFormat.Excel8)
                                log.WriteLine("Sąmata išsaugota")
                            Catch ex As Exception
                                log.WriteLine("Sąmata NEišsaugota, problema: " + ex.Message)
                                log.Close()
                                MsgBox("Sąmata neišsaugota: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                                e.Cancel = True
                                Exit Sub
                            Finally
                                WorkbookView1.ReleaseLock()
                            End Try
                            Try 'panaikinam laik.failus
                                Kill(FileIO.FileSystem.GetParentPath(sNewDirName) + "\samata.*.xls")
                                log.WriteLine("Išvalyti laikini failai")
                            Catch ex As Exception
                                log.WriteLine("Laikini failai NEišvalyti, problema: " + ex.Message)
                            End Try
                            Try 'panaikinam laik.failus
                                Kill(FileIO.FileSystem.GetParentPath(sNewDirName) + "\aktas.*.xls")
                                log.WriteLine("Išvalyti laikini failai")
                            Catch ex As Exception
                                log.WriteLine("Laikini failai NEišvalyti, problema: " + ex.Message)
                            End Try
                        Else
                            'kazkas netvarkoj su direktorijom - gal jas istryne jau uzdarius documenta
                            'ieskom kur saugot samata
                            log.WriteLine("Neįmanoma rasti kur saugoti sąmatą. saugoma atsarginė kopija")
                            ' Used when neither the original folder nor a changed one can be
                            ' found; the workbook is then written to the user's temp directory and
                            ' no work files are deleted.
                            MsgBox("Kažkas netvarkoj su sąmatos direktorija (" & WorkbookView1.ActiveWorkbook.FullName & ")! Nedelsiant skambinkite +37060000000", MsgBoxStyle.Critical, "Dėmesio!")
                            Try
                                WorkbookView1.GetLock()
                                ' The fallback name holds the full date and time to the second.
                                WorkbookView1.ActiveWorkbook.SaveAs(FileIO.SpecialDirectories.Temp & "\samata" & Now.ToString("yyyyMMddHHmmss") & ".xls", FileFormat.Excel8)
                            Catch ex As Exception
                                log.WriteLine("Sąmata NEišsaugota, problema: " + ex.Message)
                                log.Close()
                                MsgBox("Sąmata neišsaugota: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                                e.Cancel = True
                                Exit Sub
                            Finally
                                WorkbookView1.ReleaseLock()
                            End Try
                        End If
                    End If
                ' Declining to save still clears the work files, but failures here are neither
                ' logged nor reported.
                Case vbNo
                    log.WriteLine("Sąmata NESAUGOMA (atsakymas NE)")
                    Try 'panaikinam laik.failus
                        Kill(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName) + "\samata.*.xls")
                    Catch ex As Exception

                    End Try
                    Try 'panaikinam laik.failus
                        Kill(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName) + "\aktas.*.xls")
                    Catch ex As Exception

                    End Try
            End Select

        Else
            ' An unmodified workbook needs no prompt; only the work files beside it are cleared,
            ' with outcomes logged.
            Try 'panaikinam laik.failus
                Kill(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName) + "\samata.*.xls")
                log.WriteLine("Išvalyti laikini failai")
            Catch ex As Exception
                log.WriteLine("Laikini failai NEišvalyti, problema: " + ex.Message)
            End Try
            Try 'panaikinam laik.failus
                Kill(FileIO.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName) + "\aktas.*.xls")
                log.WriteLine("Išvalyti laikini failai")
            Catch ex As Exception
                log.WriteLine("Laikini failai NEišvalyti, problema: " + ex.Message)
            End Try
        End If
        log.Close()

        ' These values are restored from My.Settings on a later start; the ribbon tab is stored by
        ' page index, so reordering pages changes which tab comes back.
        With My.Settings
            .FormState = Me.WindowState
            .FormLeft = Me.Left
            .FormTop = Me.Top
            .FormWidth = Me.Width
            .FormHeight = Me.Height
            .Ribbon_ActiveTab = Ribbon.SelectedPage.PageIndex
            .StatusBar = bStatusBar.Checked
        End With
        'ipasom barus
        Try
            ' The toolbar layout is written next to the executable; a failed write is ignored so
            ' it never blocks closing.
            Ribbon.Toolbar.SaveLayoutToXml(Application.StartupPath + "\estimate_ToolBarsLayout.xml")
        Catch ex As Exception

        End Try
    End Sub


#End Region

End Class
