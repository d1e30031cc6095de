Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports System.Text
Imports SpreadsheetGear

Public Class frmMain
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' When the target exists the user must agree to overwrite it; declining or a failed delete
        ' leaves the file untouched and returns focus to the path box.
        If Dir(ButtonEdit2.Text) <> "" Then
            Dim res As Microsoft.VisualBasic.MsgBoxResult
            res = MsgBox("Tokia bazė jau yra, perrašyti?", MsgBoxStyle.YesNo, "Dėmesio!")
            If res = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                Try
                    Kill(ButtonEdit2.Text)
                Catch ex As Exception
                    MsgBox("Nėra galimybės pašalinti " & ButtonEdit2.Text, MsgBoxStyle.Critical, "Dėmesio!")
                    ButtonEdit2.SelectAll()
                    ButtonEdit2.Focus()
                    Exit Sub
                End Try
            Else
                ButtonEdit2.SelectAll()
                ButtonEdit2.Focus()
                Exit Sub
            End If
        End If
        ' The import writes into a fresh copy of the template, so the tables it names must already
        ' exist there.
        FileCopy(Application.StartupPath & "\empty.db3", ButtonEdit2.Text)
        Me.Cursor = Cursors.WaitCursor
        ' Access is opened first; if that fails the routine stops before any SQLite connection is
        ' opened.
        Dim con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ButtonEdit1.Text & ";" & "Jet OLEDB:Database Password=YOUR_DB_PASSWORD;")
        Try
            con.Open()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        Dim to_conn As New System.Data.SQLite.SQLiteConnection()
        to_conn.ConnectionString = "Data Source=" & ButtonEdit2.Text
        to_conn.Open()

        ImportTable("Rysiai", con, to_conn)
        ImportTable("Hipergrupes", con, to_conn)
        ImportTable("Grupes", con, to_conn)
        ImportTable("Skyriai", con, to_conn)
        ImportTable("Poskyriai", con, to_conn)
        ImportTable("Fragmentai", con, to_conn)
        ImportTable("Ikainiai", con, to_conn)
        ImportTable("Pavadinimai", con, to_conn)
        ImportTable("Resursai", con, to_conn)
        ImportTable("Logika", con, to_conn)
        ImportTable("DarbuSudetis", con, to_conn)
        ImportTable("ElementarusDarbai", con, to_conn)
        ImportTable("Kainos", con, to_conn)
        ImportTable("KainuLygiai", con, to_conn)
        ImportTable("KainuPavadinimai", con, to_conn)
        ImportTable("Salygos", con, to_conn)
        ImportTable("SalyguKoeficientai", con, to_conn)
        ImportTable("ResursuSkyriai", con, to_conn)
        ImportTable("ResursuPoskyriai", con, to_conn)
        ' VACUUM runs after every table so the file length read below is that of the compacted
        ' database.
        Label4.Text = "Bazė suglaudinama..."
        Me.Refresh()
        Dim com As SQLiteCommand
        com = to_conn.CreateCommand()
        com.CommandText = "vacuum;"
        com.ExecuteNonQuery()
        com.Dispose()
        com = Nothing

        to_conn.Close()
        con.Close()
        Label4.Text = "Bazė importuota"
        ' Takes the last path segment, then the part before the first dot, upper-cased:
        ' "C:\data\norms.v1.db3" gives "NORMS", which keys the Simple3DES instance.
        Dim dbn As String = Split(ButtonEdit2.Text, IO.Path.DirectorySeparatorChar)(UBound(Split(ButtonEdit2.Text, IO.Path.DirectorySeparatorChar)))
        dbn = UCase(Split(dbn, ".")(0))
        Dim des As New Simple3DES(dbn)
        Dim sze As String
        ' The encrypted text is the target's size in bytes, so any later change to the file before
        ' Button1 is pressed no longer matches it.
        sze = des.EncryptData(CStr(My.Computer.FileSystem.GetFileInfo(ButtonEdit2.Text).Length))
        TextEdit2.Text = sze
        TextEdit2.Enabled = True
        Label5.Enabled = True
        Button1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies one table row by row inside a single SQLite transaction. A failure rolls back only
    ''' this table, logs the message in ListBox1 and returns normally, so the caller goes on to the
    ''' next table.
    ''' </summary>
    Public Sub ImportTable(TableName As String, ByRef from_conn As System.Data.OleDb.OleDbConnection, ByRef to_conn As System.Data.SQLite.SQLiteConnection)
        'Import table with TableName from Access from_conn to SQlite to_conn
        Dim indx As Integer = ListBox1.Items.Add("Importuojama lentelė " & TableName)
        ListBox1.SelectedIndex = indx
        Me.Refresh()
        ' Column metadata from the OLE DB schema drives both the INSERT's column list and the
        ' per-value handling below.
        Dim SchemaTable As DataTable = from_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns,
            New Object() {Nothing, Nothing, TableName, Nothing})
        Dim fld1 As String = ""
        Dim flds As String = ""
        Dim flda As New List(Of String)
        Dim fldt As New List(Of String)

        For Each row As DataRow In SchemaTable.Rows
            flda.Add(CStr(row("Column_Name")))
            fldt.Add(CStr(row("DATA_TYPE")))
            fld1 = fld1 & ",""" & row("Column_Name") & """"
            flds = flds & ",:" & row("Column_Name")
        Next
        ' Drops the leading comma left by the loop: ",""A"",""B""" becomes """A"",""B""".
        fld1 = Mid(fld1, 2, 9999)
        flds = Mid(flds, 2, 9999)

        'begin transaction
        Dim tr As System.Data.SQLite.SQLiteTransaction
        Dim sel_dataReader As OleDbDataReader = Nothing
        tr = to_conn.BeginTransaction
        Try

            Dim sbb As New StringBuilder
            sbb.Append("INSERT INTO """ & TableName & """(" & fld1 & ") VALUES (" & flds & ");")
            Dim ins_com As SQLiteCommand
            ins_com = to_conn.CreateCommand()
            With ins_com
                .CommandType = CommandType.Text
                .CommandText = sbb.ToString
                For Each row As DataRow In SchemaTable.Rows
                    ' Every parameter is typed as string and values are bound as text; SQLite
                    ' converts them according to the target column.
                    ins_com.Parameters.Add(CStr(":" & row("Column_Name")), DbType.String)
                Next
            End With

            Dim sel_com As New OleDbCommand("Select * FROM " & TableName, from_conn)
            sel_dataReader = sel_com.ExecuteReader()
            Dim n As Long = 0
            Dim sGv As String = ""
            Dim sDB As String = ""
            While sel_dataReader.Read
                For iFld As Integer = 0 To flda.Count - 1
                    ' NULL source values are written as empty strings, not as NULL.
                    If IsDBNull(sel_dataReader(flda(iFld))) Then
                        sDB = ""
                    Else
                        sDB = CStr(sel_dataReader(flda(iFld)))
                    End If
                    ' DATA_TYPE 4 and 5 are the OLE DB single and double floating-point codes;
                    ' their text form may use a comma decimal separator, e.g. "12,5" becomes
                    ' "12.5".
                    If fldt(iFld) = "4" Or fldt(iFld) = "5" Then
                        'Dabar paverčiami kableliai į taškus
                        sGv = Replace(sDB, ",", ".")
                    Else
                        'Visi variantai įrašomi tekstiškai. Konvertuojama SQLite paraminimo metu.
                        sGv = sDB
                    End If
                    ' Columns whose name contains KODAS but not MATO are upper-cased and stripped
                    ' of spaces: "ab 12" becomes "AB12".
                    If (InStr(UCase(flda(iFld)), "KODAS") > 0) And (InStr(UCase(flda(iFld)), "MATO") = 0) Then
                        sGv = UCase(sGv)
                    End If
                    If (InStr(UCase(flda(iFld)), "KODAS") > 0) And (InStr(UCase(flda(iFld)), "MATO") = 0) Then
                        sGv = Replace(sGv, " ", "")
                    End If
                    ins_com.Parameters(":" & flda(iFld)).Value = sGv
                Next
                ins_com.ExecuteNonQuery()
                n += 1
                ' Updates the status label every 1000 rows, so a 2500-row table reports at 1000
                ' and 2000.
                If (n Mod 1000) = 0 Then
                    Label4.Text = "Importuojama lentelė " & TableName & ", įrašas " & n
                    Me.Refresh()
                End If
            End While
            sel_dataReader.Close()
            sel_dataReader = Nothing
            sel_com.Dispose()
            sel_com = Nothing
            ' Commit happens only after the reader is closed; REINDEX then runs outside the
            ' transaction.
            tr.Commit()

            Label4.Text = "Importuojama lentelė " & TableName & ", perindeksavimas..."
            Me.Refresh()

            Dim com As SQLiteCommand
            com = to_conn.CreateCommand()
            With com
                .CommandType = CommandType.Text
                .CommandText = "REINDEX " & TableName
                .ExecuteNonQuery()
                .Dispose()
            End With
            com = Nothing

            ListBox1.Items(indx) = "Lentelė " & TableName & " importuota, viso įrašų: " & n
        Catch ex As Exception
            Try
                ' Rollback errors are swallowed so the table's failure message is still shown.
                tr.Rollback()
            Catch ex1 As Exception

            End Try
            If sel_dataReader IsNot Nothing Then sel_dataReader.Close()
            ListBox1.Items(indx) = "Lentelė " & TableName & " neimportuota: " & ex.Message
            ListBox1.SelectedIndex = indx
            Me.Refresh()
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim to_conn As New System.Data.SQLite.SQLiteConnection()
        to_conn.ConnectionString = "Data Source=" & ButtonEdit2.Text
        to_conn.Open()
        ' Sets the password on the finished file from TextEdit2, which holds the string from the
        ' import unless the user edited it; the button is disabled afterwards so it applies once.
        to_conn.ChangePassword(TextEdit2.Text)
        to_conn.Close()
        Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' Only displays the chosen path; it is not written to either path box.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Dim filePath As String = ""
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            filePath = OpenFileDialog1.FileName
            MsgBox(filePath)
        End If
    End Sub
End Class
