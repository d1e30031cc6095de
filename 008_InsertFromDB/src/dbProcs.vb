' Fills the main form's DevExpress tree from password-protected SQLite catalogue files and loads a
' chosen fragment's data into the editing forms. LoadHipergupes adds one root node per Hipergrupes
' row with the database path as its Tag. LoadGrupes, LoadSkyriai, LoadPoskyriai and LoadFragmentai
' each query one level by the parent node's code and can recurse into the next, all on one
' connection that the caller keeps open and closes. Every connection gets its password from
' GetPassForDB and, through the module constructor, has double-quoted literals enabled.
' LoadFragmentas either recovers the database from a tree node's root Tag or searches every
' enabled database in the parameters grid, by exact code or by a * pattern.
Imports System.Data.SQLite
Imports System.IO
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports SpreadsheetGear


Partial Module dbProcs


    Public Valiuta_Kodas As String = "Lt"
    Public Valiuta_Kursas As Double = 1
    ''' <summary>
    ''' When True, LoadFragmentas(fCode) neither applies a given parameter string nor refreshes the
    ''' quick-entry list.
    ''' </summary>
    Public ExtendedLogic_Public As Boolean = False

    ' The SQL here writes string literals in double quotes ("PAGRRES", GLOB "*…*"); the SQLite library
    ' served here is built without them, so every connection turns them back on when it opens.
    Sub New()
        ' A module's Sub New runs once before any member is first used, and Changed is a shared
        ' event, so from then on this handler covers every SQLiteConnection the process opens,
        ' including those in this module.
        AddHandler SQLiteConnection.Changed, Sub(sender As Object, e As ConnectionEventArgs)
                                                 If e.EventType = SQLiteConnectionEventType.Opened Then CType(sender, SQLiteConnection).SetConfigurationOption(SQLiteConfigDbOpsEnum.SQLITE_DBCONFIG_DQS_DML, True)
                                             End Sub
    End Sub

    ''' <summary>
    ''' Rebuilds the database file with VACUUM to reclaim unused pages. The file is
    ''' DATABASES\nb3.db3 under the parent of the startup folder: with a startup folder of
    ''' C:\App\bin the source is C:\App\DATABASES\nb3.db3. The path handed to GetPassForDB ends in
    ''' .db3, so its password comes from the non-.DB3P branch.
    ''' </summary>
    Public Sub CompactDatabase()
        Dim conn As New SQLiteConnection
        conn.ConnectionString = "Data Source=" & Directory.GetParent(Application.StartupPath).FullName & "\DATABASES\" & "nb3.db3" & ";Password=" & GetPassForDB("C:\Sol SES\DATABASES\nb3.db3") 'SES3_NBn.db
        conn.Open()
        Dim command As SQLiteCommand
        command = New SQLiteCommand
        command = conn.CreateCommand

        command.CommandText = "VACUUM"
        command.ExecuteNonQuery()

        conn.Close()
    End Sub
    Public Sub InitialiseDatabases()
    End Sub

    ''' <summary>
    ''' Derives a password only for files ending in .DB3P, compared case-insensitively. The
    ''' Simple3DES key is the upper-cased file name up to its first dot, and the encrypted text is
    ''' the file's size in bytes as a string, so the password follows the file size and the file
    ''' must exist. Every other extension takes the Else branch.
    ''' </summary>
    Public Function GetPassForDB(ByVal dbPath As String) As String
        If UCase(Right(dbPath, 5)) = ".DB3P" Then
            ' Last path segment, split on the platform separator: C:\Data\Base.v2.db3p gives
            ' Base.v2.db3p and then the key BASE.
            Dim dbFileName As String = Split(dbPath, IO.Path.DirectorySeparatorChar)(UBound(Split(dbPath, IO.Path.DirectorySeparatorChar)))
            dbFileName = UCase(Split(dbFileName, ".")(0))

            Dim vcrypto As New Simple3DES(dbFileName)
            Dim retval As String
            retval = vcrypto.EncryptData(CStr(My.Computer.FileSystem.GetFileInfo(dbPath).Length))

            Return (retval)
        Else
            Return ("")
        End If

    End Function


    ''' <summary>
    ''' Opens the file read-only and appends one root node per Hipergrupes row, with text "column0
    ''' column1" and the database path as Tag, which LoadFragmentas later reads back through
    ''' RootNode.Tag. Any failure is shown in a message box rather than raised. The command is
    ''' disposed and the connection closed in every case.
    ''' </summary>
    Public Sub LoadHipergupes(ByVal dbPath As String, Optional ByVal NoSubnodes As Boolean = False)
        ' A path with a double backslash but no quadruple one has each double backslash doubled,
        ' so \\srv\db becomes \\\\srv\db. A path already containing four is left as is.
        If InStr(dbPath, "\\") > 0 And InStr(dbPath, "\\\\") = 0 Then
            dbPath = Replace(dbPath, "\\", "\\\\")
        End If
        Dim conn As New SQLiteConnection
        Dim command As New SQLiteCommand
        Try
            Dim Parent As TreeListNode
            Dim parentH As TreeListNode = Nothing
            conn.ConnectionString = "Data Source=" & dbPath & ";Password=" & GetPassForDB(dbPath) & ";Read Only=True"
            conn.Open()
            command = conn.CreateCommand

            'load groups
            command.CommandText = "SELECT * FROM Hipergrupes"
            command.ExecuteNonQuery()
            Dim reader As SQLiteDataReader = command.ExecuteReader()

            While reader.Read()
                Parent = frmMain._DBTree.AppendNode(New Object() {reader.Item(0) & " " & reader.Item(1)}, parentH, dbPath)
            End While
            reader.Close()
        Catch ex As Exception
            MsgBox("Klaida kraunant bazę: " & ex.Message)
            Exit Sub
        Finally
            command.Dispose()
            conn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Takes the Hipergrupe code as the first space-separated word of the parent's text, so that
    ''' text must begin with the code followed by a space. Each matching Grupes row becomes a child
    ''' with text "code name". Unless NoSubnodes is set, each child is filled at once through
    ''' LoadSkyriai on the same open connection.
    ''' </summary>
    Public Sub LoadGrupes(ByRef conn As SQLiteConnection, ByRef Parent As TreeListNode, Optional ByVal NoSubnodes As Boolean = False)
        Dim command As New SQLiteCommand

        command = conn.CreateCommand

        'load groups
        command.CommandText = "SELECT * FROM Grupes WHERE HiperGrupesKodas=@kodas"
        command.Parameters.AddWithValue("@kodas", Split(Parent.GetValue(0), " ")(0))
        command.ExecuteNonQuery()
        Dim reader As SQLiteDataReader = command.ExecuteReader()
        While reader.Read()
            Dim ChildNode As TreeListNode = frmMain._DBTree.AppendNode(New Object() {reader.Item(1) & " " & reader.Item(2)}, Parent)
            If Not NoSubnodes Then LoadSkyriai(conn, ChildNode)
        End While
        reader.Close()

        command.Dispose()
    End Sub

    ''' <summary>
    ''' Children here show only the name and carry their code in Tag, because LoadPoskyriai and
    ''' LoadFragmentai look up the next level by Tag rather than by text. The parent's first word is
    ''' upper-cased before it is compared.
    ''' </summary>
    Public Sub LoadSkyriai(ByRef conn As SQLiteConnection, ByRef Parent As TreeListNode, Optional ByVal NoSubnodes As Boolean = False)
        Dim command As New SQLiteCommand

        command = conn.CreateCommand

        command.CommandText = "SELECT * FROM Skyriai WHERE GrupesKodas=@kodas"
        command.Parameters.AddWithValue("@kodas", UCase(Split(Parent.GetValue(0), " ")(0)))
        command.ExecuteNonQuery()
        Dim reader As SQLiteDataReader = command.ExecuteReader()
        While reader.Read()
            Dim ChildNode As TreeListNode = frmMain._DBTree.AppendNode(New Object() {reader.Item(2)}, Parent, reader.Item(1))
            If Not NoSubnodes Then LoadPoskyriai(conn, ChildNode)
        End While
        reader.Close()

        command.Dispose()
    End Sub

    ''' <summary>
    ''' Adds Poskyriai rows under a Skyrius node by matching the node's upper-cased Tag, and
    ''' recurses into LoadFragmentai for each row unless NoSubnodes is set. When the Skyrius has no
    ''' Poskyriai at all, its fragments are attached directly to the Skyrius node instead.
    ''' </summary>
    Public Sub LoadPoskyriai(ByRef conn As SQLiteConnection, ByRef Parent As TreeListNode, Optional ByVal NoSubnodes As Boolean = False)

        Dim command As SQLiteCommand

        Dim prefix As String = ""
        Dim hadpoposk As Boolean = False

        command = New SQLiteCommand

        command = conn.CreateCommand

        'load po-skyriai
        command.CommandText = "SELECT * FROM Poskyriai WHERE SkyriausKodas=@kodas"
        command.Parameters.AddWithValue("@kodas", UCase(Parent.Tag))
        command.ExecuteNonQuery()
        Dim reader As SQLiteDataReader = command.ExecuteReader()
        While reader.Read()
            hadpoposk = True
            ' Codes with exactly four dot-separated parts get a three-space indent unless the last
            ' part is 00: A.1.2.05 is indented and A.1.2.00 is not. The prefix is not reset per
            ' row, so a code without dots, or with another part count, reuses the previous row's
            ' prefix.
            If InStr(reader(1), ".") > 0 Then
                Dim arrSplitted() As String
                arrSplitted = Split(reader(1), ".")
                If UBound(arrSplitted, 1) = 3 Then
                    If arrSplitted(UBound(arrSplitted, 1)) <> "00" Then
                        prefix = "   "
                    Else
                        prefix = ""
                    End If
                End If
            End If
            Dim ChildNode As TreeListNode = frmMain._DBTree.AppendNode(New Object() {prefix & reader.Item(2)}, Parent, reader.Item(1))
            If Not NoSubnodes Then LoadFragmentai(conn, ChildNode)
        End While
        reader.Close()
        command.Dispose()

        If Not hadpoposk Then
            LoadFragmentai(conn, Parent)
        End If

    End Sub

    ''' <summary>
    ''' Appends fragment nodes, ordered by EilNr, under a Skyrius or Poskyrius node. Each node's
    ''' text is the fragment code, a space, and the name looked up in Pavadinimai by the row's third
    ''' column, or ??? when no name row exists. LoadFragmentas relies on that first space to split
    ''' code from name.
    ''' </summary>
    Public Sub LoadFragmentai(ByRef conn As SQLiteConnection, ByRef Parent As TreeListNode)
        Dim command As New SQLiteCommand
        Dim commandPav As New SQLiteCommand
        Dim Kodas As String
        Dim pavadinimas As String = ""

        'load fragmentai
        command = conn.CreateCommand

        Kodas = Parent.Tag
        ' A two-part code is padded to the four-part form, so X.01 becomes X.01.00.00 and
        ' fragments filed under the padded code are found.
        If UBound(Split(Kodas, ".")) = 1 Then Kodas = Kodas & ".00.00"

        ' With no Tag, matching falls back to a prefix pattern built from the first word of the
        ' node text, so G1 becomes G1.%.
        If IsNothing(Kodas) Then
            Kodas = Split(Parent.GetValue(0), " ")(0) & ".%"
            command.CommandText = "SELECT * FROM Fragmentai WHERE PoskyrioKodas LIKE @kodas ORDER BY EilNr"
        Else
            command.CommandText = "SELECT * FROM Fragmentai WHERE PoskyrioKodas=@kodas ORDER BY EilNr"
        End If
        command.Parameters.AddWithValue("@kodas", Kodas)

        ' In demo mode only codes beginning N6., N7. or N8., in any case, are loaded. Other nodes
        ' are left without fragment children.
        If frmMain.DemoMode Then
            If UCase(Left(Kodas, 3)) <> "N7." And
            UCase(Left(Kodas, 3)) <> "N6." And
            UCase(Left(Kodas, 3)) <> "N8." Then
                commandPav.Dispose()
                command.Dispose()
                Exit Sub
            End If
        End If

        command.ExecuteNonQuery()
        Dim reader As SQLiteDataReader = command.ExecuteReader()

        commandPav = conn.CreateCommand
        Dim CheapReader As SQLiteDataReader
        While reader.Read()
            'load pavadinimas
            commandPav = conn.CreateCommand()
            commandPav.CommandText = "SELECT * FROM Pavadinimai WHERE PavadinimoKodas=@kodas"
            commandPav.Parameters.AddWithValue("@kodas", reader.Item(2))
            commandPav.ExecuteNonQuery()
            CheapReader = commandPav.ExecuteReader()

            If CheapReader.Read Then
                pavadinimas = CheapReader.Item(1)
            Else
                pavadinimas = "???"
            End If

            Dim ChildNode As TreeListNode = frmMain._DBTree.AppendNode(New Object() {reader.Item(1) & " " & pavadinimas}, Parent)
            CheapReader.Close()
            commandPav.Dispose()
        End While
        reader.Close()

        commandPav.Dispose()
        command.Dispose()
    End Sub
    ''' <summary>
    ''' Loads the fragment behind a tree node. The database path is the root node's Tag: either the
    ''' plain path set by LoadHipergupes or "F " plus the path set by the search branch of the other
    ''' overload, with that prefix stripped. The path is also kept in Panel3.Tag. The node text must
    ''' contain a space, since the code is everything before the first one and the name is
    ''' everything after it.
    ''' </summary>
    Public Sub LoadFragmentas(ByRef fNode As TreeListNode)
        Dim sConn As String
        sConn = fNode.RootNode.Tag
        If Left(sConn, 2) = "F " Then
            sConn = Mid(sConn, 3, 999)
        End If
        Dim conn As New SQLiteConnection
        conn.ConnectionString = "Data Source=" & sConn & ";Password=" & GetPassForDB(sConn) & ";Read Only=True"
        conn.Open()

        Dim fKodas As String
        Dim fPav As String

        frmMain.Panel3.Tag = sConn

        'load fragmentas
        fKodas = Left(fNode.GetValue(0), InStr(fNode.GetValue(0), " ") - 1)
        fPav = Mid(fNode.GetValue(0), Len(fKodas) + 2, 9999)

        ' The code-based overload calls these loaders in the same order: Ikainiai, variables,
        ' coefficients, work composition, then logic.
        LoadIkainiai(conn, fKodas, fPav, True)
        LoadLogic_Variables(conn, fKodas, "")
        LoadIkainioKoeficientai(conn, fKodas)
        LoadDarbuSudetis(conn, fKodas)
        LoadLogic(conn, fKodas, "")

        conn.Close()

        frmMain.cbIkainis.Checked = True
        frmMain._DBTree.Focus()
    End Sub
    ''' <summary>
    ''' Finds a fragment by code across the grid rows whose cells 4 and 5 are both True, with the
    ''' path built as cell 7 followed by cell 8. A code containing * is a GLOB pattern: the tree is
    ''' cleared, every enabled database is searched, and each match becomes a root node tagged "F "
    ''' plus its path. Any other code is loaded from the first enabled database where GetPavadinimas
    ''' returns a non-empty name.
    ''' </summary>
    Public Sub LoadFragmentas(ByVal fCode As String, Optional ByVal PredefinedParams As String = "")
        Dim sConn As String = ""
        Dim fKodas As String
        Dim commandPav As New SQLiteCommand
        Dim reader As SQLiteDataReader
        Dim CheapReader As SQLiteDataReader
        Dim fPav As String = ""
        Dim conn As New SQLiteConnection
        Dim AnyFound As Boolean = False
        Dim daddynode As TreeListNode = Nothing
        Dim ChildNode As TreeListNode
        ' Empty input or the placeholder text returns before any form is touched.
        If fCode = "" Or fCode = "ĮKAINIO KODAS..." Then Exit Sub

        If InStr(fCode, "*") > 0 Then
            frmMain._DBTree.ClearNodes()
            frmMain.Cursor = Cursors.AppStarting
        End If
        ' The first worksheet of the fragment workbook is made active while the view's lock is
        ' held.
        frmIkainis.wbFragmentas.GetLock()
        frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Select()
        frmIkainis.wbFragmentas.ReleaseLock()
        ' One connection object is reused: after each database it is closed, and its
        ' ConnectionString is replaced on the next pass.
        conn = New SQLiteConnection
        Dim useThisConnection As String = ""
        For I As Integer = 0 To frmParams.dbGrid.RowCount - 1
            If frmParams.dbGrid.Rows(I).Cells(4).Value = True And frmParams.dbGrid.Rows(I).Cells(5).Value = True Then
                useThisConnection = frmParams.dbGrid.Rows(I).Cells(7).Value & frmParams.dbGrid.Rows(I).Cells(8).Value
                conn.ConnectionString = "Data Source=" & useThisConnection & ";Password=" & GetPassForDB(useThisConnection) & ";Read Only=True"
                conn.Open()

                If InStr(fCode, "*") > 0 Then
                    commandPav = conn.CreateCommand()
                    ' GLOB is case-sensitive and uses * and ?, so the code is passed unchanged:
                    ' N7.* lists every code that starts with N7.
                    commandPav.CommandText = "SELECT * FROM Pavadinimai WHERE PavadinimoKodas GLOB @kodas"
                    commandPav.Parameters.AddWithValue("@kodas", fCode)
                    commandPav.ExecuteNonQuery()
                    reader = commandPav.ExecuteReader()

                    While reader.Read()
                        'load pavadinimas
                        fKodas = reader(0)
                        fPav = reader(1)
                        AnyFound = True

                        ' daddynode stays Nothing, so results are root nodes, and the "F " Tag
                        ' lets LoadFragmentas(node) find the database again.
                        ChildNode = frmMain._DBTree.AppendNode(New Object() {fKodas & " " & fPav}, daddynode, "F " & useThisConnection)
                    End While
                    reader.Close()


                    commandPav.Dispose()

                    conn.Close()

                Else
                    fPav = GetPavadinimas(conn, fCode)
                    If fPav <> "" Then
                        LoadIkainiai(conn, fCode, fPav, True)
                        ' With no parameters, the logic variables are loaded with their defaults.
                        If PredefinedParams = "" Then
                            LoadLogic_Variables(conn, fCode, "")
                            LoadDarbuSudetis(conn, fCode)
                        ElseIf PredefinedParams = "SHOWN" Then
                            'user SHOULD have changed to shown options on the Formulių frame
                            'we could delete them but, hell, we have automatic calculation now, so let's keep them

                            PredefinedParams = ""
                            ' SHOWN rebuilds PredefinedParams from the current Panel3 inputs as
                            ' tag=value pairs joined by semicolons, skipping labels. Two inputs
                            ' tagged A and B give A=…;B=…, with each value passed through
                            ' FixIfLooksNumeric and the trailing semicolon cut.
                            Dim cc As Integer = 0
                            For Each Ctr As Object In frmMain.Panel3.Controls
                                If Not TypeOf Ctr Is Label Then
                                    PredefinedParams = PredefinedParams & Ctr.tag
                                    Dim s As String = FixIfLooksNumeric(Ctr.Text)
                                    PredefinedParams = PredefinedParams & "=" & s & ";"
                                    cc = cc + 1
                                End If
                            Next

                            'remove the last semicolon
                            If cc > 0 Then PredefinedParams = Left(PredefinedParams, Len(PredefinedParams) - 1)
                        ElseIf Not ExtendedLogic_Public Then
                            'we already know all possible options from some other database
                            LoadLogic_Variables(conn, fCode, "")
                            ' For any other string, and only when ExtendedLogic_Public is False,
                            ' the variables are loaded first. Each input whose tag appears as tag=
                            ' then takes the text up to the next semicolon: with K1=2;K2=5, the
                            ' input tagged K2 gets 5. The test is a plain substring search, so the
                            ' first occurrence of tag= anywhere in the string wins. When
                            ' ExtendedLogic_Public is True, no variables are loaded here.
                            For Each Ctr As Object In frmMain.Panel3.Controls
                                If Not TypeOf Ctr Is Label Then
                                    If InStr(PredefinedParams, Ctr.tag & "=") > 0 Then
                                        'check the coefficients and set them as per what's predefined
                                        Dim parts As String = Split(PredefinedParams, Ctr.tag & "=")(1)
                                        parts = Split(parts, ";")(0)
                                        Ctr.text = parts
                                    End If
                                End If
                            Next
                        End If


                        If frmMain.InsertedWithDelete Then LoadIkainioKoeficientai(conn, fCode)

                        LoadIkainioKoeficientai(conn, fCode)
                        LoadDarbuSudetis(conn, fCode)
                        ' LoadLogic receives the final PredefinedParams, which in SHOWN mode is
                        ' the rebuilt string rather than the word SHOWN.
                        LoadLogic(conn, fCode, PredefinedParams)


                        If frmMain.GreituojuBuduRodytiSarase And frmMain.VedamaGreituoju And Not ExtendedLogic_Public Then
                            'first I need to remember cursor position
                            Dim CursorLocation As Integer = frmMain.TextEdit1.SelectionStart
                            frmMain.TextEdit1.SelectionStart = 0
                            frmMain.TextEdit1.SelectionLength = 0
                            ShowInList(conn, fCode)
                            frmMain.TextEdit1.Focus()
                            frmMain.TextEdit1.SelectionStart = CursorLocation
                        End If

                        conn.Close()
                        ' A successful load ends the search here, so later databases are never
                        ' opened. The cursor needs no reset on this path, because only * searches
                        ' change it.
                        Exit Sub
                    End If

                    conn.Close()
                End If

            End If
        Next
        ' Reached after a * search, or when no database knew the code; it restores the normal
        ' cursor.
        Try
            frmMain.Cursor = Cursors.Default
        Catch ex As Exception

        End Try

    End Sub


End Module
