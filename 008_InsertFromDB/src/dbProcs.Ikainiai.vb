' Locates a price fragment's place in the database hierarchy and fills the UI with its data: the
' tree on frmMain, the frmIkainis workbook, the Koeficientai list and the frmDarbuSudetis list.
' ShowInList follows the codes up from the fragment (Fragmentai → Poskyriai → Skyriai → Grupes)
' and then back down the tree, loading child nodes only when a level is still empty. LoadIkainiai
' writes one header row per matching Ikainiai record and hands resource rows to
' LoadIkainioResursai; frmIkainis.Tag serves as the last used sheet row across these calls. Each
' routine opens and disposes its own commands on the shared connection.
Imports System.Data.SQLite
Imports SpreadsheetGear.Advanced.Cells
Imports SpreadsheetGear
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository
Imports SpreadsheetGear.Shapes

Partial Module dbProcs

    ''' <summary>
    ''' Each of the four lookups keeps the value from the last row read, and a code stays "" when no
    ''' row matches. The tree is then searched with the codes in reverse order, from hyper-group
    ''' down to the fragment node.
    ''' </summary>
    Public Sub ShowInList(ByRef conn As SQLiteConnection, ByVal fCode As String)
        Dim comm As SQLiteCommand
        Dim fGrupesKodas As String = ""
        Dim fSkyriausKodas As String = ""
        Dim fHiperGrupesKodas As String = ""
        Dim fPoskyrioKodas As String = ""

        Dim iLine As Long

        comm = New SQLiteCommand
        comm = conn.CreateCommand
        comm.CommandText = "SELECT PoskyrioKodas FROM Fragmentai WHERE FragmentoKodas=@kodas"
        comm.Parameters.AddWithValue("@kodas", fCode)
        comm.ExecuteNonQuery()

        Dim reader As SQLiteDataReader = comm.ExecuteReader()
        While reader.Read()
            fPoskyrioKodas = reader(0)
        End While
        reader.Close()
        comm.Dispose()

        comm = New SQLiteCommand
        comm = conn.CreateCommand
        comm.CommandText = "SELECT SkyriausKodas FROM Poskyriai WHERE PoskyrioKodas=@kodas"
        comm.Parameters.AddWithValue("@kodas", fPoskyrioKodas)
        comm.ExecuteNonQuery()

        reader = comm.ExecuteReader()
        While reader.Read()
            fSkyriausKodas = reader(0)
        End While
        reader.Close()
        comm.Dispose()

        comm = New SQLiteCommand
        comm = conn.CreateCommand
        comm.CommandText = "SELECT GrupesKodas FROM Skyriai WHERE SkyriausKodas=@kodas"
        comm.Parameters.AddWithValue("@kodas", fSkyriausKodas)
        comm.ExecuteNonQuery()

        reader = comm.ExecuteReader()
        While reader.Read()
            fGrupesKodas = reader(0)
        End While
        reader.Close()
        comm.Dispose()

        comm = New SQLiteCommand
        comm = conn.CreateCommand
        comm.CommandText = "SELECT HiperGrupesKodas FROM Grupes WHERE GrupesKodas=@kodas"
        comm.Parameters.AddWithValue("@kodas", fGrupesKodas)
        comm.ExecuteNonQuery()

        reader = comm.ExecuteReader()
        While reader.Read()
            fHiperGrupesKodas = reader(0)
        End While
        reader.Close()
        comm.Dispose()
        Dim LW As TreeList
        LW = frmMain._DBTree
        Dim sTMP1, sTMP2, sTMP3, sTMP4, sTMP5 As String


        ' With an empty tree nothing is selected. If the first root node's Tag begins with "F",
        ' frmMain.PrimaryLoadDB is called before the group levels are searched.
        If LW.Nodes.Count > 0 Then
            If Left(LW.Nodes.Item(0).Tag, 1) = "F" Then
                frmMain.PrimaryLoadDB()
            End If

            ' Root nodes are matched on the first space-separated word of column 0, so a caption
            ' such as "X Name" matches code "X". If no node matches, the sub returns and leaves
            ' the tree as it is.
            iLine = 0
            Do While Split(LW.Nodes(iLine).GetValue(0), " ")(0) <> fHiperGrupesKodas
                sTMP1 = LW.Nodes(iLine).GetValue(0)
                iLine += 1
                If iLine >= LW.Nodes.Count Then
                    Exit Sub
                End If
            Loop
            Dim parentNode1 As TreeListNode = LW.Nodes(iLine)
            ' Child nodes are loaded only when the node has none yet, so repeated calls do not add
            ' the same children twice.
            If parentNode1.HasChildren = False Then
                LoadGrupes(conn, LW.Nodes(iLine), True)
            End If
            LW.Nodes(iLine).Expanded = True

            iLine = 0
            Do While Split(parentNode1.Nodes(iLine).GetValue(0), " ")(0) <> fGrupesKodas
                sTMP2 = parentNode1.Nodes(iLine).GetValue(0)
                iLine += 1
                If iLine >= parentNode1.Nodes.Count Then
                    Exit Sub
                End If
            Loop
            Dim parentNode2 As TreeListNode = parentNode1.Nodes(iLine)

            ' When button 2's Tag is 0, the tree also holds section and subsection levels, matched
            ' on node Tag rather than caption. Otherwise fragments hang directly under the group
            ' node.
            If frmMain.ButtonEdit1.Properties.Buttons(2).Tag = 0 Then
                If parentNode2.HasChildren = False Then
                    LoadSkyriai(conn, parentNode2, True)
                End If
                parentNode2.Expanded = True

                iLine = 0
                Do While parentNode2.Nodes(iLine).Tag <> fSkyriausKodas
                    sTMP3 = parentNode2.Nodes(iLine).Tag
                    iLine += 1
                    If iLine >= parentNode2.Nodes.Count Then
                        Exit Sub
                    End If
                Loop

                Dim parentNode3 As TreeListNode = parentNode2.Nodes(iLine)

                If parentNode3.HasChildren = False Then
                    LoadPoskyriai(conn, parentNode3, True)
                End If
                parentNode3.Expanded = True

                iLine = 0
                Do While parentNode3.Nodes(iLine).Tag <> fPoskyrioKodas
                    sTMP4 = parentNode3.Nodes(iLine).GetValue(0)
                    iLine += 1
                    If iLine >= parentNode3.Nodes.Count Then
                        Exit Sub
                    End If
                Loop

                ' parentNode2 is reused as the subsection node, so the fragment search below runs
                ' on whichever level actually holds the fragments.
                parentNode2 = parentNode3.Nodes(iLine)
            End If

            If parentNode2.HasChildren = False Then
                LoadFragmentai(conn, parentNode2)
            End If
            parentNode2.Expanded = True

            iLine = 0
            ' Split with no separator argument splits on spaces, so this comparison works the same
            ' way as the root-level match.
            Do While Split(parentNode2.Nodes(iLine).GetValue(0))(0) <> fCode
                sTMP5 = parentNode2.Nodes(iLine).GetValue(0)
                iLine += 1
                If iLine >= parentNode2.Nodes.Count Then
                    Exit Sub
                End If
            Loop

            ' Visible and Selected are set on the matched fragment node only; the loops above have
            ' already expanded its ancestors.
            parentNode2.Nodes(iLine).Visible = True
            parentNode2.Nodes(iLine).Selected = True
        End If
        LW = Nothing

    End Sub


    ''' <summary>
    ''' Writes price headers into the first worksheet, starting after row frmIkainis.Tag. When
    ''' ClearFirst is False, rows are appended below what an earlier call left.
    ''' </summary>
    Public Sub LoadIkainiai(ByRef conn As SQLiteConnection, ByVal fCode As String, ByVal fText As String, Optional ClearFirst As Boolean = True)

        frmIkainis.wbFragmentas.Tag = fCode
        ' The workbook lock is released in the Finally block, so an exception while filling rows
        ' does not leave the control locked.
        frmIkainis.wbFragmentas.GetLock()
        Try
        frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Select()
        frmIkainis.wbFragmentas.ActiveWorksheet.Cells("Valiuta_Kursas").Value = Valiuta_Kursas

        Dim comm As SQLiteCommand
        Dim iLine As Long
        Dim sLine As String
        If ClearFirst = True Then
            ' Row 1 is kept as the sheet header, and A2:Z500 is cleared, so the first record
            ' written lands on row 2.
            frmIkainis.Tag = 1
            With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A2:Z500")
                .Clear()
                .WrapText = 1
                .Font.Size = 10
                .Rows.Hidden = 0
            End With

        End If

        ' rf holds the first quantity cell written by this call. Later rows get a formula that
        ' points at it, so changing that one cell changes them all.
        Dim rf As SpreadsheetGear.IRange = Nothing

        comm = New SQLiteCommand
        comm = conn.CreateCommand
        ' The first pass takes every record except the PAGRRES ones, matched by either fragment
        ' code or price code. PAGRRES records are read in the second pass so they end up below the
        ' others.
        comm.CommandText = "SELECT * FROM Ikainiai WHERE (FragmentoKodas=@kodas OR IkainioKodas=@kodas)AND(PavadinimoKodas<>" & """" & "PAGRRES" & """" & ")"
        comm.Parameters.AddWithValue("@kodas", fCode)
        comm.ExecuteNonQuery()
        Dim readere As SQLiteDataReader = comm.ExecuteReader
        While readere.Read
            ' Under setting 1, records whose code starts with "PR" only add their resources (False
            ' flag) with no header row. Under setting 2 they are skipped. Any other setting writes
            ' them like any other record.
            If My.Settings.Pagrindiniai_resursai_state = 1 And Left(readere(1), 2) = "PR" Then
                LoadIkainioResursai(conn, readere(1), False)
                GoTo Nextis
            ElseIf My.Settings.Pagrindiniai_resursai_state = 2 And Left(readere(1), 2) = "PR" Then
                GoTo Nextis
            End If
            ' Advancing Tag first means Tag always holds the row just written, and
            ' LoadIkainioResursai continues from it.
            frmIkainis.Tag += 1
            With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
                .Range("A" & frmIkainis.Tag & ":" & "J" & frmIkainis.Tag).Font.Bold = True
                .Cells("A" & frmIkainis.Tag).Value = GetPavadinimas(conn, readere(2))
                ' Only the row written directly after a clear (row 2) sets the form's title text.
                If frmIkainis.Tag = 2 Then
                    frmIkainis.tPavadinimas.Text = .Cells("A" & frmIkainis.Tag).Value
                End If

                sLine = frmIkainis.Tag
                .Cells("B" & frmIkainis.Tag).Value = readere(1)
                .Cells("C" & frmIkainis.Tag).Value = readere(3)
                ' Example: after a clear, row 2 gets F2 = the quantity text from the frmMain panel
                ' control (or "1" if reading it throws), and row 3 gets "=F2". Appending without a
                ' clear starts a new reference at the first row written.
                If frmIkainis.Tag <= 2 Or rf Is Nothing Then
                    Try
                        .Cells("F" & frmIkainis.Tag).FormulaR1C1 = FixIfLooksNumeric(frmMain.Panel3.Controls(frmMain.QControl).Text)
                    Catch ex As Exception
                        .Cells("F" & frmIkainis.Tag).FormulaR1C1 = "1"
                    End Try
                    rf = .Cells("F" & frmIkainis.Tag)
                Else
                    .Cells("F" & frmIkainis.Tag).FormulaR1C1 = "=" & rf.GetAddress(False, False, ReferenceStyle.A1, False, .Cells("F" & frmIkainis.Tag))
                End If
                ' Columns N and O start at 1 for every header row.
                .Cells("N" & frmIkainis.Tag).Value = 1
                .Cells("O" & frmIkainis.Tag).Value = 1
            End With
            ' The True flag writes resource rows below the header. AddCoefsToCode then runs once
            ' per header.
            LoadIkainioResursai(conn, readere(1), True)
            frmIkainis.AddCoefsToCode()
Nextis:
        End While
        readere.Close()
        comm.Dispose()

        comm = conn.CreateCommand
        ' PAGRRES records are matched by fragment code only, unlike the first pass, which also
        ' accepts a price code.
        comm.CommandText = "SELECT * FROM Ikainiai WHERE (FragmentoKodas=@kodas)AND(PavadinimoKodas=" & """" & "PAGRRES" & """" & ")"
        comm.Parameters.AddWithValue("@kodas", fCode)
        comm.ExecuteNonQuery()
        readere = comm.ExecuteReader
        Dim sTMP As String
        iLine = 0
        While readere.Read
            If My.Settings.Pagrindiniai_resursai_state = 1 And Left(readere(1), 2) = "PR" Then
                LoadIkainioResursai(conn, readere(1), False)
                GoTo Nextis2
            ElseIf My.Settings.Pagrindiniai_resursai_state = 2 And Left(readere(1), 2) = "PR" Then
                GoTo Nextis2
            End If

            frmIkainis.Tag += 1
            With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
                .Range("A" & frmIkainis.Tag & ":" & "J" & frmIkainis.Tag).Font.Bold = True
                ' iLine keeps this header's row so its caption can be replaced once the resource
                ' rows exist.
                iLine = frmIkainis.Tag
                .Cells("A" & frmIkainis.Tag).Value = GetPavadinimas(conn, readere(2))
                sTMP = .Cells("A" & frmIkainis.Tag).Value
                .Cells("B" & frmIkainis.Tag).Value = readere(1)
                .Cells("C" & frmIkainis.Tag).Value = readere(3)
                If frmIkainis.Tag <= 2 Or rf Is Nothing Then
                    Try
                        .Cells("F" & frmIkainis.Tag).FormulaR1C1 = FixIfLooksNumeric(frmMain.Panel3.Controls(frmMain.QControl).Text)
                    Catch ex As Exception
                        .Cells("F" & frmIkainis.Tag).FormulaR1C1 = "1"
                    End Try
                    rf = .Cells("F" & frmIkainis.Tag)
                Else
                    .Cells("F" & frmIkainis.Tag).FormulaR1C1 = "=" & rf.GetAddress(False, False, ReferenceStyle.A1, False, .Cells("F" & frmIkainis.Tag))
                End If
                .Cells("N" & frmIkainis.Tag).Value = 1
                .Cells("O" & frmIkainis.Tag).Value = 1
            End With
            LoadIkainioResursai(conn, readere(1), True)
            frmIkainis.AddCoefsToCode()

            ' Example: a header on row 5 with resources "X" on row 6 and "Y" on row 7 becomes
            ' "Pagrindiniai resursai: X, Y". With no resource rows the loop does not run, and the
            ' text stays the bare prefix.
            Dim sPR As String = "Pagrindiniai resursai: "
            For i As Object = iLine + 1 To frmIkainis.Tag Step 1
                sPR += frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A" & i).Text & ", "
            Next
            If Right(sPR, 2) = ", " Then
                sPR = Left(sPR, Len(sPR) - 2)
            End If
            frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A" & iLine).Value = sPR

Nextis2:
        End While
        readere.Close()
        comm.Dispose()
        Finally
            frmIkainis.wbFragmentas.ReleaseLock()
        End Try

    End Sub

    ''' <summary>
    ''' Lists the conditions whose price range includes the given price code, each with its
    ''' coefficient assignments, and checks S9/S10 entries when AutoS9S10 is on.
    ''' </summary>
    Public Sub LoadIkainioKoeficientai(ByRef conn As SQLiteConnection, ByVal fCode As String)

        Dim comm As SQLiteCommand
        Dim comm2 As SQLiteCommand
        Dim SalygosKodas, IkainioKodas As String
        Dim codeVal As Long
        SalygosKodas = ""

        ' A code without "-" gets "-0" appended. "123" becomes "123-0", so the prefix is "123" and
        ' the LIKE pattern is "123-%".
        If InStr(fCode, "-") = 0 Then
            fCode = fCode & "-0"
        End If
        IkainioKodas = Left(fCode, InStr(fCode, "-") - 1)
        codeVal = GetCodeVal(fCode)

        Koeficientai.CheckedListBox1.Items.Clear()

        comm2 = New SQLiteCommand
        comm = New SQLiteCommand
        comm = conn.CreateCommand
        comm.CommandText = "SELECT * FROM SalyguKoeficientai WHERE (NuoIkainio like @kodas) ORDER BY SalygosKodas"
        comm.Parameters.AddWithValue("@kodas", IkainioKodas & "-%")
        comm.ExecuteNonQuery()
        Dim readere As SQLiteDataReader = comm.ExecuteReader
        Dim sTxt As String

        While readere.Read
            ' A row counts only if codeVal lies within the inclusive range given by columns 1 and
            ' 2, both measured with GetCodeVal.
            If codeVal >= GetCodeVal(readere(1)) And codeVal <= GetCodeVal(readere(2)) Then
                If Koeficientai.CheckedListBox1.Items.Count > 0 Then
                    sTxt = Koeficientai.CheckedListBox1.Items(Koeficientai.CheckedListBox1.Items.Count - 1)
                Else
                    sTxt = ""
                End If
                ' Rows are ordered by SalygosKodas, so rows of one condition arrive together. A
                ' later matching row of the same condition is merged into the last list item
                ' instead of adding a new one.
                If readere(0) = SalygosKodas Then

                    ' Example: "Name (K=1.2)" loses its ")" and becomes "Name (K=1.2, M=1.1)".
                    Koeficientai.CheckedListBox1.Items(Koeficientai.CheckedListBox1.Items.Count - 1) = Left(sTxt, Len(sTxt) - 1) & ", " & readere(3) & "=" & readere(4) & ")"
                Else
                    comm2 = conn.CreateCommand
                    comm2.CommandText = "SELECT * FROM Salygos WHERE SalygosKodas=@kodas"
                    comm2.Parameters.AddWithValue("@kodas", readere(0).ToString())
                    comm2.ExecuteNonQuery()
                    Dim readere2 As SQLiteDataReader = comm2.ExecuteReader
                    Dim bAutoS9S10 As Boolean
                    ' The item starts checked only when the AutoS9S10 setting is on and this row's
                    ' column 3 is "S9" or "S10". A later row merged into the item does not change
                    ' its check state.
                    If My.Settings.AutoS9S10 And (readere(3) = "S10" Or readere(3) = "S9") Then
                        bAutoS9S10 = True
                    Else
                        bAutoS9S10 = False
                    End If
                    ' A condition code with no Salygos row still appears, labelled "???".
                    If readere2.Read Then
                        Koeficientai.CheckedListBox1.Items.Add(readere2(1) & " (" & readere(3) & "=" & readere(4) & ")", bAutoS9S10)
                    Else
                        Koeficientai.CheckedListBox1.Items.Add("??? (" & readere(3) & "=" & readere(4) & ")", bAutoS9S10)
                    End If
                    readere2.Close()
                    comm2.Dispose()
                End If
                ' SalygosKodas is updated only for rows inside the range, so a merge compares
                ' against the last listed condition, not the last row read.
                SalygosKodas = readere(0)
            End If
        End While
        readere.Close()
        comm.Dispose()
        ' ResetCoefs runs once, after the whole list is built.
        Koeficientai.ResetCoefs()

    End Sub

    ''' <summary>
    ''' Fills the work-content list with the texts of the elementary works linked to the fragment's
    ''' subsection, in the order DarbuSudetis returns them.
    ''' </summary>
    Public Sub LoadDarbuSudetis(ByRef conn As SQLiteConnection, ByVal fCode As String)
        Dim comm As SQLiteCommand
        Dim comm2 As New SQLiteCommand

        frmDarbuSudetis.lDarbuSudetis.Items.Clear()

        comm = New SQLiteCommand
        comm = conn.CreateCommand
        comm.CommandText = "SELECT PoskyrioKodas FROM Fragmentai WHERE FragmentoKodas=@kodas"
        comm.Parameters.AddWithValue("@kodas", fCode)
        comm.ExecuteNonQuery()
        Dim readere As SQLiteDataReader = comm.ExecuteReader()

        ' A fragment with no Fragmentai row leaves the list empty.
        If readere.Read() Then
            Dim comm1 As New SQLiteCommand
            comm1 = conn.CreateCommand
            comm1.CommandText = "SELECT ElementarausDarboKodas FROM DarbuSudetis WHERE PoskyrioKodas=@kodas"
            comm1.Parameters.AddWithValue("@kodas", readere(0).ToString())
            comm1.ExecuteNonQuery()
            Dim readere1 As SQLiteDataReader = comm1.ExecuteReader()
            While readere1.Read()
                comm2 = conn.CreateCommand
                comm2.CommandText = "SELECT Tekstas FROM ElementarusDarbai WHERE ElementarausDarboKodas=@kodas"
                comm2.Parameters.AddWithValue("@kodas", readere1(0).ToString())
                comm2.ExecuteNonQuery()
                Dim readere2 As SQLiteDataReader = comm2.ExecuteReader()
                ' A work code with no ElementarusDarbai row is skipped, so the list can be shorter
                ' than the number of DarbuSudetis rows.
                If readere2.Read() Then

                    frmDarbuSudetis.lDarbuSudetis.Items.Add(readere2(0))
                End If
                readere2.Close()
                comm2.Dispose()
            End While
            readere1.Close()
            comm1.Dispose()
        End If
        readere.Close()
        comm.Dispose()

    End Sub

End Module
