' Stands in for the Jet OLE DB provider (Provider=Microsoft.Jet.OLEDB.4.0) behind System.Data.OleDb, which
' is not to be had here. Only the members ImportDBs calls, compiled into ImportDBs, so that its own types
' bind over the framework's. The .mdb is read by Debian's mdbtools: mdb-ver opens it, mdb-schema gives the
' columns and their Access types, mdb-export gives the rows.
Imports System.Globalization

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Public ReadOnly Property State As ConnectionState = ConnectionState.Closed

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property DataSource As String
            Get
                Dim b As New Common.DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
                If b.ContainsKey("Data Source") Then Return CStr(b("Data Source"))
                Return ""
            End Get
        End Property

        Public Sub Open()
            If Not IO.File.Exists(DataSource) Then Throw New InvalidOperationException("Could not find file '" & DataSource & "'.")
            MdbTool.Run("mdb-ver", DataSource)
            _State = ConnectionState.Open
        End Sub

        Public Sub Close() Implements IDisposable.Dispose
            _State = ConnectionState.Closed
        End Sub

        ' Columns of restrictions(2), in table order: TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION and the OLE DB
        ' type code DATA_TYPE of its Access type; no rows for a table the file lacks (mdb-tables lists its tables).
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is closed.")
            ' The schema argument is ignored and answered as Columns, with four of the columns the
            ' real schema table has, and only the table name restriction is used; a null table
            ' name becomes an empty string here and gives no rows, where the real provider treats
            ' a null restriction as no filter and lists every table's columns.
            Dim tableName As String = CStr(restrictions(2))
            Dim dt As New DataTable("Columns")
            dt.Columns.Add("TABLE_NAME", GetType(String))
            dt.Columns.Add("COLUMN_NAME", GetType(String))
            dt.Columns.Add("ORDINAL_POSITION", GetType(Long))
            dt.Columns.Add("DATA_TYPE", GetType(Integer))
            If Array.IndexOf(Split(MdbTool.Run("mdb-tables", "-1", DataSource), vbLf), tableName) < 0 Then Return dt
            Dim n As Integer = 0
            For Each line As String In Split(MdbTool.Run("mdb-schema", "-T", tableName, DataSource, "access"), vbLf)
                Dim m = Text.RegularExpressions.Regex.Match(line, "^\t\[(.+)\]\t+([^(,]+?)( \(\d+(, \d+)?\))?( NOT NULL)?(, )?$")
                If m.Success Then
                    n += 1
                    dt.Rows.Add(tableName, m.Groups(1).Value, n, MdbTool.OleDbType(m.Groups(2).Value))
                End If
            Next
            Return dt
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' Only "SELECT * FROM <table>", the one query ImportDBs sends.
        Public Function ExecuteReader() As OleDbDataReader
            Dim m = Text.RegularExpressions.Regex.Match(CommandText, "^\s*SELECT\s+\*\s+FROM\s+\[?([^\]]+?)\]?\s*;?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException(CommandText)
            Dim tableName As String = m.Groups(1).Value
            Dim types As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In Connection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tableName, Nothing}).Rows
                types(CStr(row("COLUMN_NAME"))) = CInt(row("DATA_TYPE"))
            Next
            Dim csv As String = MdbTool.Run("mdb-export", "-d", ChrW(31), "-R", ChrW(30), "-Q", "-0", ChrW(29), "-b", "strip",
                                            "-D", "%Y-%m-%d %H:%M:%S", "-T", "%Y-%m-%d %H:%M:%S", Connection.DataSource, tableName)
            Return New OleDbDataReader(csv, types)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly names() As String
        Private ReadOnly rows As New List(Of String())
        Private ReadOnly types As Dictionary(Of String, Integer)
        Private current As Integer = -1

        Friend Sub New(ByVal csv As String, ByVal types As Dictionary(Of String, Integer))
            Me.types = types
            Dim lines() As String = Split(csv, ChrW(30))
            names = Split(lines(0), ChrW(31))
            For i As Integer = 1 To UBound(lines)
                If lines(i) <> "" Or i < UBound(lines) Then rows.Add(Split(lines(i), ChrW(31)))
            Next
        End Sub

        Public Function Read() As Boolean
            current += 1
            Return current < rows.Count
        End Function

        Public Sub Close()
            rows.Clear()
        End Sub

        ' The value as Jet gives it: DBNull for NULL, else typed by the column's Access type.
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim i As Integer = Array.FindIndex(names, Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Dim s As String = rows(current)(i)
                If s = ChrW(29) Then Return DBNull.Value
                Dim inv As CultureInfo = CultureInfo.InvariantCulture
                Select Case types(name)
                    Case 11 : Return s = "1"
                    Case 17 : Return Byte.Parse(s, inv)
                    Case 2 : Return Short.Parse(s, inv)
                    Case 3 : Return Integer.Parse(s, inv)
                    Case 4 : Return Single.Parse(s, inv)
                    Case 5 : Return Double.Parse(s, inv)
                    Case 6, 131 : Return Decimal.Parse(s, NumberStyles.Float, inv)
                    Case 7 : Return Date.ParseExact(s, "yyyy-MM-dd HH:mm:ss", inv)
                    ' Binary and OLE Object columns give DBNull here and a Replication ID gives
                    ' its text, where Jet returns a Byte array and a Guid.
                    Case 128 : Return DBNull.Value
                    Case Else : Return s
                End Select
            End Get
        End Property
    End Class

    Friend Module MdbTool
        ' OLE DB type codes (DBTYPE_*) of the Access types mdb-schema names.
        Function OleDbType(ByVal accessType As String) As Integer
            Select Case accessType
                Case "Boolean" : Return 11
                Case "Byte" : Return 17
                Case "Integer" : Return 2
                Case "Long Integer" : Return 3
                Case "Currency" : Return 6
                Case "Single" : Return 4
                Case "Double" : Return 5
                Case "DateTime" : Return 7
                Case "Binary", "OLE" : Return 128
                Case "Replication ID" : Return 72
                Case "Numeric" : Return 131
                Case Else : Return 130
            End Select
        End Function

        ' Runs an mdbtools program with C number formats and UTF-8 text; its output, or its error as an exception.
        Function Run(ByVal program As String, ByVal ParamArray args() As String) As String
            Dim psi As New ProcessStartInfo(program, String.Join(" ", Array.ConvertAll(args, Function(a) """" & a.Replace("\", "\\").Replace("""", "\""") & """"))) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
                .StandardOutputEncoding = Text.Encoding.UTF8}
            psi.EnvironmentVariables("LC_ALL") = "C.UTF-8"
            Using p As Process = Process.Start(psi)
                Dim err = p.StandardError.ReadToEndAsync()
                Dim out As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New InvalidOperationException(program & ": " & err.Result)
                Return out
            End Using
        End Function
    End Module

End Namespace
