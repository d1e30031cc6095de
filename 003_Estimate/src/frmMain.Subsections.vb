' Ribbon and context-menu handlers that edit the estimate sheet in WorkbookView1, almost always
' between GetLock and ReleaseLock. Rows are found through defined names such as cPavadinimas,
' cPozymis and cKodas. The marker in the cPozymis column (column 11 in bSubsection_set) sorts the
' rows: 1 to 99 are lines under the nearest row above them with another marker, 1000 to 2999 are
' group rows, and "4000-01" ends the body. Some handlers pack rows into a command-line string for
' DBManager.exe or InsertFromDB.exe in the startup folder, and InsertSearch reads the second one's
' output through DataReceivedFromInsert. A timer writes .xls backups named by CodeStamp and
' TimeStamp.
Imports SpreadsheetGear

Imports DevExpress.XtraEditors

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private Sub bCheck_NeperskaiciuotiRedaguotu_CheckedChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCheck_NeperskaiciuotiRedaguotu.ItemClick
        ' Tag holds 0 or 1. The glyph is taken with the old value before Tag flips, so Tag 0 shows
        ' image 0 and becomes 1.
        e.Item.Glyph = ImageCollectionCheck.Images(CInt(e.Item.Tag))
        e.Item.Tag = 1 - e.Item.Tag
    End Sub

    Private Sub bCheck_KainaSuTransportu_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCheck_KainaSuTransportu.ItemClick
        ' Same two-state toggle as bCheck_NeperskaiciuotiRedaguotu.
        e.Item.Glyph = ImageCollectionCheck.Images(CInt(e.Item.Tag))
        e.Item.Tag = 1 - e.Item.Tag
    End Sub

    Private Sub bSubsection_set_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSubsection_set.ItemClick
        Dim MyStart As Long = 0
        Dim MyEnd As Long = 0

        SaveForUndo()

        WorkbookView1.GetLock()

        With WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection
            ' RangeSelection.Row is zero-based. Adding 1 makes MyStart and MyEnd 1-based row
            ' numbers for the "n:n" range strings, so every Cells() call below subtracts 1 again.
            ' For zero-based rows 10 to 14, MyStart is 11 and MyEnd is 16, the row below them.
            MyStart = .Row + 1
            MyEnd = .Row + .RowCount + 1
        End With

        With WorkbookView1.ActiveWorksheet
            ' MyStart climbs while its own row has a marker from 1 to 999, so it ends on the
            ' nearest row at or above the selection top without one. With markers 0, 5, 5 on rows
            ' 9, 10, 11 and a selection starting at row 11, MyStart goes 11, 10, 9. Val("2000-01")
            ' is 2000 and an empty cell gives 0, so both stop the climb.
            Do While Val(.Cells(MyStart - 1, 11).Value) > 0 And Val(.Cells(MyStart - 1, 11).Value) < 1000
                MyStart -= 1
            Loop

            ' Same rule downwards: MyEnd stops on the first row, from the one below the
            ' selection on, whose marker is not 1 to 999.
            Do While Val(.Cells(MyEnd - 1, 11).Value) > 0 And Val(.Cells(MyEnd - 1, 11).Value) < 1000
                MyEnd += 1
            Loop

            ' Stays False unless the upward scan meets a marker that allows a new group here.
            Dim pozicijuCount As Boolean = False

            ' Walks from the row just above the block up to the first row below the cPavadinimas
            ' header. The first dashed marker, or plain marker from 1000 to 2999, that it meets
            ' decides the outcome.
            For i As Long = MyStart - 1 To .Cells("cPavadinimas").Row + 2 Step -1
                ' A dashed marker is judged by the number before its first dash.
                If InStr(.Cells(i - 1, 11).Text, "-") > 0 Then
                    ' A dashed marker with prefix 2000 to 2999, like the "2000-01" passed to
                    ' SectionEnd below, allows the group. Any other prefix refuses it.
                    If Val(Split(.Cells(i - 1, 11).Text, "-")(0)) >= 2000 And Val(Split(.Cells(i - 1, 11).Text, "-")(0)) < 3000 Then
                        pozicijuCount = True
                        Exit For
                    ElseIf Val(Split(.Cells(i - 1, 11).Text, "-")(0)) >= 1000 And Val(Split(.Cells(i - 1, 11).Text, "-")(0)) < 2000 Then
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    Else
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                Else
                    ' A plain 2000 to 2999 marker refuses, and a plain 1000 to 1999 marker allows.
                    ' Other plain values (0, 1 to 99, empty) let the scan go on upward.
                    If .Cells(i - 1, 11).Value >= 2000 And .Cells(i - 1, 11).Value < 3000 Then
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    ElseIf .Cells(i - 1, 11).Value >= 1000 And .Cells(i - 1, 11).Value < 2000 Then
                        pozicijuCount = True
                        Exit For
                    End If
                End If
            Next

            ' The scan reached the header without a deciding marker.
            If pozicijuCount = False Then
                myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
                WorkbookView1.ReleaseLock()
                Exit Sub
            End If

            Dim myTitle As String
            ' An empty answer leaves the sheet unchanged, although SaveForUndo has already run.
            myTitle = myInputMessageBox.MyInputBox("Skyrius", "Skyriaus pavadinimas:", "Sąmatos suskirstymas skyriais nors ir nėra būtinas, tačiau ženkliai palengvina jos skaitymą", "", "")

            If myTitle <> "" Then
                ' The first insert pushes the block down one row, so the row below it moves from
                ' MyEnd to MyEnd + 1. The second insert then lands directly under the block. With
                ' MyStart 11 and MyEnd 16, the block moves to 12 to 16 and the new rows are 11 and
                ' 17.
                .Range(MyStart & ":" & MyStart).EntireRow.Insert()
                .Range(MyEnd + 1 & ":" & MyEnd + 1).EntireRow.Insert()

                ' Both calls get 1-based row numbers of the new rows, plus the group's first row
                ' for the closing one.
                SectionStart(myTitle, MyStart, "2000")
                SectionEnd(MyEnd + 1, MyStart, "2000-01")

                ' Cells is zero-based, so this selects 1-based row MyEnd + 1, the new closing row.
                .Cells(MyEnd, 1).Select()
            End If
        End With

        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub bSubsection_delete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSubsection_delete.ItemClick
        bDelete.PerformClick()
    End Sub

    Private Sub bIterpti_Ikaini_nodrop_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIterpti_Ikaini_nodrop.ItemClick
        bInsert_Ikainis.PerformClick()
    End Sub

    Private Sub BarButtonItem3_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorksheet
            ' Works only on a row with an empty marker, then gathers it with the 1 to 99 rows that
            ' follow it.
            Dim currentrow As Long = .WindowInfo.ActiveCell.Row
            Dim currentPozitive As String = .Cells(currentrow, .Cells("cPozymis").Column).Text

            If Trim(currentPozitive) = "" Then
                Dim m As String

                ' Message layout: "I", then code}name}unit of the head row. Each following line
                ' adds "|" and eight "}"-separated fields. A head row with code K1, name N and
                ' unit m starts as "IK1}N}m".
                m = "I" & .Cells(currentrow, .Cells("cKodas").Column).Text & _
                                "}" & .Cells(currentrow, .Cells("cPavadinimas").Column).Text & _
                                "}" & .Cells(currentrow, .Cells("cMatoVnt").Column).Text

                currentrow += 1
                currentPozitive = .Cells(currentrow, .Cells("cPozymis").Column).Text

                ' Collection stops at the first row whose marker is not 1 to 99, such as the next
                ' head row, a group row or an empty row.
                Do While Val(currentPozitive) > 0 And Val(currentPozitive) < 100
                    ' cNorma is sent as its raw value here, but as displayed text in
                    ' BarButtonItem4.
                    m = m & "|" & .Cells(currentrow, .Cells("cKodas").Column).Text & _
                            "}" & .Cells(currentrow, .Cells("cPavadinimas").Column).Text & _
                            "}" & .Cells(currentrow, .Cells("cMatoVnt").Column).Text & _
                            "}" & .Cells(currentrow, .Cells("cNorma").Column).Value & _
                            "}" & .Cells(currentrow, .Cells("cKaina").Column).Text & _
                            "}" & .Cells(currentrow, .Cells("cPozymis").Column).Text & _
                            "}" & .Cells(currentrow, .Cells("cKainosKodas").Column).Text & _
                            "}" & .Cells(currentrow, .Cells("cKainosKoef").Column).Text

                    currentrow += 1
                    currentPozitive = .Cells(currentrow, .Cells("cPozymis").Column).Text
                Loop
                Dim pStart As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "DBManager.exe", m)
                pStart.WindowStyle = ProcessWindowStyle.Normal
                pStart.Arguments = m
                ' UseShellExecute must be False for the standard stream redirections to be
                ' allowed.
                pStart.UseShellExecute = False
                pStart.RedirectStandardOutput = True
                pStart.RedirectStandardInput = True
                Dim myProcess As Process = Process.Start(pStart)
            Else
                Beep()
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub BarButtonItem4_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorksheet
            ' The mirror of BarButtonItem3: it works only on a line row (marker 1 to 99) and sends
            ' just that row.
            Dim currentrow As Long = .WindowInfo.ActiveCell.Row
            Dim currentPozitive As String = .Cells(currentrow, .Cells("cPozymis").Column).Text

            If Val(currentPozitive) > 0 And Val(currentPozitive) < 100 Then
                Dim m As String

                ' "R|" followed by the same eight "}"-separated fields that BarButtonItem3 sends
                ' for each line row.
                m = "R|" & .Cells(currentrow, .Cells("cKodas").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cPavadinimas").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cMatoVnt").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cNorma").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cKaina").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cPozymis").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cKainosKodas").Column).Text & _
                        "}" & .Cells(currentrow, .Cells("cKainosKoef").Column).Text

                Dim pStart As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "DBManager.exe", m)
                pStart.WindowStyle = ProcessWindowStyle.Normal
                pStart.Arguments = m
                pStart.UseShellExecute = False
                pStart.RedirectStandardOutput = True
                pStart.RedirectStandardInput = True
                Dim myProcess As Process = Process.Start(pStart)
            Else
                Beep()
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub cmSSSmenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmSSSmenu.Click
        ' Switches the sheet's right-click menu to DefaultContextmenu.
        WorkbookView1.ContextMenuStrip = DefaultContextmenu
    End Sub

    Private Sub cmInsertIkainis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmInsertIkainis.Click
        bInsert_Ikainis.PerformClick()
    End Sub

    Private Sub cmInsertResursas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmInsertResursas.Click
        bInsert_Resursas.PerformClick()
    End Sub

    Private Sub cmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCopy.Click
        bCopy.PerformClick()
    End Sub

    Private Sub cmCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCut.Click
        bCut.PerformClick()
    End Sub

    Private Sub cmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmPaste.Click
        bPaste.PerformClick()
    End Sub

    Private Sub bFreezePanes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFreezePanes.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorksheet.WindowInfo.FreezePanes = True
            .ReleaseLock()
        End With
    End Sub

    Private Sub bUnfreezePanes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnfreezePanes.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorksheet.WindowInfo.FreezePanes = False
            .ReleaseLock()
        End With
    End Sub

    Private Sub RepositoryItemColorEdit12_buttonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositoryItemButtonEdit12.ButtonClick
        ' The button and the Enter key both pass the editor's current text to InsertSearch through
        ' late binding.
        InsertSearch(sender.editvalue)
    End Sub

    Private Sub RepositoryItemButtonEdit12_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RepositoryItemButtonEdit12.KeyDown
        If e.KeyCode = Keys.Enter Then
            InsertSearch(sender.editvalue)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection to the row where an insertion should go, then starts InsertFromDB.exe
    ''' with the currency code and rate, the search text and an optional demo flag.
    ''' </summary>
    Public Sub InsertSearch(ByVal searchstring As String)
        Dim mstring As String = ""

        Try
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                ' Built first, so if the named currency cells are missing the exception leaves
                ' mstring empty and the search still starts.
                mstring = .Cells("Valiuta_Kodas").Value & "|" & .Cells("Valiuta_Kursas").Value

                Dim currentrow As Long = .WindowInfo.RangeSelection.Row
                ' RangeSelection.Row is zero-based. Rows at or above the header move the selection
                ' to the first row below it.
                If currentrow < .Cells("cPavadinimas").Row + 1 Then
                    .Cells("cPavadinimas").Offset(1, 0).Select()
                Else
                    Dim pozitive_I As String = .Cells(currentrow, .Cells("cPozymis").Column).Value
                    ' Climbs over line rows (1 to 99) to their head row, so a search started on a
                    ' line targets its head row. From a line at row 20 under a head at row 17,
                    ' currentrow ends at 17.
                    Do While Val(pozitive_I) < 100 And Val(pozitive_I) > 0
                        currentrow -= 1
                        pozitive_I = .Cells(currentrow, .Cells("cPozymis").Column).Value
                    Loop

                    .Cells(currentrow, 1).Select()

                    ' Partial match, searching by columns from the cell after cPozymis. If no cell
                    ' contains "4000-01", Find gives Nothing, the .Row access throws, the empty
                    ' Catch swallows it, and the selection stays on the head row.
                    Dim pradzia As Long = .Cells.Find("4000-01", .Cells("cPozymis"), FindLookIn.Formulas, LookAt.Part, SearchOrder.ByColumns, SearchDirection.Next, False).Row

                    ' A head row below the end marker is pulled back to the end-marker row.
                    If currentrow > pradzia Then
                        .Cells(pradzia, 1).Select()
                    End If
                End If
            End With
        Catch ex As Exception
        Finally
            WorkbookView1.ReleaseLock()
        End Try

        Dim thisprocess() As Process = Process.GetProcessesByName("Iterpti")

        If UBound(thisprocess) > 0 Then
            thisprocess(0).StandardInput.WriteLine("Hoho")
        Else
            Dim pamaina As String = ""

            If DemoMode = True Then
                pamaina = "|DEMO"
            End If

            Dim pStart As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe")
            pStart.WindowStyle = ProcessWindowStyle.Normal
            ' With code EUR and rate 1 the arguments read "EUR|1/SEARCHabc", and with DemoMode
            ' "EUR|1/SEARCHabc|DEMO".
            pStart.Arguments = mstring & "/SEARCH" & searchstring & pamaina
            pStart.UseShellExecute = False
            pStart.RedirectStandardOutput = True
            pStart.RedirectStandardInput = True
            Dim myProcess As Process = Process.Start(pStart)

            myProcess.EnableRaisingEvents = True

            ' The handler is attached before BeginOutputReadLine so no line is missed. Each output
            ' line arrives on a thread-pool thread, not the UI thread.
            AddHandler myProcess.OutputDataReceived, AddressOf DataReceivedFromInsert
            myProcess.BeginOutputReadLine()
        End If
    End Sub

    Private Sub BarButtonItem14_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem14.ItemClick
        With WorkbookView1
            .GetLock()
            ' The Down state decides both the view and the saved setting. Outline levels are
            ' rebuilt each time the outline is switched on.
            If BarButtonItem14.Down = True Then
                OutlineDocument2()
                .ActiveWorksheetWindowInfo.DisplayOutline = True
                My.Settings.DisplayOutline = True
            Else
                .ActiveWorksheetWindowInfo.DisplayOutline = False
                My.Settings.DisplayOutline = False
            End If
            .ReleaseLock()
        End With
    End Sub

    Private Sub OutlineDocument2()
        With WorkbookView1
            .GetLock()

            Dim eilute As Long = 0
            Dim pozicija As String

            With .ActiveWorksheet
                ' Old grouping is cleared first, so rows that match no marker range end up with no
                ' level.
                .UsedRange.EntireRow.ClearOutline()

                eilute = .Cells("cPavadinimas").Row + 1
                pozicija = .Cells(eilute, .Cells("cPozymis").Column).Text

                ' A "4000-01" marker closes the estimate body; without one the loop stops after
                ' the last used row.
                Do Until pozicija = "4000-01" Or eilute >= .UsedRange.Row + .UsedRange.RowCount
                    If Val(pozicija) = 0 Then
                        .Cells(eilute, 1).EntireRow.OutlineLevel = 3
                    ElseIf Val(pozicija) > 0 And Val(pozicija) < 100 Then
                        .Cells(eilute, 1).EntireRow.OutlineLevel = 4
                    ElseIf Val(pozicija) >= 1000 And Val(pozicija) < 2000 Then
                        .Cells(eilute, 1).EntireRow.OutlineLevel = 1
                    ElseIf Val(pozicija) >= 2000 And Val(pozicija) < 3000 Then
                        .Cells(eilute, 1).EntireRow.OutlineLevel = 2
                    End If
                    eilute += 1
                    pozicija = .Cells(eilute, .Cells("cPozymis").Column).Text
                Loop
            End With
            .ReleaseLock()
        End With
    End Sub

    Private Sub bStatusBar_CheckedChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bStatusBar.CheckedChanged
        Me.Ribbon.StatusBar.Visible = bStatusBar.Checked
    End Sub

    Private Sub lMetodikos_GalleryItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemClickEventArgs) Handles lMetodikos.GalleryItemClick
        With WorkbookView1
            ' Set before the lock and the try block, so it changes even when writing the cell
            ' fails.
            ActiveMetodic = e.Item.Caption

            .GetLock()
            Try
                Dim myEx As Boolean = False

                ' Checks only the active sheet's own names for Metodika. If none exists, the name
                ' is created at $M$6 and the caption is then written there.
                For Each objItem As IName In .ActiveWorksheet.Names
                    If objItem.Name = "Metodika" Then
                        .ActiveWorksheet.Cells("Metodika").FormulaR1C1 = e.Item.Caption
                        myEx = True
                        Exit For
                    End If
                Next
                If myEx = False Then
                    .ActiveWorksheet.Names.Add("Metodika", "=$M$6")
                    .ActiveWorksheet.Cells("Metodika").FormulaR1C1 = e.Item.Caption
                End If
            Catch ex As Exception
                ' Any exception in the try block, not only a missing name, ends here.
                MsgBox("Sąmatoje nėra metodikos parametro cėlės ('Metodika'). Atsinaujinkite šablonus!", MsgBoxStyle.Critical, "Dėmesio!")
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub BarButtonItem15_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem15.ItemClick
        ' ChangeMetodics runs only when the confirmation returns vbYes.
        If myInputMessageBox.MyMessageBox("Dėmesio!", "Ar tikrai norite pakeisti skaičiavimo metodiką?", "Pasikeitus skaičiavimo metodikai, gali pasikeisti sumos", "Taip, Ne") = vbYes Then
            ChangeMetodics(1)
        End If
    End Sub

    Private Sub bRedo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bRedo.ItemClick
        ' As in bUndo: the workbook's own command history first, then the saved copies.
        If WorkbookView1.ActiveCommandManager.CanRedo Then WorkbookView1.ActiveCommandManager.Redo() Else MyRedo()
    End Sub

    Private Sub cmTipasDJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmTipasDJ.Click
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorksheet
            Dim currentrow As Long = .WindowInfo.ActiveCell.Row
            ' Marker 1 puts the row in the 1 to 99 line range. A relative R1C1 formula copies the
            ' cell that many columns to its own left, and the other two cost columns are emptied.
            .Cells(currentrow, .Cells("cPozymis").Column).Value = 1
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = "=RC[-1]"
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = False
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub cmTipasMED_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmTipasMED.Click
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorksheet
            Dim currentrow As Long = .WindowInfo.ActiveCell.Row
            ' Like cmTipasDJ, but with marker 20 and only cMedziagos filled, two columns to its
            ' left.
            .Cells(currentrow, .Cells("cPozymis").Column).Value = 20
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = "=RC[-2]"
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = False
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub cmTipasMECH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmTipasMECH.Click
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorksheet
            Dim currentrow As Long = .WindowInfo.ActiveCell.Row
            ' Marker 70, with only cMechanizmai filled, three columns to its left.
            .Cells(currentrow, .Cells("cPozymis").Column).Value = 70
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = "=RC[-3]"
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = False
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub cmTipasIRENG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmTipasIRENG.Click
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorksheet
            Dim currentrow As Long = .WindowInfo.ActiveCell.Row
            ' Same formulas as cmTipasMED, but with marker 90 and the whole row set in italics.
            ' The other three types clear italics.
            .Cells(currentrow, .Cells("cPozymis").Column).Value = 90
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = "=RC[-2]"
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = ""
            .Cells(currentrow, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = True
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Errors are swallowed so a failed backup neither stops the timer nor shows a message.
            SaveToBackup("A")
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveToBackup(ByVal tLabel As String)
        Dim OrgName As String = WorkbookView1.ActiveWorkbook.FullName
        Dim mPath As String = FileIO.FileSystem.GetParentPath(System.Windows.Forms.Application.ExecutablePath) & "\Backup"
        ' The name joins the folder code, the TimeStamp result and the label, as in
        ' samata_A_B_C_D_ + timestamp + _A.xls, in a Backup folder beside the executable.
        Dim NewName As String = mPath & "\" & CodeStamp(WorkbookView1.ActiveWorkbook.FullName) & TimeStamp() & "_" & tLabel & ".xls"

        ' At 240 characters or more nothing is saved and no folder is created.
        If Len(NewName) < 240 Then
            If Not FileIO.FileSystem.DirectoryExists(mPath) Then
                FileIO.FileSystem.CreateDirectory(mPath)
            End If

            With WorkbookView1
                .GetLock()
                Try
                    ' SaveAs moves the workbook's FullName to the backup file. The next line
                    ' restores it, so later saves still go to the original path.
                    .ActiveWorkbook.SaveAs(NewName, SpreadsheetGear.FileFormat.Excel8)
                    .ActiveWorkbook.FullName = OrgName
                Finally
                    .ReleaseLock()
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds the prefix from the first space-separated word of each of the four folders above the
    ''' file, or five for aktas.xls, outermost first.
    ''' </summary>
    Public Function CodeStamp(ByVal tPath As String) As String
        Dim nOffset As Integer = 0

        Dim mCode As String = ""
        Dim mType As String = "samata_"
        If InStr(tPath, IO.Path.DirectorySeparatorChar & "aktas.xls") > 0 Then
            mType = "aktas_"
            nOffset = 1
        End If

        Dim PathArray() As String = Split(tPath, IO.Path.DirectorySeparatorChar)
        Dim i As Integer
        ' For C:\A x\B\C y\D\samata.xls, UBound is 5 and i runs from 4 to 1, giving "A_B_C_D_" and
        ' "samata_A_B_C_D_". A path with too few folders makes the index negative and throws,
        ' which Timer1_Tick swallows.
        For i = UBound(PathArray) - 1 To UBound(PathArray) - 4 - nOffset Step -1
            mCode = Split(PathArray(i), " ")(0) & "_" & mCode
        Next

        Return mType & mCode
    End Function

End Class
