' Fills the resource tree from the Resursai table of a SQLite database and, for a chosen tree
' node, writes that resource's record into the resource form's spreadsheet fragment. LoadResursai
' adds one child node per matching row under a given parent, optionally with a price column.
' LoadResursas reads the database path from the node's root tag, looks the resource up by the code
' in front of the node text, and sets the form's radio group and sheet cells from the row. Both
' use GetCost for prices and the shared Valiuta_Kursas rate to convert them. LoadResursas holds
' the workbook lock while it edits cells.
Imports SpreadsheetGear
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.Data.SQLite


Partial Module dbProcs

    ''' <summary>
    ''' Adds one child of Parent per Resursai row, in ascending PanaudojimuKiekis order. Errors are
    ''' shown in a message box and swallowed, so the caller gets a partly filled or empty branch
    ''' rather than an exception.
    ''' </summary>
    Public Sub LoadResursai(ByRef conn As SQLiteConnection, ByRef Parent As TreeListNode, Optional NoSubnodes As Boolean = False)
        Dim cmd As SQLiteCommand = New SQLiteCommand()
        Try
            Try
                Dim Node As TreeListNode
                cmd = conn.CreateCommand
                ' The parent's first column starts with its code before the first space. A parent
                ' whose code is "..." lists every resource. Any other parent, e.g. "12 Name",
                ' lists only rows with PoskyrioKodas "12".
                If Split(Parent.GetValue(0), " ")(0) = "..." Then
                    cmd.CommandText = "SELECT * FROM Resursai ORDER BY PanaudojimuKiekis"
                Else
                    cmd.CommandText = "SELECT * FROM Resursai WHERE PoskyrioKodas=@PoskyrioKodas ORDER BY PanaudojimuKiekis"
                    cmd.Parameters.AddWithValue("@PoskyrioKodas", Split(Parent.GetValue(0), " ")(0))
                End If
                cmd.ExecuteNonQuery()
                Using reader As SQLiteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    If My.Settings.Resursai_KainaSarase = True Then
                        ' The second-column price is the cost for the price code times the
                        ' coefficient, divided by the currency rate and rounded to two decimals;
                        ' e.g. a cost of 10, a coefficient of 1.5 and a rate of 3 give 5.
                        Dim Kaina As Double = Math.Round(GetCost(conn, reader("KainosKodas"), False, "K") * CDbl(reader("Koeficientas")) / Valiuta_Kursas, 2)
                        Node = frmMain._RTree.AppendNode(New Object() {reader("ResursoKodas") & " " & reader("Pavadinimas"), Kaina}, Parent)
                    Else
                        Node = frmMain._RTree.AppendNode(New Object() {reader("ResursoKodas") & " " & reader("Pavadinimas")}, Parent)
                    End If
                End While
                End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Finally
            ' The outer Try disposes the command whether or not the inner handler caught an error.
            cmd.Dispose()
        End Try
    End Sub

    Public Sub LoadResursas(ByRef fNode As TreeListNode)
        Dim iEil As Integer = 0
        ' The root node's Tag holds the database path, sometimes prefixed by "F "; Mid from
        ' position 3 strips that prefix.
        Dim dbPath As String = fNode.RootNode.Tag
        Dim proc As String
        If Left(dbPath, 2) = "F " Then dbPath = Mid(dbPath, 3, 999)
        Dim tConn As SQLiteConnection = New SQLiteConnection
        ' The connection is read-only and uses the password GetPassForDB gives for that path. An
        ' error while opening is raised before the lock is taken and before the Try begins.
        tConn.ConnectionString = "Data Source=" & dbPath & ";Password=" & GetPassForDB(dbPath) & ";Read Only=True"
        tConn.Open()

        ' The lock is taken before any cell is touched and released in Finally, so every sheet
        ' edit below happens under it.
        frmResursas.wbFragmentas.GetLock()
        Dim cmd As SQLiteCommand = Nothing
        Dim reader As SQLiteDataReader = Nothing
        Try
        ' Row 2 is unhidden and A2:Z4 cleared so that no value from the previously shown resource
        ' remains.
        frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Range("A2").EntireRow.Hidden = False
        frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A2:Z4").ClearContents()
        frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("1:3").Rows.Locked = False
        frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("1:3").Rows.Font.Size = 8

        ' The node text must be a code, a space and a name; for "A12 Cement", kodas is "A12" and
        ' proc is the text after the space.
        Dim kodas As String = Left(fNode.GetValue(0), InStr(fNode.GetValue(0), " ") - 1)
        proc = Mid(fNode.GetValue(0), Len(kodas) + 2, 9999)

        cmd = New SQLiteCommand()
        cmd = tConn.CreateCommand
        cmd.CommandText = "SELECT * FROM Resursai WHERE ResursoKodas=@ResursoKodas"
        cmd.Parameters.AddWithValue("@ResursoKodas", kodas)
        cmd.ExecuteNonQuery()
        reader = cmd.ExecuteReader()
        While reader.Read()
            Dim poz As Object = reader("Pozymis")
            ' Pozymis 1-19 selects the first option, 20-69 the second, 70-89 the third and 90-99
            ' the fourth. Anything else, such as 0 or 150, selects the last option and shows the
            ' raw value in TextEdit11.
            If poz >= 1 AndAlso poz <= 19 Then
                frmResursas.RadioGroup1.SelectedIndex = 0
            ElseIf poz >= 20 AndAlso poz <= 69 Then
                frmResursas.RadioGroup1.SelectedIndex = 1
            ElseIf poz >= 70 AndAlso poz <= 89 Then
                frmResursas.RadioGroup1.SelectedIndex = 2
            ElseIf poz >= 90 AndAlso poz <= 99 Then
                frmResursas.RadioGroup1.SelectedIndex = 3
            Else
                frmResursas.RadioGroup1.SelectedIndex = 4
                frmResursas.TextEdit11.Enabled = True

                frmResursas.TextEdit11.Text = reader("Pozymis")
            End If


            With frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet

                ' With the second radio group on its first option, the resource goes to row 3
                ' under a summary in row 2; otherwise it occupies row 2 itself.
                If frmResursas.RadioGroup2.SelectedIndex = 0 Then
                    iEil = 3
                Else
                    iEil = 2
                End If

                .Cells("A" & iEil).Value = reader("Pavadinimas")
                .Cells("B" & iEil).FormulaR1C1 = reader("ResursoKodas")
                .Cells("C" & iEil).Value = reader("MatoVienetuKodas")
                .Cells("K" & iEil).Value = reader("Pozymis")
                .Cells("L" & iEil).FormulaR1C1 = reader("KainosKodas")
                .Cells("M" & iEil).Value = reader("Koeficientas")
                ' T, P, Q and R start at 1; for Pozymis below 20, the form's values then replace P
                ' to R.
                .Cells("T" & iEil).Value = 1
                .Cells("P" & iEil).Value = 1
                .Cells("Q" & iEil).Value = 1
                .Cells("R" & iEil).Value = 1
                Dim Kaina As Double = GetCost(tConn, reader("KainosKodas"), True, "S") * CDbl(reader("Koeficientas"))
                ' U holds the unconverted cost and E divides it by the currency rate; e.g. a cost
                ' of 8 and a coefficient of 2 give U=16, and with a rate of 4, E=4.
                .Cells("U" & iEil).Value = GetCost(tConn, reader("KainosKodas"), True, "S") * CDbl(reader("Koeficientas"))
                .Cells("E" & iEil).Formula = "=U" & iEil & "/" & Valiuta_Kursas

                If reader("Pozymis") < 20 Then
                    .Cells("H" & iEil).Formula = "=G" & iEil
                    .Cells("P" & iEil).Value = frmResursas.tbS9.Text
                    .Cells("Q" & iEil).Value = frmResursas.tbS10.Text
                    .Cells("R" & iEil).Value = frmResursas.tbS11.Text
                    .Cells("N" & iEil).Value = frmResursas.tbK1.Text
                    .Cells("O" & iEil).Value = frmResursas.tbK5.Text
                ElseIf reader("Pozymis") < 70 Then
                    .Cells("I" & iEil).Formula = "=G" & iEil
                    .Cells("N" & iEil).Value = frmResursas.tbK3.Text
                    .Cells("O" & iEil).Value = frmResursas.tbK7.Text
                ElseIf reader("Pozymis") < 90 Then
                    .Cells("J" & iEil).Formula = "=G" & iEil
                    .Cells("N" & iEil).Value = frmResursas.tbK2.Text
                    .Cells("O" & iEil).Value = frmResursas.tbK6.Text
                ElseIf reader("Pozymis") < 100 Then
                    .Cells("I" & iEil).Formula = "=G" & iEil
                    .Cells("N" & iEil).Value = frmResursas.tbK3.Text
                    .Cells("O" & iEil).Value = frmResursas.tbK7.Text
                End If

                ' D multiplies T by N and by the shared N2 in row 2, so the cost stays unchanged
                ' only while those factors are 1. A resource in row 2 is its own N2, so its N
                ' enters once.
                .Cells("D" & iEil).FormulaR1C1 = "=RC[16]*RC[10]" & If(iEil = 3, "*R2C[10]", "")
                ' In the summary layout, row 2 sums row 3. F2 comes from the main form and N2/O2
                ' from the form's factors. H2 to J2 take row 3's values, G2 is their total and E2
                ' is row 3's E times D.
                If frmResursas.RadioGroup2.SelectedIndex = 0 Then
                    With frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet
                        .Cells("F2").Formula = frmMain.TextEdit3.Text

                        .Cells("N2").Value = frmResursas.tbK4.Text
                        .Cells("O2").Value = frmResursas.tbK8.Text

                        ' The resource's quantity is its D scaled by the summary's F2.
                        .Cells("F" & iEil).Formula = "=D" & iEil & "*F2"
                        .Cells("H2").FormulaR1C1 = "=SUM(R[1]C:R[1]C)"
                        .Cells("I2").FormulaR1C1 = "=SUM(R[1]C:R[1]C)"
                        .Cells("J2").FormulaR1C1 = "=SUM(R[1]C:R[1]C)"
                        .Cells("G2").FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
                        .Cells("E2").FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[1]C;R[1]C[-1]:R[1]C[-1])"
                        .Cells("A2").Value = reader("Pavadinimas")
                        .Cells("B2").Value = reader("ResursoKodas")
                        .Cells("C2").Value = reader("MatoVienetuKodas")
                        .Cells("A2:A3").WrapText = True
                    End With
                End If
                ' G is written after both layouts have set F, so it is price times quantity in
                ' whichever row holds the resource. Several rows with the same code overwrite the
                ' same cells, so the last row wins.
                .Cells("G" & iEil).Formula = "=E" & iEil & "*F" & iEil

            End With

        End While
        Finally
            ' Cleanup runs even when a read or cell write fails, so the lock is released and the
            ' connection closed once the Try has been entered.
            If reader IsNot Nothing Then reader.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
            frmResursas.wbFragmentas.ReleaseLock()
            tConn.Close()
        End Try
        ' Focus returns to the tree only when no error escaped the block above.
        frmMain._RTree.Focus()
    End Sub
End Module
