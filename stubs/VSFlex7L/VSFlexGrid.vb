' Stands in for the VSFlexGrid 7 Light grid control (COM library VSFlex7L), which is not to be had here.
' Only what ExportImport calls: reading a grid saved inside a 2004-format .smt archive.
' The control maker's archive and grid formats are its own and not to be had, so this stand-in reads
' a plain format of its own:
' - an archive (.smt) is a ZIP file; Archive(arc, file, arcExtract) writes its entry named like file's
'   name to file;
' - a grid file (the FG entry) is UTF-8 text, one grid row a line: the row's RowData, then each cell's
'   text, separated by tabs; a tab, line break or backslash inside a text is written \t, \n, \\.
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Namespace VSFlex7L

    Public Enum ArchiveSettings
        arcExtract = 3
    End Enum

    Public Enum SaveLoadSettings
        flexFileAll = 0
    End Enum

    Public Enum CellPropertySettings
        flexcpText = 0
        flexcpValue = 5
    End Enum

    <ProgId("VSFlex7L.VSFlexGrid")>
    Public Class VSFlexGrid
        Private ReadOnly Rows As New List(Of String())
        Private ReadOnly Datas As New List(Of String)

        Public Sub Archive(ByVal ArcFileName As String, ByVal FileName As String, ByVal Action As ArchiveSettings)
            Using z As ZipArchive = ZipFile.OpenRead(ArcFileName)
                Dim name As String = Path.GetFileName(FileName)
                For Each en As ZipArchiveEntry In z.Entries
                    If String.Equals(en.FullName, name, StringComparison.OrdinalIgnoreCase) Then
                        en.ExtractToFile(FileName, True)
                        Exit Sub
                    End If
                Next
                Throw New FileNotFoundException("No entry " & name & " in archive " & ArcFileName)
            End Using
        End Sub

        Public Sub LoadGrid(ByVal FileName As String, ByVal FileFormat As SaveLoadSettings)
            Rows.Clear()
            Datas.Clear()
            For Each line As String In File.ReadAllLines(FileName, Text.Encoding.UTF8)
                Dim f As String() = Split(line, vbTab)
                For i As Integer = 0 To f.Length - 1
                    f(i) = Unescape(f(i))
                Next
                Datas.Add(f(0))
                Rows.Add(f.Skip(1).ToArray())
            Next
        End Sub

        Private Shared Function Unescape(ByVal s As String) As String
            Return Text.RegularExpressions.Regex.Replace(s, "\\(.)", Function(m) If(m.Value = "\t", vbTab, If(m.Value = "\n", vbLf, m.Groups(1).Value)))
        End Function

        Public ReadOnly Property RowData(ByVal Row As Integer) As Object
            Get
                Return Datas(Row)
            End Get
        End Property

        Public ReadOnly Property TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Get
                If Row < 0 OrElse Row >= Rows.Count Then Throw New ArgumentOutOfRangeException("Row")
                If Col >= Rows(Row).Length Then Return ""
                Return Rows(Row)(Col)
            End Get
        End Property

        ''' <summary>flexcpText is the cell's text; flexcpValue its number (0 when the text is none).</summary>
        Public ReadOnly Property Cell(ByVal Setting As CellPropertySettings, ByVal Row As Integer, ByVal Col As Integer) As Object
            Get
                Dim t As String = TextMatrix(Row, Col)
                If Setting = CellPropertySettings.flexcpValue Then
                    Dim d As Double
                    If Double.TryParse(t, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d) Then Return d
                    Return Val(t)
                End If
                Return t
            End Get
        End Property

        ''' <summary>The first row from Row (-1: the first) whose text in Col equals Item; -1 when none.</summary>
        Public Function FindRow(ByVal Item As Object, Optional ByVal Row As Integer = -1, Optional ByVal Col As Integer = -1, Optional ByVal CaseSensitive As Boolean = False, Optional ByVal FullMatch As Boolean = True) As Integer
            Dim what As String = CStr(Item)
            For r As Integer = Math.Max(Row, 0) To Rows.Count - 1
                Dim t As String = If(Col < 0, Datas(r), TextMatrix(r, Col))
                Dim hit As Boolean = If(FullMatch, String.Compare(t, what, Not CaseSensitive) = 0, t.IndexOf(what, If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0)
                If hit Then Return r
            Next
            Return -1
        End Function
    End Class
End Namespace
