Imports SpreadsheetGear
Imports System.IO
Imports System.Data.SQLite

Partial Module dbProcs
    ''' <summary>
    ''' Runs a SELECT on Resursai with SearchText as the whole WHERE clause. Each matching row
    ''' becomes a root node (parentNode stays Nothing) showing "code name", tagged "F " plus the
    ''' database path.
    ''' </summary>
    Sub SearchinDB_Resources(ByRef conn As SQLiteConnection, ByVal SearchText As String, ByVal _DBPath As String)
        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim dbCommand As New SQLiteCommand
        Dim parentNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Dim dbReader As SQLiteDataReader
        dbCommand = conn.CreateCommand
        dbCommand.CommandText = "SELECT * FROM Resursai WHERE " & SearchText
        dbCommand.ExecuteNonQuery()
        dbReader = dbCommand.ExecuteReader
        Do While dbReader.Read
            node = frmMain._RTree.AppendNode(New Object() {dbReader.Item("ResursoKodas") & " " & dbReader.Item("Pavadinimas")}, parentNode, "F " & _DBPath)
        Loop
        dbReader.Close()
        dbCommand.Dispose()
    End Sub


    ''' <summary>
    ''' Walks rows 2 through frmIkainis.Tag. Rows with a non-blank K are resource rows, and their T
    ''' formula is cleared. Job rows, where K is blank, are left alone.
    ''' </summary>
    Private Sub ClearRes()
        Dim iRow As Object
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            For iRow = 2 To frmIkainis.Tag Step 1
                If CStr(.Cells("K" & iRow).Value) <> "" Then
                    frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("T" & iRow).Formula = ""
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Hides rather than deletes rows whose chosen column is 0 or blank, so LoadLogic can unhide
    ''' them on a later run. tCol is zero-based and becomes a letter through Chr(65 + tCol), so 0 is
    ''' column A and 3 is column D. Row 1 is never checked.
    ''' </summary>
    Private Sub DelZeroRes(ByVal tCol As Integer)
        Dim iRow As Object
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            For iRow = 2 To frmIkainis.Tag Step 1
                If (.Cells(Chr(65 + tCol) & iRow).Value = 0 Or CStr(.Cells(Chr(65 + tCol) & iRow).Value) = "") Then
                    .Cells(iRow & ":" & iRow).Rows.Hidden = True
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Places "Int" before the operand to the left of the first "\" and turns every "\" into "/".
    ''' For example, "A+(B+C)\2" becomes "A+Int(B+C)/2", and "X\2" becomes "IntX/2" because the scan
    ''' reaches the start of the string.
    ''' </summary>
    Function FixDiv(ByVal f As String) As String
        If InStr(f, "\") > 0 Then
            Dim cursorPos As Integer = InStr(f, "\")
            Dim startPos As Integer
            startPos = cursorPos - 1

            ' Scans left until it meets *, /, + or -, or reaches position 0. When it meets a ")",
            ' it jumps back to the nearest "(" before it, so a bracketed operand is kept whole.
            Do While startPos > 0 AndAlso Not ((Mid(f, startPos, 1) = "*") Or (Mid(f, startPos, 1) = "/") Or (Mid(f, startPos, 1) = "+") Or (Mid(f, startPos, 1) = "-"))
                If Mid(f, startPos, 1) = ")" Then
                    startPos = startPos - 1
                    Do While Not (Mid(f, startPos, 1) = "(")
                        startPos = startPos - 1
                    Loop
                End If
                startPos = startPos - 1
            Loop
            f = Replace(f, "\", "/")
            Return Left(f, startPos) & "Int" & Mid(f, startPos + 1, 999)
        Else
            Return (f)
        End If
    End Function

    ''' <summary>
    ''' Maps column numbers 8 to 15 onto 11, 14, 15, 16, 17, 18, 12 and 13, and passes every other
    ''' number through unchanged. LoadLogic subtracts 1 from the result afterwards.
    ''' </summary>
    Private Function TRCol(ByVal tCol As Integer) As Integer
        Select Case tCol
            Case 8
                Return 11
            Case 9
                Return 14
            Case 10
                Return 15
            Case 11
                Return 16
            Case 12
                Return 17
            Case 13
                Return 18
            Case 14
                Return 12
            Case 15
                Return 13
            Case Else
                Return tCol
        End Select
    End Function

    'Perskaiciuoja resursu savikainas
    Private Sub RecalcRes(ByRef conn As SQLiteConnection, ByVal tCode As String)
        ' A row whose K is zero or blank is a job row, and its B code is remembered as resCode for
        ' the resource rows below it. Each matching resource row, or every resource row when tCode
        ' is empty, gets U = GetCost(L) × M. For example, a cost of 12.5 with M = 4 gives U = 50.
        Dim resCode As String = ""
        Dim rVal As Double = 0
        Dim iRow As Object
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            For iRow = 2 To frmIkainis.Tag Step 1
                If (.Cells("K" & iRow).Value = 0) Or (Trim(.Cells("K" & iRow).Text) = "") Then
                    resCode = .Cells("B" & iRow).Value
                ElseIf tCode = "" Or (.Cells("B" & iRow).Value.ToString = tCode) Then
                    rVal = GetCost(conn, .Cells("L" & iRow).Value, True, GetCostClass(resCode)) * CDbl(.Cells("M" & iRow).Value)
                    .Cells("U" & iRow).Value = rVal
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Returns the index of the first slot with that name. If none matches, it returns
    ''' Parametrai_count, because the For variable ends one past the last index. So with 3 slots and
    ''' no match it returns 3, the next free slot, and LoadLogic then raises rCnt.
    ''' </summary>
    Private Function Parametras_AlreadyExists(ByRef Parametrai() As Parametras, ByVal Parametrai_count As Integer, ByVal sParametras As String) As Integer
        Dim i As Integer = 0
        For i = 0 To Parametrai_count - 1
            If Parametrai(i).Pavadinimas = sParametras Then
                Return i
            End If
        Next
        Return i
    End Function

    ''' <summary>
    ''' Splits the condition on "&amp;" and strips every bracket from each part. A part such as
    ''' "{{T=A}}" becomes "T"="A", with both sides quoted. Several parts are joined with ";" into
    ''' AND(...), so "X&gt;1&amp;{{T=A}}" gives AND(X&gt;1;"T"="A"), while a single part is returned
    ''' alone.
    ''' </summary>
    Private Function Preprocess(ByVal tCondition As String) As String
        Dim fRez As String = ""

        Dim rParams() As String
        rParams = Split(tCondition, "&")
        Dim i As Integer
        For i = 0 To UBound(rParams) 'Remove brackets arround expressions
            rParams(i) = Replace(rParams(i), "(", "")
            rParams(i) = Replace(rParams(i), ")", "")

            If InStr(rParams(i), "{{") > 0 Then
                fRez = Replace(rParams(i), "{{", "")
                fRez = Replace(fRez, "}}", "")

                rParams(i) = """" & Split(fRez, "=")(0) & """=""" & Split(fRez, "=")(1) & """"
            End If
        Next

        If UBound(rParams) > 0 Then
            fRez = "AND("
            Dim j As Integer
            For j = 0 To UBound(rParams)
                fRez = fRez & rParams(j) & ";"
            Next
            fRez = Left(fRez, Len(fRez) - 1) & ")"
        Else
            fRez = rParams(0)
        End If

        Return fRez
    End Function

    ''' <summary>
    ''' Counts job rows (blank K) while walking down. It writes into the first resource row whose B
    ''' text equals ResCode and that sits under the JobNr-th job row. Row index iRow-1 is
    ''' zero-based, so the write lands on sheet row iRow. If no row matches and JobNr &gt; 1, the
    ''' search runs again under job 1. If job 1 has no match either, nothing is written.
    ''' </summary>
    Private Sub SetValue_Resource(ByVal JobNr As Integer, ByVal ResCode As String, ByVal tCol As Integer, ByVal tVal As String)
        Dim r_cnt As Integer = 0
        Dim iRow As Object
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
NextJobNr:
            For iRow = 2 To frmIkainis.Tag Step 1
                If CStr(.Cells("K" & iRow).Value) = "" Then
                    r_cnt = r_cnt + 1
                ElseIf (.Cells("B" & iRow).Text = ResCode And (r_cnt = JobNr)) Then
                    .Cells(iRow - 1, tCol).Value = tVal
                    Exit Sub
                End If
            Next
            If JobNr > 1 Then
                r_cnt = 0
                JobNr = 1
                GoTo NextJobNr
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes to the JobNr-th job row, counting from sheet row 2. ColNr is one-based, so JobNr 1
    ''' with ColNr 6 writes column F of the first job row, which is the Q write in LoadLogic. If
    ''' there are fewer job rows than JobNr, nothing is written.
    ''' </summary>
    Private Sub SetValue_Ikainis(ByVal JobNr As Integer, ByVal ColNr As Integer, ByVal tVal As Double)
        Dim r_cnt As Integer = 0
        Dim iRow As Object
        Dim tCode As String
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            For iRow = 2 To frmIkainis.Tag Step 1
                tCode = .Cells("K" & iRow).Value
                If CStr(.Cells("K" & iRow).Value) = "" Then
                    r_cnt = r_cnt + 1
                    If r_cnt = JobNr Then
                        .Cells(iRow - 1, ColNr - 1).Value = tVal
                        Exit Sub
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Finds its row the same way as SetValue_Ikainis, but assigns FormulaR1C1. Text that starts
    ''' with "=" is therefore taken as an R1C1 formula instead of literal text.
    ''' </summary>
    Private Sub SetTextValue_Ikainis(ByVal JobNr As Integer, ByVal ColNr As Integer, ByVal tVal As String)
        Dim r_cnt As Integer = 0
        Dim iRow As Object
        Dim tCode As String
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            For iRow = 2 To frmIkainis.Tag Step 1
                tCode = .Cells("K" & iRow).Value
                If CStr(.Cells("K" & iRow).Value) = "" Then
                    r_cnt = r_cnt + 1
                    If r_cnt = JobNr Then
                        .Cells(iRow - 1, ColNr - 1).FormulaR1C1 = tVal
                        Exit Sub
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Does plain substring replacement in slot order, so earlier slots win and a short name also
    ''' matches inside longer words. With slots X=5 then Y=X*2, "Y+1" becomes "X*2+1", and X stays
    ''' unresolved because its turn has already passed. When iterative is False, only the first name
    ''' found is replaced.
    ''' </summary>
    Function ReplaceVariables(ByVal tFormula As String, ByRef Parametrai() As Parametras, ByVal Parametrai_count As Integer, Optional ByVal iterative As Boolean = True) As String
        Dim i As Integer = 0
        For i = 0 To Parametrai_count - 1
            If InStr(tFormula, Parametrai(i).Pavadinimas) > 0 Then
                tFormula = Replace(tFormula, Parametrai(i).Pavadinimas, Parametrai(i).Reiksme)
                If Not iterative Then
                    Exit For ' Quits FOR
                End If
            End If
        Next
        Return tFormula
    End Function

    Public Sub LoadDatabases_Parametrai(ByRef DBGrid As DataGridView)
        Dim conD As New SQLiteConnection
        Dim dbPath As String = Directory.GetParent(Application.StartupPath).FullName

        ' A path that contains "\\" but not "\\\\" has each "\\" doubled before it goes into the
        ' connection string.
        If InStr(dbPath, "\\") > 0 And InStr(dbPath, "\\\\") = 0 Then
            dbPath = Replace(dbPath, "\\", "\\\\")
        End If

        ' Opens dblist.db3 read-only from the DATABASES folder in the parent of the startup
        ' directory.
        conD.ConnectionString = "Data Source=" & IO.Path.Combine(dbPath, "DATABASES", "dblist.db3") & ";Read Only=True"
        conD.Open()
        Dim dbCommand As New SQLiteCommand
        dbCommand = conD.CreateCommand
        dbCommand.CommandText = "SELECT * FROM Databases ORDER BY Prioritetas"
        dbCommand.ExecuteNonQuery()
        Dim dbReader As SQLiteDataReader
        dbReader = dbCommand.ExecuteReader
        With DBGrid
            .SuspendLayout()
            .Rows.Clear()
            Do While dbReader.Read
                ' Reorders the columns into the grid: column 3 comes first, then 0, 1 and 2.
                ' Columns 4 to 6 become checkboxes that are True only for "1", and columns 7 and 8
                ' are added last.
                .Rows.Add(dbReader.Item(3), dbReader.Item(0), dbReader.Item(1), dbReader.Item(2), dbReader.Item(4) = "1", dbReader.Item(5) = "1", dbReader.Item(6) = "1", dbReader.Item(7), dbReader.Item(8))
            Loop
            .ResumeLayout()
        End With

        dbCommand.Dispose()
        conD.Close()
    End Sub

    Public Sub LoadCosts_Parametrai(ByRef DBGrid As DataGridView)
        Dim tName As String = ""
        Dim tClass As String = "S"
        Dim dbPath As String = Directory.GetParent(Application.StartupPath).FullName

        If InStr(dbPath, "\\") > 0 And InStr(dbPath, "\\\\") = 0 Then
            dbPath = Replace(dbPath, "\\", "\\\\")
        End If

        Dim conD As New SQLiteConnection
        conD.ConnectionString = "Data Source=" & IO.Path.Combine(dbPath, "DATABASES", "dblist.db3") & ";Read Only=True"
        conD.Open()

        Dim dbCommand As New SQLiteCommand
        dbCommand = conD.CreateCommand
        dbCommand.CommandText = "SELECT * FROM KainuLygiai ORDER BY Prioritetas"
        dbCommand.ExecuteNonQuery()
        Dim dbReader As SQLiteDataReader
        dbReader = dbCommand.ExecuteReader
        DBGrid.Rows.Clear()
        Do While dbReader.Read
            ' Both values are reset on every row, so a failed lookup shows "" and "S" instead of
            ' the previous row's values.
            tName = ""
            tClass = "S"
            ' Column 0 is passed as the level code and column 1 as the database code. Both are
            ' looked up through the same dblist connection.
            GetCostLevelName(conD, dbReader.Item(0), dbReader.Item(1), tName, tClass)
            DBGrid.Rows.Add(dbReader.Item(2), dbReader.Item(0), tName, dbReader.Item(1), tClass, dbReader.Item(3) = "1")

        Loop
        dbCommand.Dispose()
        conD.Close()
    End Sub

    ''' <summary>
    ''' Looks up the database row by Kodas, builds the file path by joining column 7 and column 8,
    ''' and opens that file read-only with its password. If no Databases row matches, it exits early
    ''' and both ByRef outputs keep their incoming values.
    ''' </summary>
    Public Sub GetCostLevelName(ByRef conn As SQLiteConnection, ByVal CostLevelCode As String, ByVal DatabaseCode As String, ByRef CostLevelName As String, ByRef costLevelClass As String)
        Dim dbCommand As New SQLiteCommand
        Dim dbReader As SQLiteDataReader
        dbCommand = conn.CreateCommand
        dbCommand.CommandText = "SELECT * FROM Databases WHERE Kodas=@Kodas"
        dbCommand.Parameters.AddWithValue("@Kodas", DatabaseCode)
        dbCommand.ExecuteNonQuery()
        dbReader = dbCommand.ExecuteReader
        If Not dbReader.Read() Then
            dbReader.Close()
            dbCommand.Dispose()
            Exit Sub
        End If
        Dim dbFile As String = dbReader.Item(7) & dbReader.Item(8)
        dbReader.Close()

        Dim conD As New SQLiteConnection
        conD.ConnectionString = "Data Source=" & dbFile & ";Password=" & GetPassForDB(dbFile) & ";Read Only=True"
        conD.Open()
        Try
            Dim levelCommand As New SQLiteCommand
            levelCommand = conD.CreateCommand
            levelCommand.CommandText = "SELECT * FROM KainuLygiai WHERE LygioKodas=@LygioKodas"
            levelCommand.Parameters.AddWithValue("@LygioKodas", Trim(CostLevelCode))
            Try
                ' A failure here only shows a message box, and ExecuteReader still runs
                ' afterwards.
                levelCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            dbReader = levelCommand.ExecuteReader
            ' If several levels share the code, the last row read wins. If none match, the outputs
            ' stay unchanged.
            Do While dbReader.Read
                CostLevelName = dbReader.Item(1)
                costLevelClass = dbReader.Item(3)
            Loop
            dbReader.Close()
            levelCommand.Dispose()
        Finally
            conD.Close()
        End Try
        dbCommand.Dispose()
    End Sub

    Public Sub LoadResursuSkyriai(ByVal dbPath As String, Optional ByVal NoSubnodes As Boolean = False)
        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim parentNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Dim conD As New SQLiteConnection
        conD.ConnectionString = "Data Source=" & dbPath & ";Password=" & GetPassForDB(dbPath) & ";Read Only=True"
        conD.Open()
        Dim dbCommand As New SQLiteCommand
        Dim dbReader As SQLiteDataReader
        dbCommand = conD.CreateCommand
        Dim _RC As Boolean = False
        ' Checks sqlite_master first, so a database without a ResursuSkyriai table gets a single
        ' "..." placeholder node instead.
        dbCommand.CommandText = "SELECT name FROM sqlite_master WHERE (type='table')AND(name=""ResursuSkyriai"")"
        dbCommand.ExecuteNonQuery()
        dbReader = dbCommand.ExecuteReader
        Do While dbReader.Read
            _RC = True
        Loop
        dbCommand.Dispose()
        If _RC Then
            dbCommand = conD.CreateCommand
            dbCommand.CommandText = "SELECT * FROM ResursuSkyriai"
            dbCommand.ExecuteNonQuery()
            dbReader = dbCommand.ExecuteReader
            Do While dbReader.Read
                ' Each section becomes a root node showing "code name" and tagged with dbPath.
                ' LoadResursuPoskyriai later reads the code back as the first word of the node
                ' text.
                Node = frmMain._RTree.AppendNode(New Object() {dbReader.Item(0) & " " & dbReader.Item(1)}, parentNode, dbPath)
            Loop
            dbCommand.Dispose()
        Else
            Node = frmMain._RTree.AppendNode(New Object() {"..."}, parentNode, dbPath)
        End If

        conD.Close()
    End Sub

    Public Sub LoadResursuPoskyriai(ByRef conn As SQLiteConnection, ByRef Parent As DevExpress.XtraTreeList.Nodes.TreeListNode, Optional ByVal NoSubnodes As Boolean = False)
        Dim dbCommand As New SQLiteCommand
        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim dbReader As SQLiteDataReader
        Try
            ' The first word of the parent's text is its section code. A "..." parent, the
            ' placeholder from LoadResursuSkyriai, gets a "..." child, and LoadResursai fills it
            ' directly.
            If Split(Parent.GetValue(0), " ")(0) <> "..." Then
                dbCommand = conn.CreateCommand
                dbCommand.CommandText = "SELECT * FROM ResursuPoskyriai WHERE SkyriausKodas=@SkyriausKodas"
                dbCommand.Parameters.AddWithValue("@SkyriausKodas", Split(Parent.GetValue(0), " ")(0))
                dbCommand.ExecuteNonQuery()
                dbReader = dbCommand.ExecuteReader
                Do While dbReader.Read
                    Node = frmMain._RTree.AppendNode(New Object() {dbReader.Item(0) & " " & dbReader.Item(2)}, Parent)
                Loop
            Else
                Node = frmMain._RTree.AppendNode(New Object() {"..."}, Parent)
                LoadResursai(conn, Node, False)
            End If
        Catch ex As Exception
        Finally
            dbCommand.Dispose()
        End Try

    End Sub

End Module
