' Stands in for the Visual FoxPro OLE DB provider (Provider=VFPOLEDB.1) behind System.Data.OleDb, which is
' not to be had here. Only the members ExportImport calls, compiled into ExportImport, so that its own types
' bind over the framework's. The Data Source is a folder, or a file in the folder, of free FoxPro/dBASE
' tables: table t is the file t.dbf there (any case).
' - SELECT: the tables named after FROM are read from their .dbf files into an in-memory SQLite database
'   (System.Data.SQLite) and the statement runs there; the FoxPro functions VAL(x) and STR(x) become SQLite
'   casts. Char fields compare without their trailing blanks and come back padded to the field width, as
'   FoxPro gives them.
' - INSERT INTO t (columns) VALUES (?, …): the record is appended to t.dbf.
' "?" markers take the parameters by position. Text is in the table's code page (its header mark), or the
' ANSI code page of the current culture when the table has none.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Char] = 129
        [Date] = 7
        [Double] = 5
        [Integer] = 3
        Numeric = 131
    End Enum

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Folder As String
        Friend Db As SQLiteConnection

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            Dim b As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim src As String = CStr(b("Data Source"))
            Folder = If(Directory.Exists(src), src, Path.GetDirectoryName(src))
            If Not Directory.Exists(Folder) Then Throw New InvalidOperationException("Invalid path: " & src)
            Db = New SQLiteConnection("Data Source=:memory:")
            Db.Open()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function

        Public Sub Close() Implements IDisposable.Dispose
            If Db IsNot Nothing Then Db.Close()
            Db = Nothing
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType?
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)
        Public Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = name, .OleDbType = type}
            Items.Add(p)
            Return p
        End Function
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = name, .Value = value}
            Items.Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Dim m As Match = Regex.Match(CommandText, "^\s*INSERT\s+INTO\s+(\w+)\s*\((.*?)\)\s*VALUES\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim cols As String() = m.Groups(2).Value.Split(","c).Select(Function(c) c.Trim().Trim("["c, "]"c)).ToArray()
                ' Values are split at every comma and a literal only has its single quotes trimmed
                ' before it is written as text, so just ? markers and simple literals without
                ' commas are read as the real provider would read them.
                Dim vals As String() = m.Groups(3).Value.Split(","c).Select(Function(v) v.Trim()).ToArray()
                Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                Dim n As Integer = 0
                For i As Integer = 0 To cols.Length - 1
                    If vals(i) = "?" Then
                        row(cols(i)) = Parameters.Items(n).Value
                        n += 1
                    Else
                        row(cols(i)) = vals(i).Trim("'"c)
                    End If
                Next
                DbfTable.Open(Connection.Folder, m.Groups(1).Value).Append(row)
                Return 1
            End If
            Using r As OleDbDataReader = ExecuteReader()
            End Using
            Return -1
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim sql As String = CommandText
            Dim tables As New Dictionary(Of String, DbfTable)(StringComparer.OrdinalIgnoreCase)
            ' Only a name right after FROM or JOIN is loaded, so a second table in a comma list
            ' such as FROM a, b is absent from SQLite and the query fails there, where the real
            ' provider reads it.
            For Each m As Match In Regex.Matches(sql, "\b(?:FROM|JOIN)\s+(\w+)", RegexOptions.IgnoreCase)
                Dim t As DbfTable = DbfTable.Open(Connection.Folder, m.Groups(1).Value)
                t.Load(Connection.Db, m.Groups(1).Value)
                tables(m.Groups(1).Value) = t
            Next
            ' STR(x) is replaced by x itself, so the value keeps its SQLite type and decimals,
            ' whereas FoxPro's STR returns a character string ten wide, rounded to a whole number
            ' when no length is given; only a call whose argument holds no parentheses is
            ' rewritten, by this line and the next.
            sql = Regex.Replace(sql, "\bSTR\(([^()]*)\)", "$1", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\bVAL\(([^()]*)\)", "CAST($1 AS REAL)", RegexOptions.IgnoreCase)
            Dim n As Integer = 0
            sql = Regex.Replace(sql, "\?", Function(x)
                                               n += 1
                                               Return "@p" & n
                                           End Function)
            Dim result As New DataTable()
            Using c As SQLiteCommand = Connection.Db.CreateCommand()
                c.CommandText = sql
                For i As Integer = 0 To n - 1
                    Dim v As Object = Parameters.Items(i).Value
                    If TypeOf v Is String Then v = CStr(v).TrimEnd()
                    If TypeOf v Is Decimal Then v = CDbl(v)
                    c.Parameters.AddWithValue("@p" & (i + 1), v)
                Next
                Using r As SQLiteDataReader = c.ExecuteReader()
                    Dim fields As New List(Of DbfField)
                    For i As Integer = 0 To r.FieldCount - 1
                        ' A result column is typed by the first loaded table field of the same
                        ' name; a column named like no field, such as an expression or an alias,
                        ' comes back as the raw SQLite value typed Object, where the real provider
                        ' types it from the expression.
                        Dim f As DbfField = tables.Values.SelectMany(Function(t) t.Fields).FirstOrDefault(Function(x) String.Equals(x.Name, r.GetName(i), StringComparison.OrdinalIgnoreCase))
                        fields.Add(f)
                        result.Columns.Add(r.GetName(i), If(f Is Nothing, GetType(Object), f.ClrType))
                    Next
                    While r.Read()
                        Dim vals(r.FieldCount - 1) As Object
                        For i As Integer = 0 To r.FieldCount - 1
                            vals(i) = If(fields(i) Is Nothing, r.GetValue(i), fields(i).FromSql(r.GetValue(i)))
                        Next
                        result.Rows.Add(vals)
                    End While
                End Using
            End Using
            Return New OleDbDataReader(result)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Inherits DbDataReader
        Private ReadOnly R As DataTableReader

        Friend Sub New(ByVal table As DataTable)
            R = table.CreateDataReader()
        End Sub

        Public Overrides Function Read() As Boolean
            Return R.Read()
        End Function
        Default Public Overloads Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return R(ordinal)
            End Get
        End Property
        Default Public Overloads Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return R(name)
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return R.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return R.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return R.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return -1
            End Get
        End Property
        Public Overrides Function GetBoolean(ByVal i As Integer) As Boolean
            Return R.GetBoolean(i)
        End Function
        Public Overrides Function GetByte(ByVal i As Integer) As Byte
            Return R.GetByte(i)
        End Function
        Public Overrides Function GetBytes(ByVal i As Integer, ByVal o As Long, ByVal b() As Byte, ByVal bo As Integer, ByVal l As Integer) As Long
            Return R.GetBytes(i, o, b, bo, l)
        End Function
        Public Overrides Function GetChar(ByVal i As Integer) As Char
            Return R.GetChar(i)
        End Function
        Public Overrides Function GetChars(ByVal i As Integer, ByVal o As Long, ByVal b() As Char, ByVal bo As Integer, ByVal l As Integer) As Long
            Return R.GetChars(i, o, b, bo, l)
        End Function
        Public Overrides Function GetDataTypeName(ByVal i As Integer) As String
            Return R.GetDataTypeName(i)
        End Function
        Public Overrides Function GetDateTime(ByVal i As Integer) As Date
            Return R.GetDateTime(i)
        End Function
        Public Overrides Function GetDecimal(ByVal i As Integer) As Decimal
            Return R.GetDecimal(i)
        End Function
        Public Overrides Function GetDouble(ByVal i As Integer) As Double
            Return R.GetDouble(i)
        End Function
        Public Overrides Function GetEnumerator() As Collections.IEnumerator
            Return R.GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ByVal i As Integer) As Type
            Return R.GetFieldType(i)
        End Function
        Public Overrides Function GetFloat(ByVal i As Integer) As Single
            Return R.GetFloat(i)
        End Function
        Public Overrides Function GetGuid(ByVal i As Integer) As Guid
            Return R.GetGuid(i)
        End Function
        Public Overrides Function GetInt16(ByVal i As Integer) As Short
            Return R.GetInt16(i)
        End Function
        Public Overrides Function GetInt32(ByVal i As Integer) As Integer
            Return R.GetInt32(i)
        End Function
        Public Overrides Function GetInt64(ByVal i As Integer) As Long
            Return R.GetInt64(i)
        End Function
        Public Overrides Function GetName(ByVal i As Integer) As String
            Return R.GetName(i)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return R.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ByVal i As Integer) As String
            Return R.GetString(i)
        End Function
        Public Overrides Function GetValue(ByVal i As Integer) As Object
            Return R.GetValue(i)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return R.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal i As Integer) As Boolean
            Return R.IsDBNull(i)
        End Function
        Public Overrides Function NextResult() As Boolean
            Return R.NextResult()
        End Function
    End Class

    ''' <summary>One field of a .dbf table: C text, N/F number, D date, L logical, I integer, B double.</summary>
    Friend Class DbfField
        Public Name As String
        Public Type As Char
        Public Offset, Length, Decimals As Integer

        Public ReadOnly Property ClrType As Type
            Get
                Select Case Type
                    Case "N"c, "F"c : Return GetType(Decimal)
                    Case "I"c : Return GetType(Integer)
                    Case "B"c : Return GetType(Double)
                    Case "D"c : Return GetType(Date)
                    Case "L"c : Return GetType(Boolean)
                    Case Else : Return GetType(String)
                End Select
            End Get
        End Property

        Public ReadOnly Property SqlType As String
            Get
                Select Case Type
                    Case "N"c, "F"c, "B"c : Return "REAL"
                    Case "I"c, "L"c : Return "INTEGER"
                    Case Else : Return "TEXT"
                End Select
            End Get
        End Property

        ''' <summary>The record's bytes as the SQLite value: texts without trailing blanks, dates as yyyy-MM-dd.</summary>
        Public Function Read(ByVal rec As Byte(), ByVal enc As Encoding) As Object
            Dim s As String = If(Type = "I"c OrElse Type = "B"c, "", enc.GetString(rec, Offset, Length))
            Select Case Type
                Case "N"c, "F"c
                    Dim d As Double
                    If Double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
                    Return DBNull.Value
                Case "I"c : Return BitConverter.ToInt32(rec, Offset)
                Case "B"c : Return BitConverter.ToDouble(rec, Offset)
                Case "D"c
                    If s.Trim() = "" Then Return DBNull.Value
                    Return s.Substring(0, 4) & "-" & s.Substring(4, 2) & "-" & s.Substring(6, 2)
                Case "L"c : Return If("TtYy".Contains(s), 1, 0)
                Case Else : Return s.TrimEnd()
            End Select
        End Function

        ''' <summary>A SQLite value as the provider gives it: texts padded to the field width.</summary>
        Public Function FromSql(ByVal v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Select Case Type
                Case "N"c, "F"c : Return Convert.ToDecimal(v, CultureInfo.InvariantCulture)
                Case "I"c : Return Convert.ToInt32(v, CultureInfo.InvariantCulture)
                Case "B"c : Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
                Case "D"c : Return Date.ParseExact(CStr(v), "yyyy-MM-dd", CultureInfo.InvariantCulture)
                Case "L"c : Return Convert.ToInt64(v) <> 0
                Case Else : Return CStr(v).PadRight(Length)
            End Select
        End Function

        ''' <summary>A parameter value as the field's bytes.</summary>
        Public Sub Write(ByVal rec As Byte(), ByVal v As Object, ByVal enc As Encoding)
            Dim s As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then v = If(Type = "C"c, "", Nothing)
            Select Case Type
                Case "N"c, "F"c
                    s = If(v Is Nothing, "", Math.Round(ToDouble(v), Decimals).ToString("F" & Decimals, CultureInfo.InvariantCulture))
                    If s.Length > Length Then Throw New OverflowException("Numeric field overflow: " & Name)
                    s = s.PadLeft(Length)
                Case "I"c
                    BitConverter.GetBytes(If(v Is Nothing, 0, CInt(ToDouble(v)))).CopyTo(rec, Offset)
                    Return
                Case "B"c
                    BitConverter.GetBytes(If(v Is Nothing, 0.0, ToDouble(v))).CopyTo(rec, Offset)
                    Return
                Case "D"c : s = If(v Is Nothing, Space(8), CDate(v).ToString("yyyyMMdd", CultureInfo.InvariantCulture))
                Case "L"c : s = If(v Is Nothing, "?", If(CBool(v), "T", "F"))
                Case Else
                    s = Convert.ToString(v, CultureInfo.CurrentCulture)
                    If s.Length > Length Then s = s.Substring(0, Length)
                    s = s.PadRight(Length)
            End Select
            Dim b As Byte() = enc.GetBytes(s)
            Array.Copy(b, 0, rec, Offset, Math.Min(b.Length, Length))
        End Sub

        Private Shared Function ToDouble(ByVal v As Object) As Double
            If TypeOf v Is String Then
                Dim d As Double
                If Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
                Return Val(CStr(v))
            End If
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>A free FoxPro/dBASE table file.</summary>
    Friend Class DbfTable
        Public ReadOnly FileName As String
        Public ReadOnly Fields As New List(Of DbfField)
        Private HeaderLength, RecordLength, Count As Integer
        Private Enc As Encoding

        Public Shared Function Open(ByVal folder As String, ByVal name As String) As DbfTable
            Dim f As String = Directory.GetFiles(folder).FirstOrDefault(Function(x) String.Equals(Path.GetFileName(x), name & ".dbf", StringComparison.OrdinalIgnoreCase))
            If f Is Nothing Then Throw New FileNotFoundException("File '" & name & ".dbf' does not exist.")
            Return New DbfTable(f)
        End Function

        Private Sub New(ByVal fileName As String)
            Me.FileName = fileName
            Dim h As Byte()
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim b(31) As Byte
                fs.Read(b, 0, 32)
                Count = BitConverter.ToInt32(b, 4)
                HeaderLength = BitConverter.ToInt16(b, 8)
                RecordLength = BitConverter.ToInt16(b, 10)
                Enc = CodePage(b(29))
                ReDim h(HeaderLength - 1)
                fs.Position = 0
                fs.Read(h, 0, HeaderLength)
            End Using
            Dim offset As Integer = 1
            Dim p As Integer = 32
            While p + 32 <= HeaderLength AndAlso h(p) <> &HD
                Dim f As New DbfField With {
                    .Name = Encoding.ASCII.GetString(h, p, 11).Split(ChrW(0))(0).Trim(),
                    .Type = ChrW(h(p + 11)), .Offset = offset, .Length = h(p + 16), .Decimals = h(p + 17)}
                Fields.Add(f)
                offset += f.Length
                p += 32
            End While
        End Sub

        Private Shared Function CodePage(ByVal mark As Byte) As Encoding
            Dim pages As New Dictionary(Of Byte, Integer) From {{&H1, 437}, {&H2, 850}, {&H3, 1252}, {&H64, 852}, {&H65, 866}, {&HC8, 1250}, {&HC9, 1251}, {&HCA, 1254}, {&HCB, 1253}}
            Dim cp As Integer
            If Not pages.TryGetValue(mark, cp) Then cp = CultureInfo.CurrentCulture.TextInfo.ANSICodePage
            Return Encoding.GetEncoding(cp)
        End Function

        ''' <summary>Copies the table's live records into a SQLite table of the same name.</summary>
        Public Sub Load(ByVal db As SQLiteConnection, ByVal name As String)
            Using c As SQLiteCommand = db.CreateCommand()
                c.CommandText = "DROP TABLE IF EXISTS """ & name & """; CREATE TABLE """ & name & """(" & String.Join(",", Fields.Select(Function(f) """" & f.Name & """ " & f.SqlType)) & ")"
                c.ExecuteNonQuery()
                c.CommandText = "INSERT INTO """ & name & """ VALUES (" & String.Join(",", Fields.Select(Function(f, i) "@f" & i)) & ")"
                Using t As SQLiteTransaction = db.BeginTransaction()
                    Dim data As Byte() = File.ReadAllBytes(FileName)
                    For r As Integer = 0 To Count - 1
                        Dim rec(RecordLength - 1) As Byte
                        Array.Copy(data, HeaderLength + r * RecordLength, rec, 0, RecordLength)
                        If rec(0) = AscW("*"c) Then Continue For
                        c.Parameters.Clear()
                        For i As Integer = 0 To Fields.Count - 1
                            c.Parameters.AddWithValue("@f" & i, Fields(i).Read(rec, Enc))
                        Next
                        c.ExecuteNonQuery()
                    Next
                    t.Commit()
                End Using
            End Using
        End Sub

        ''' <summary>Appends one record; fields not given are left blank.</summary>
        Public Sub Append(ByVal row As Dictionary(Of String, Object))
            Dim rec(RecordLength - 1) As Byte
            For i As Integer = 0 To rec.Length - 1
                rec(i) = 32
            Next
            For Each f As DbfField In Fields
                Dim v As Object = Nothing
                If row.TryGetValue(f.Name, v) Then
                    f.Write(rec, v, Enc)
                ElseIf f.Type = "I"c OrElse f.Type = "B"c Then
                    f.Write(rec, Nothing, Enc)
                End If
            Next
            For Each k As String In row.Keys
                If Not Fields.Any(Function(f) String.Equals(f.Name, k, StringComparison.OrdinalIgnoreCase)) Then Throw New InvalidOperationException("Column '" & k & "' is not found.")
            Next
            Using fs As New FileStream(FileName, FileMode.Open, FileAccess.ReadWrite, FileShare.Read)
                fs.Position = HeaderLength + CLng(Count) * RecordLength
                fs.Write(rec, 0, rec.Length)
                fs.WriteByte(&H1A)
                Count += 1
                Dim d As Date = Date.Today
                fs.Position = 1
                fs.Write({CByte(d.Year Mod 100), CByte(d.Month), CByte(d.Day)}, 0, 3)
                fs.Write(BitConverter.GetBytes(Count), 0, 4)
            End Using
        End Sub
    End Class
End Namespace
