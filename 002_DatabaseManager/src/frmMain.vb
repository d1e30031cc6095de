Imports SpreadsheetGear
Imports System.Data.SQLite

''' <summary>
''' Opens a SQLite file named in an edit box, shows one table at a time on the active worksheet, and
''' writes the sheet back into the table of the same name. Every handler shares the single
''' connection conn, which the open handler must set up first. LoadTable puts column names in row 0,
''' .NET type names in row 1 and data from row 2 onward. SaveTable and the check handlers read that
''' layout back. Files ending in .db3p have their password removed when opened and reapplied when
''' the form closes, and item or resource text passed on the command line is written into the first
''' database opened.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' The one connection used by LoadTable, SaveTable, the password handlers and the resource and
    ''' fragment checks; everything except the open handler assumes it is already open.
    ''' </summary>
    Private conn As New SQLiteConnection
    'Sąmatos atsiųstas įkainis (I<kodas>}<pavadinimas>}<mato vnt.>|<resursas>|...) arba resursas (R|<resursas>)
    Private Zinute As String = Command()

    Private Sub BarButtonItem24_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem24.ItemClick
        ' Closed first so a new connection string can be assigned to the same object; opening
        ' another file drops the previous one.
        If conn.State = ConnectionState.Open Then conn.Close()

        Dim FilePath As String = BarEditItem1.EditValue
        Dim Passw As String
        Try

            ' Dir returns an empty string when no file matches the path, so a wrong path stops
            ' here before any password work.
            If Dir(FilePath) = "" Then
                MsgBox("Neteisingas bazės kelias!", MsgBoxStyle.Critical, "Dėmesio!")
                Exit Sub
            End If

            ' GetPassForDB returns a non-empty password only for .db3p paths. The password is
            ' removed from the file itself so the shared connection below can open without one;
            ' FormClosing puts it back.
            Passw = GetPassForDB(FilePath)
            If Passw <> "" Then
                Dim conn_w1 As New SQLiteConnection With {.ConnectionString = "Data Source=" & FilePath & ";Password=" & Passw & ";Read Only=False"}
                conn_w1.Open()
                conn_w1.ChangePassword(String.Empty)
                conn_w1.Close()
            End If

            ' The main connection never carries a password, so for an encrypted file it relies on
            ' the ChangePassword call above having run first.
            conn.ConnectionString = "Data Source=" & FilePath & ";Read Only=False"
            conn.Open()
            Me.Text = FilePath

            'Atsiųstas įkainis ar resursas įrašomas į prijungtą bazę
            If Strings.Left(Zinute, 1) = "I" Or Strings.Left(Zinute, 2) = "R|" Then
                ' Dalys(0) is either the item header (a leading "I" followed by code, name and
                ' unit separated by "}") or the bare "R", and Dalys(1) onward are resources. For
                ' "R", Mid gives an empty string, so Ikainis holds a single empty element that is
                ' only bound where the SQL does not use it.
                Dim Dalys() As String = Split(Zinute, "|")
                Dim Ikainis() As String = Split(Mid(Dalys(0), 2), "}")
                Dim sqlcmd As SQLiteCommand = conn.CreateCommand
                If Dalys(0) <> "R" Then
                    ' Upsert of the item. Its name row and all its resource links are deleted and
                    ' the name is reinserted under the item code. The UPDATE then changes the
                    ' existing item, and changes() reports rows touched by the latest statement,
                    ' so the final INSERT only adds the item when the UPDATE matched nothing.
                    sqlcmd.CommandText = "DELETE FROM Pavadinimai WHERE PavadinimoKodas=@Kodas; DELETE FROM Rysiai WHERE IkainioKodas=@Kodas; INSERT INTO Pavadinimai (PavadinimoKodas, Pavadinimas) VALUES (@Kodas, @Pavadinimas); UPDATE Ikainiai SET PavadinimoKodas=@Kodas, MatoVienetuKodas=@MatoVnt WHERE IkainioKodas=@Kodas; INSERT INTO Ikainiai (IkainioKodas, PavadinimoKodas, MatoVienetuKodas) SELECT @Kodas, @Kodas, @MatoVnt WHERE changes()=0"
                    sqlcmd.Parameters.AddWithValue("@Kodas", Ikainis(0))
                    sqlcmd.Parameters.AddWithValue("@Pavadinimas", Ikainis(1))
                    sqlcmd.Parameters.AddWithValue("@MatoVnt", Ikainis(2))
                    sqlcmd.ExecuteNonQuery()
                End If
                'Resursas: kodas}pavadinimas}mato vnt.}norma}kaina}požymis}kainos kodas}koeficientas
                Dim Irasyta As Integer
                ' Each resource segment must have at least eight "}"-separated fields. With fewer,
                ' indexing throws and the Catch reports it, while statements already executed for
                ' earlier segments and the item stay in the database, because no transaction wraps
                ' them.
                For i As Integer = 1 To UBound(Dalys)
                    Dim Resursas() As String = Split(Dalys(i), "}")
                    sqlcmd = conn.CreateCommand
                    ' An existing resource with the same code is left unchanged. For item messages
                    ' a link row with the norm is also added, and the link was cleared by the
                    ' DELETE above, so repeated sends do not duplicate links.
                    sqlcmd.CommandText = "INSERT INTO Resursai (ResursoKodas, Pavadinimas, MatoVienetuKodas, Pozymis, KainosKodas, Koeficientas) SELECT @Kodas, @Pavadinimas, @MatoVnt, @Pozymis, @KainosKodas, @Koeficientas WHERE NOT EXISTS (SELECT * FROM Resursai WHERE ResursoKodas=@Kodas)"
                    If Dalys(0) <> "R" Then sqlcmd.CommandText = sqlcmd.CommandText & "; INSERT INTO Rysiai (IkainioKodas, ResursoKodas, Norma) VALUES (@Ikainis, @Kodas, @Norma)"
                    sqlcmd.Parameters.AddWithValue("@Ikainis", Ikainis(0))
                    sqlcmd.Parameters.AddWithValue("@Kodas", Resursas(0))
                    sqlcmd.Parameters.AddWithValue("@Pavadinimas", Resursas(1))
                    sqlcmd.Parameters.AddWithValue("@MatoVnt", Resursas(2))
                    ' Val only accepts "." as the decimal mark and stops at the first other
                    ' character. Val("1,5") would give 1, while after the replacement it gives
                    ' 1.5. Field 4, the price, is never read.
                    sqlcmd.Parameters.AddWithValue("@Norma", Val(Replace(Resursas(3), ",", ".")))
                    sqlcmd.Parameters.AddWithValue("@Pozymis", Val(Resursas(5)))
                    sqlcmd.Parameters.AddWithValue("@KainosKodas", Resursas(6))
                    sqlcmd.Parameters.AddWithValue("@Koeficientas", Val(Replace(Resursas(7), ",", ".")))
                    ' Only the count from the last segment is kept. For an "R" message it is 0
                    ' when NOT EXISTS blocked the insert, and that selects the "already in the
                    ' database" text below.
                    Irasyta = sqlcmd.ExecuteNonQuery()
                Next
                sqlcmd.Dispose()
                ' Cleared so opening another file in the same session does not write the same item
                ' again.
                Zinute = ""
                MsgBox(IIf(Dalys(0) = "R" And Irasyta = 0, "Resursas su tokiu kodu jau yra bazėje, neįrašytas.", IIf(Dalys(0) = "R", "Resursas", "Įkainis") & " įrašytas į bazę."), MsgBoxStyle.Information, "Dėmesio!")
                ' Shows the table that changed: Resursai for a resource message, Rysiai for an
                ' item.
                LoadTable(IIf(Dalys(0) = "R", "Resursai", "Rysiai"))
            End If

        Catch ex As Exception
            ' Any failure, including a bad path, a password change, parsing or SQL, ends up here
            ' as a message. The shared connection may then be closed.
            MsgBox("Klaida kraunant bazę: " & ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' The password depends on two things: the file name up to its first dot, upper-cased, as the
    ''' Simple3DES key, and the file's current byte length as the data passed to EncryptData. For
    ''' example, "C:\db\Norm.v2.DB3P" uses "NORM". The extension test ignores case; any other
    ''' extension gives "".
    ''' </summary>
    Function GetPassForDB(ByVal dbPath As String) As String
        If UCase(Strings.Right(dbPath, 5)) = ".DB3P" Then
            ' The last segment after splitting on the directory separator is the bare file name.
            Dim FileN As String = Split(dbPath, IO.Path.DirectorySeparatorChar)(UBound(Split(dbPath, IO.Path.DirectorySeparatorChar)))
            FileN = UCase(Split(FileN, ".")(0))

            Dim cod As New Simple3DES(FileN)


            Dim enc As String
            enc = cod.EncryptData(My.Computer.FileSystem.GetFileInfo(dbPath).Length)

            Return enc
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Table and column names cannot be bound as parameters, so they are double-quoted with
    ''' embedded quotes doubled: ab"c becomes "ab""c".
    ''' </summary>
    Private Function QuoteName(ByVal name As String) As String
        Return """" & Replace(name, """", """""") & """"
    End Function

    ''' <summary>
    ''' Removes the password from the file on the open connection, then reopens it without a
    ''' password. conn must already be open.
    ''' </summary>
    Private Sub BarButtonItem27_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem27.ItemClick
        Dim DBFile As String = conn.DataSource
        conn.ChangePassword("")

        conn.Close()

        conn.ConnectionString = "Data Source=" & DBFile & ";Read Only=False"
        conn.Open()

    End Sub

    ''' <summary>
    ''' The password is computed from the edit-box path before any copy. For a path ending ".db3"
    ''' GetPassForDB therefore returns "". A .db3 file is copied to a ".db3p" name and the edit box
    ''' is switched to the copy, so later opening and closing treat it as a .db3p file.
    ''' </summary>
    Private Sub BarButtonItem28_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem28.ItemClick
        Dim DBFile As String = conn.DataSource
        Dim Passw As String
        Passw = GetPassForDB(BarEditItem1.EditValue)


        'Pereiname formato kelia
        Dim file_path As String
        file_path = BarEditItem1.EditValue
        If UCase(Strings.Right(file_path, 4)) = ".DB3" Then
            ' CopyFile without the overwrite flag throws if the ".db3p" copy already exists, and
            ' this handler has no Try.
            FileIO.FileSystem.CopyFile(file_path, file_path & "p")
            BarEditItem1.EditValue = file_path & "p"
        End If

        conn.Close()

        conn.SetPassword(Passw)
        ' Reopens on whatever path the edit box now holds, which is the copy when a .db3 file was
        ' converted.
        conn.ConnectionString = "Data Source=" & BarEditItem1.EditValue & ";Password=" & Passw & ";Read Only=False"
        conn.Open()
    End Sub

    ''' <summary>
    ''' Closes the shared connection, then for a .db3p path reapplies the derived password through a
    ''' separate connection.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        conn.Close()

        Dim FilePath As String = BarEditItem1.EditValue
        Dim Passw As String

        ' Computed from the file's length after the session's changes, just before the file is
        ' encrypted again.
        Passw = GetPassForDB(FilePath)
        If Passw <> "" Then

            ' Errors are swallowed, so the form still closes. In that case no "protected" message
            ' appears and the file stays without a password.
            Try
                Dim conn_w As New SQLiteConnection("Data Source=" & FilePath & ";")
                conn_w.Open()
                conn_w.ChangePassword(Passw)
                conn_w.Close()

                MsgBox("Bazė automatiškai apsaugota")

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' This handler and those like it below each show one fixed table through LoadTable.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        LoadTable("Hipergrupes")
    End Sub

    ''' <summary>
    ''' Writes the whole table into the active worksheet and names the sheet after the table.
    ''' SaveTable later uses that sheet name as the target table, so the layout written here is what
    ''' saving expects.
    ''' </summary>
    Public Sub LoadTable(ByVal TableName As String)
        Dim sqlcmd1 As New SQLiteCommand

        Try
            sqlcmd1 = conn.CreateCommand

            ' ExecuteNonQuery runs the SELECT once without using its rows; ExecuteReader runs it
            ' again for the data.
            sqlcmd1.CommandText = "SELECT * FROM " & QuoteName(TableName)
            sqlcmd1.ExecuteNonQuery()

            Dim rdr As SQLiteDataReader = sqlcmd1.ExecuteReader()


            'Įkraunamas Excel
            WB.GetLock()
            ' The active sheet is reused for every table, so loading a new table replaces what was
            ' shown.
            Dim wsh As IWorksheet
            wsh = WB.ActiveWorksheet

            'Trinami visi įrašai ir pavadinimas
            wsh.UsedRange.EntireRow.Delete(DeleteShiftDirection.Up)
            ' All used rows have been deleted above, so no rows or headers from the previously
            ' shown table remain.
            wsh.Name = TableName

            Dim iRow As Integer
            iRow = 0

            Dim iColumn As Integer

            'Kraunami stulpelių pavadinimai
            For iColumn = 0 To rdr.FieldCount - 1
                wsh.Cells(iRow, iColumn).FormulaR1C1 = rdr.GetName(iColumn)
                ' Row 1 holds the type name the reader reports, for example "System.Int64".
                ' SaveTable binds only String, Int64, Double and DateTime from this row.
                wsh.Cells(iRow + 1, iColumn).Value = rdr.GetFieldType(iColumn).ToString
            Next

            ' iRow becomes 1 and is incremented before each write, so the first data row lands in
            ' row 2.
            iRow = iRow + 1

            While rdr.Read
                iRow = iRow + 1
                For iColumn = 0 To rdr.FieldCount - 1
                    Dim TipoStr As String
                    TipoStr = rdr.GetFieldType(iColumn).ToString
                    ' String columns are set to text format, so values like "00123" keep their
                    ' leading zeros. DateTime columns get a fixed date-time format.
                    If rdr.GetFieldType(iColumn).ToString = "System.String" Then
                        wsh.Cells(iRow, iColumn).NumberFormat = "@"
                    ElseIf rdr.GetFieldType(iColumn).ToString = "System.DateTime" Then
                        wsh.Cells(iRow, iColumn).NumberFormat = "yyyy-mm-dd hh:mm:ss"
                    End If
                    Try
                        ' Every value is written as its ToString text, and a NULL converts to an
                        ' empty cell. A cell that fails is skipped without a message.
                        wsh.Cells(iRow, iColumn).Value = rdr(iColumn).ToString
                    Catch ex As Exception

                    End Try
                Next

            End While

            ' Column widths and the filter cover the used range, including the type row.
            wsh.UsedRange.EntireColumn.AutoFit()
            wsh.UsedRange.AutoFilter()

            wsh = Nothing
            WB.ReleaseLock()
            sqlcmd1.Dispose()


        Catch ex As Exception
            MsgBox("Klaida kraunant bazę: " & ex.Message)
        Finally
            sqlcmd1.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every row of the table named by the active sheet with the sheet's rows. The steps
    ''' are an optional file backup, delete all, VACUUM, and one parameterised INSERT per sheet row
    ''' inside a transaction, then VACUUM again. It needs conn open and the sheet in LoadTable's
    ''' layout.
    ''' </summary>
    Public Sub SaveTable()
        Dim iColumn As Integer
        Dim SqlStr As String
        Dim NewSqlCmd As SQLiteCommand

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        'Kuriama atsarginė kopija
        If BarCheckItem1.Checked Then
            ' The backup copies the file on disk before anything is deleted, when the check item
            ' is ticked.
            Dim DBFile As String
            Dim newFileName As String

            'Failo vardas be plėtinio
            Dim FileNameStr As String = BarEditItem1.EditValue

            ' The stem is the path minus its last extension: "C:\db\Norm.db3p" gives "C:\db\Norm".
            ' The file name must contain a dot, or the length passed to Left goes negative.
            newFileName = ""
            'Issaugomas originali
            newFileName = Strings.Left(FileNameStr, Len(FileNameStr) - Len(Split(FileNameStr, ".")(UBound(Split(FileNameStr, ".")))) - 1)
            DBFile = FileNameStr

            ' The time parts are not zero-padded, so month 1 day 12 and month 11 day 2 both add
            ' "112". CopyFile does not overwrite an existing file of the same name.
            newFileName = newFileName & Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & Now.Second & "." & Split(FileNameStr, ".")(UBound(Split(FileNameStr, ".")))
            FileIO.FileSystem.CopyFile(DBFile, newFileName)
        End If

        WB.GetLock()

        Dim iTableName As String
        iTableName = WB.ActiveWorkbook.ActiveWorksheet.Name

        Dim DeleteCmd As New SQLiteCommand
        DeleteCmd = conn.CreateCommand
        ' Runs in autocommit before the transaction starts. The table is therefore already empty
        ' even if later inserts fail.
        DeleteCmd.CommandText = "DELETE FROM " & QuoteName(iTableName)
        DeleteCmd.ExecuteNonQuery()
        DeleteCmd.Dispose()

        'Užvakuumas
        Dim vacuum1 As SQLiteCommand
        vacuum1 = conn.CreateCommand
        ' SQLite cannot VACUUM inside a transaction, so it runs both before BeginTransaction and
        ' after Commit.
        vacuum1.CommandText = "VACUUM;"
        vacuum1.ExecuteNonQuery()
        vacuum1.Dispose()

        'İterpimo sintakses fragmentas
        SqlStr = "INSERT Into " & QuoteName(iTableName) & "("

        'Laukelių pavadinimai
        iColumn = 0
        ' Columns come from row 0, read left to right until the first empty header cell, and each
        ' gets a parameter named by its index. Headers A and B give ("A", "B") VALUES (@p0, @p1);.
        ' An empty first header makes the trimming below fail.
        Dim FieldName As String
        Dim ParamName As String
        FieldName = ""
        ParamName = ""
        Do While WB.ActiveWorksheet.Cells(0, iColumn).Text <> ""
            FieldName = FieldName & QuoteName(WB.ActiveWorksheet.Cells(0, iColumn).Text) & ", "
            ParamName = ParamName & "@p" & iColumn & ", "
            iColumn = iColumn + 1
        Loop

        FieldName = Strings.Left(FieldName, Len(FieldName) - 2) & ")"
        ParamName = Strings.Left(ParamName, Len(ParamName) - 2) & ")"




        SqlStr = SqlStr & FieldName & " VALUES (" & ParamName & ";"

        NewSqlCmd = New SQLiteCommand(SqlStr, conn)

        Dim iRow As Long

        'Starto tranzakcija. Veikia 5 kartus greičiau (8 k/min vs 45 k/min)
        Dim tr As SQLiteTransaction
        ' A row that fails is reported and skipped, and the transaction is still committed, so the
        ' saved table holds every row that did succeed.
        tr = conn.BeginTransaction
        NewSqlCmd.Transaction = tr

        With WB.ActiveWorksheet
            ' Rows start at 2, after the name and type rows. The loop ends at the first row whose
            ' first four cells are all empty, so a row filled only from column 4 onward stops the
            ' save.
            iRow = 2
            '2,15 min 100000 įrašų
            While (.Cells(iRow, 0).Text <> "" Or .Cells(iRow, 1).Text <> "" Or .Cells(iRow, 2).Text <> "" Or .Cells(iRow, 3).Text <> "")
                ' For each row, every header column is bound according to its type name in row 1.
                Try
                    iColumn = 0
                    Do While .Cells(0, iColumn).Text <> ""
                        If .Cells(1, iColumn).Text = "System.String" Then
                            ' String values are sized to their length. DateTime is bound from the
                            ' displayed cell text, so the format set by LoadTable decides what is
                            ' stored.
                            NewSqlCmd.Parameters.Add("@p" & iColumn, DbType.String, Len(.Cells(iRow, iColumn).Value)).Value = .Cells(iRow, iColumn).Value
                        ElseIf .Cells(1, iColumn).Text = "System.Int64" Then
                            NewSqlCmd.Parameters.Add("@p" & iColumn, DbType.Int64).Value = .Cells(iRow, iColumn).Value
                        ElseIf .Cells(1, iColumn).Text = "System.Double" Then
                            NewSqlCmd.Parameters.Add("@p" & iColumn, DbType.Double).Value = .Cells(iRow, iColumn).Value
                        ElseIf .Cells(1, iColumn).Text = "System.DateTime" Then
                            NewSqlCmd.Parameters.Add("@p" & iColumn, DbType.DateTime).Value = .Cells(iRow, iColumn).Text
                        Else
                            ' Any other type name in row 1, for example "System.Byte[]", only
                            ' shows the row number and binds nothing for that column.
                            MsgBox("Eilutėje " & iRow)
                        End If
                        iColumn = iColumn + 1
                    Loop

                    NewSqlCmd.ExecuteNonQuery()

                Catch ex As Exception
                    ' The message shows the sheet row index, so a maintainer can match it to the
                    ' sheet; the loop goes on with the next row.
                    MsgBox("Klaida rašant į bazę (Databases, eilutėje " & iRow & "): " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End Try
                iRow = iRow + 1
            End While

        End With

        tr.Commit()

        WB.ReleaseLock()
        NewSqlCmd.Dispose()

        'Užvakuumas
        Dim vacuum As SQLiteCommand
        ' Compacts the file again after the committed inserts.
        vacuum = conn.CreateCommand
        vacuum.CommandText = "VACUUM;"
        vacuum.ExecuteNonQuery()
        vacuum.Dispose()

        MsgBox("Lentelė išsaugota.", MsgBoxStyle.Information, "Dėmesio!")

        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub BarButtonItem2_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        LoadTable("Grupes")
    End Sub

    Private Sub BarButtonItem3_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        LoadTable("Skyriai")
    End Sub

    Private Sub BarButtonItem4_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        LoadTable("Poskyriai")
    End Sub

    Private Sub BarButtonItem5_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        LoadTable("Fragmentai")
    End Sub

    Private Sub BarButtonItem6_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        LoadTable("Ikainiai")
    End Sub

    Private Sub BarButtonItem12_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        LoadTable("Pavadinimai")
    End Sub

    Private Sub BarButtonItem7_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        LoadTable("Rysiai")
    End Sub

    Private Sub BarButtonItem10_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        LoadTable("Salygos")
    End Sub

    Private Sub BarButtonItem8_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        LoadTable("SalyguKoeficientai")
    End Sub

    Private Sub BarButtonItem9_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem9.ItemClick
        LoadTable("DarbuSudetis")
    End Sub

    Private Sub BarButtonItem11_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        LoadTable("ElementarusDarbai")
    End Sub

    Private Sub BarButtonItem13_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem13.ItemClick
        LoadTable("ResursuSkyriai")
    End Sub

    Private Sub BarButtonItem14_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem14.ItemClick
        LoadTable("ResursuPoskyriai")
    End Sub

    Private Sub BarButtonItem15_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem15.ItemClick
        LoadTable("Resursai")
    End Sub

    Private Sub BarButtonItem16_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem16.ItemClick
        LoadTable("ResursuAprasymas")
    End Sub

    Private Sub BarButtonItem26_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem26.ItemClick
        LoadTable("Logika")
    End Sub

    Private Sub BarButtonItem17_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem17.ItemClick
        LoadTable("KainuLygiai")
    End Sub

    Private Sub BarButtonItem18_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem18.ItemClick
        LoadTable("KainuPavadinimai")
    End Sub

    Private Sub BarButtonItem19_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem19.ItemClick
        LoadTable("Kainos")
    End Sub

    Private Sub BarButtonItem20_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem20.ItemClick
        LoadTable("TDK")
    End Sub

    Private Sub BarButtonItem21_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem21.ItemClick
        LoadTable("TechnineDalis")
    End Sub

    Private Sub BarButtonItem22_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem22.ItemClick
        LoadTable("Info")
    End Sub

    Private Sub BarButtonItem25_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem25.ItemClick
        SaveTable()
    End Sub

    Private Sub BarButtonItem23_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem23.ItemClick
        SaveTable()
    End Sub

    Private Sub BarButtonItem29_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem29.ItemClick
        'Darinėjami kainų kodai
        Dim NBdb3p As String
        ' Checks the price codes in column 6 of the active sheet against table Kainos of a second
        ' database, whose path and price level come from two edit boxes. Rows whose code has no
        ' price at that level are highlighted and marked with "*".
        Dim KainuLygis As String
        NBdb3p = BarEditItem2.EditValue
        KainuLygis = BarEditItem3.EditValue

        Dim iKainuKodas As String
        iKainuKodas = ""

        Dim nbconn As New SQLiteConnection

        Dim iEnd As Integer
        iEnd = 0
        Dim iRow As Integer
        With nbconn
            ' That second file is opened with its derived password directly, without removing it,
            ' so it stays encrypted.
            .ConnectionString = "Data Source=" & NBdb3p & ";Password=" & GetPassForDB(NBdb3p) & ";Read Only=False"
            .Open()
        End With

        Dim sqlcommand As New SQLiteCommand

        WB.GetLock()
        With WB.ActiveWorksheet
            'Nustatymas, kurioje stulpelio vietoje bus įrašytas testo rezultatas
            'nueiname į paskutinį celės Cells(0, ...) stulpelį, kuriame nėra reikšmių.
            'ten įrašomas testo rezultatas
            iEnd = .UsedRange.ColumnCount + 1
            'Kodams naudojame tik kodų stulpelį ir galo indikatorių
            For iRow = 2 To .UsedRange.RowCount - 1
                ' Rows run from 2 to RowCount - 1, skipping the name and type rows. With 8 used
                ' columns (indices 0 to 7) the "*" goes to index 9, leaving one empty column
                ' between.
                iKainuKodas = .Cells(iRow, 6).Text

                ' Rows holding this exact code are skipped without a lookup.
                If iKainuKodas <> "199999000" Then
                    sqlcommand = nbconn.CreateCommand
                    sqlcommand.CommandText = "SELECT * FROM Kainos WHERE KainosKodas=@KainosKodas AND LygioKodas=@LygioKodas"
                    sqlcommand.Parameters.AddWithValue("@KainosKodas", iKainuKodas)
                    sqlcommand.Parameters.AddWithValue("@LygioKodas", KainuLygis)
                    sqlcommand.ExecuteNonQuery()

                    Dim rdr As SQLiteDataReader = sqlcommand.ExecuteReader()

                    If Not rdr.HasRows Then
                        'Randama, kurioje vietoje reikia įrašyti testo rezultatą. Įrašoma į pirmą laisvą stulpelio vietą.
                        .Cells(iRow, 6).Interior.Color = System.Drawing.Color.LightYellow
                        ' A miss turns the code cell red on light yellow; only HasRows is tested,
                        ' not the values returned.
                        .Cells(iRow, 6).Font.Color = System.Drawing.Color.Red
                        .Cells(iRow, iEnd).FormulaR1C1 = "*"
                    End If
                    rdr.Close()
                    sqlcommand.Dispose()
                End If
            Next
        End With
        WB.ReleaseLock()
        nbconn.Close()
    End Sub

    ''' <summary>
    ''' Same check as the price handler, but compares the resource codes in column 1 with Resursai
    ''' in the shared database.
    ''' </summary>
    Private Sub BarButtonItem30_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem30.ItemClick
        'Darinėjami resursų kodai
        Dim sqlcommand As New SQLiteCommand

        Dim iResursoKodas As String
        iResursoKodas = ""

        Dim iEnd As Integer
        iEnd = 0
        Dim iRow As Integer

        WB.GetLock()
        With WB.ActiveWorksheet
            'Nustatymas, kurioje stulpelio vietoje bus įrašytas testo rezultatas
            'nueiname į paskutinį celės Cells(0, ...) stulpelį, kuriame nėra reikšmių.
            'ten įrašomas testo rezultatas
            iEnd = .UsedRange.ColumnCount + 1
            'Kodams naudojame tik kodų stulpelį ir galo indikatorių
            For iRow = 2 To .UsedRange.RowCount - 1
                iResursoKodas = .Cells(iRow, 1).Text

                If iResursoKodas <> "199999000" Then
                    sqlcommand = conn.CreateCommand
                    sqlcommand.CommandText = "SELECT * FROM Resursai WHERE ResursoKodas=@ResursoKodas"
                    sqlcommand.Parameters.AddWithValue("@ResursoKodas", iResursoKodas)
                    sqlcommand.ExecuteNonQuery()

                    Dim rdr As SQLiteDataReader = sqlcommand.ExecuteReader()

                    If Not rdr.HasRows Then
                        'Randama, kurioje vietoje reikia įrašyti testo rezultatą. Įrašoma į pirmą laisvą stulpelio vietą.
                        .Cells(iRow, 1).Interior.Color = System.Drawing.Color.LightYellow
                        .Cells(iRow, 1).Font.Color = System.Drawing.Color.Red
                        .Cells(iRow, iEnd).FormulaR1C1 = "*"
                    End If
                    rdr.Close()
                    sqlcommand.Dispose()
                End If
            Next
        End With
        WB.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Acts only when the active sheet is named Fragmentai. Each code in column 0 is looked up in
    ''' Poskyriai.PoskyrioKodas, and a miss highlights column 1 and adds "*" past the used columns.
    ''' Any other sheet name does nothing.
    ''' </summary>
    Private Sub BarButtonItem31_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem31.ItemClick
        Dim sqlcommand As New SQLiteCommand

        Dim iTEST As String
        iTEST = ""

        Dim iEnd As Integer
        iEnd = 0
        Dim iRow As Integer

        WB.GetLock()

        With WB.ActiveWorksheet
            Select Case .Name
                Case "Fragmentai"
                    iEnd = .UsedRange.ColumnCount + 1

                    For iRow = 2 To .UsedRange.RowCount - 1
                        iTEST = .Cells(iRow, 0).Text
                        sqlcommand = conn.CreateCommand
                        sqlcommand.CommandText = "SELECT * FROM Poskyriai WHERE PoskyrioKodas=@PoskyrioKodas"
                        sqlcommand.Parameters.AddWithValue("@PoskyrioKodas", iTEST)
                        sqlcommand.ExecuteNonQuery()

                        Dim rdr As SQLiteDataReader = sqlcommand.ExecuteReader()

                        If Not rdr.HasRows Then
                            .Cells(iRow, 1).Interior.Color = System.Drawing.Color.LightYellow
                            .Cells(iRow, 1).Font.Color = System.Drawing.Color.Red
                            .Cells(iRow, iEnd).FormulaR1C1 = "*"
                        End If
                        rdr.Close()
                        sqlcommand.Dispose()
                    Next
            End Select
        End With
        WB.ReleaseLock()
    End Sub
End Class
