' Fills the active worksheet of frmIkainis's workbook with resource rows for one price item read
' from SQLite, then writes the formulas that total them. LoadIkainioResursai reads the linked
' resources, advances the shared row counter kept in frmIkainis.Tag and lets LoadIkainioResursas
' fill the rest of that same row, so the counter must move before each inner call. Unit prices
' come from GetCost, which walks the database list in frmParams, resolves each file through
' GetDBDataSource and takes the first positive price from GetCost_inLevel, falling back to class
' "S". LoadLogic_Variables and CheckIfPresent turn "VAR" commands into form parameters, with
' optional overrides.
Imports System.Data.SQLite

Partial Module dbProcs

    ''' <summary>
    ''' Skips the text before the first hyphen and packs every later part in base 1000, e.g.
    ''' "X-2-15-7" gives 2, then 2015, then 2015007; the code needs at least one hyphen or ss(1) is
    ''' out of range.
    ''' </summary>
    Public Function GetCodeVal_old(ByVal c As String) As Long
        Dim ss() As String
        ss = Split(c, "-")
        Dim i As Integer
        GetCodeVal_old = Val(ss(1))
        For i = 2 To UBound(ss)
            GetCodeVal_old = GetCodeVal_old * 1000 + Val(ss(i))
        Next
    End Function
    ''' <summary>
    ''' Uses only the first two parts after the prefix: "X-2-15-7" gives 2*1000+15 = 2015 and "X-3"
    ''' gives 3000; later parts are ignored.
    ''' </summary>
    Public Function GetCodeVal(ByVal c As String) As Long
        Dim ss() As String
        ss = Split(c, "-")
        GetCodeVal = Val(ss(1)) * 1000
        If UBound(ss) >= 2 Then
            GetCodeVal = GetCodeVal + Val(ss(2))
        End If
    End Function


    ''' <summary>
    ''' Appends one row per linked resource below the current value of frmIkainis.Tag, sorts the new
    ''' block and writes per-row and block-total formulas into the header row the block started
    ''' from.
    ''' </summary>
    Public Sub LoadIkainioResursai(ByRef conn As SQLiteConnection, ByVal fCode As String, Optional ByVal Separate As Boolean = True)
        Dim DataReader As SQLiteDataReader

        Dim iRow As Long = 0

        Dim dbCom As New SQLiteCommand
        dbCom = conn.CreateCommand
        dbCom.CommandText = "SELECT * FROM Rysiai WHERE IkainioKodas=@kodas"
        dbCom.Parameters.AddWithValue("@kodas", UCase(fCode))
        dbCom.ExecuteNonQuery()

        Dim FirstRow As Integer
        Dim fRow As Object
        DataReader = dbCom.ExecuteReader
        ' The row the counter stands on before any rows are added becomes the header row that the
        ' totals and the per-row factors refer to.
        FirstRow = frmIkainis.Tag
        While DataReader.Read
            With frmIkainis
                ' The counter is advanced before writing, so each resource lands on the next free
                ' row and LoadIkainioResursas, which reads the same Tag, writes into that row too.
                .Tag = .Tag + 1
                iRow = frmIkainis.Tag
                With .wbFragmentas.ActiveWorkbook.ActiveWorksheet
                    .Cells("T" & iRow).FormulaR1C1 = DataReader.Item(2)
                    ' Columns N to R start at 1 because they are multiplied into the D and E
                    ' formulas below.
                    .Cells("N" & iRow).Value = 1
                    .Cells("O" & iRow).Value = 1
                    .Cells("P" & iRow).Value = 1
                    .Cells("Q" & iRow).Value = 1
                    .Cells("R" & iRow).Value = 1
                    .Cells("B" & iRow).Value = DataReader.Item(1)
                    LoadIkainioResursas(conn, DataReader.Item(1))
                End With
            End With
        End While
        DataReader.Close()
        dbCom.Dispose()

        ' With Separate False the header is fixed at row 2, so the sort and the totals cover
        ' everything from row 3 down to the last row written, not only this call's rows.
        If Separate = False Then
            FirstRow = 2
        End If

        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            ' Sorts only the data rows under the header, by the key at offset 10 and then offset 1
            ' within the range, comparing text as numbers.
            .Range("A" & FirstRow + 1 & ":AA" & frmIkainis.Tag).Sort(SpreadsheetGear.SortOrientation.Rows, False, New SpreadsheetGear.SortKey(10, SpreadsheetGear.SortOrder.Ascending, SpreadsheetGear.SortDataOption.TextAsNumbers), New SpreadsheetGear.SortKey(1, SpreadsheetGear.SortOrder.Ascending, SpreadsheetGear.SortDataOption.TextAsNumbers))
            For fRow = FirstRow + 1 To frmIkainis.Tag
                ' Relative to column D, C[16] is T and C[10] is N, so D = T * N of the row * N of
                ' the header row.
                .Cells("D" & fRow).FormulaR1C1 = "=RC[16]*RC[10]*R" & FirstRow & "C[10]"
                .Cells("F" & fRow).Formula = "=D" & fRow & "*F" & FirstRow
                .Cells("G" & fRow).Formula = "=E" & fRow & "*F" & fRow
                ' Valiuta_Kursas is a workbook name; the product of U and the O to R factors is
                ' divided by it.
                .Cells("E" & fRow).Formula = "=U" & fRow & "*O" & fRow & "*O" & FirstRow & "*P" & fRow & "*Q" & fRow & "*R" & fRow & "/Valiuta_Kursas"
            Next

            ' Tag equals FirstRow when no rows were added; then the sums are skipped. Example:
            ' FirstRow 10 and Tag 14 give SUM(R[1]C:R[4]C), rows 11 to 14.
            If frmIkainis.Tag > FirstRow Then
                .Cells("H" & FirstRow).FormulaR1C1 = "=SUM(R[1]C:R[" & frmIkainis.Tag - FirstRow & "]C)"
                .Cells("I" & FirstRow).FormulaR1C1 = "=SUM(R[1]C:R[" & frmIkainis.Tag - FirstRow & "]C)"
                .Cells("J" & FirstRow).FormulaR1C1 = "=SUM(R[1]C:R[" & frmIkainis.Tag - FirstRow & "]C)"
            End If
            .Cells("G" & FirstRow).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
            If frmIkainis.Tag > FirstRow Then
                ' The header E is the sum over the block of each row's E times its D.
                .Cells("E" & FirstRow).FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[" & frmIkainis.Tag - FirstRow & "]C;R[1]C[-1]:R[" & frmIkainis.Tag - FirstRow & "]C[-1])"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes into the row that frmIkainis.Tag currently points at, so the caller must advance the
    ''' counter first; several matching rows would overwrite the same row.
    ''' </summary>
    Public Sub LoadIkainioResursas(ByRef conn As SQLiteConnection, ByVal fCode As String)
        Dim DataReader As SQLiteDataReader
        Dim su_transportu As Boolean = True
        Dim dbCom As New SQLiteCommand
        dbCom = conn.CreateCommand
        dbCom.CommandText = "SELECT ResursoKodas, Pavadinimas, MatoVienetuKodas, Pozymis, KainosKodas, Koeficientas FROM Resursai WHERE ResursoKodas=@kodas"
        dbCom.Parameters.AddWithValue("@kodas", fCode)
        dbCom.ExecuteNonQuery()

        DataReader = dbCom.ExecuteReader
        While DataReader.Read
            With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet

                .Cells("A" & frmIkainis.Tag).Value = DataReader.Item(1)
                .Cells("C" & frmIkainis.Tag).Value = DataReader.Item(2)
                .Cells("K" & frmIkainis.Tag).FormulaR1C1 = DataReader.Item(3)
                .Cells("L" & frmIkainis.Tag).FormulaR1C1 = DataReader.Item(4)
                .Cells("M" & frmIkainis.Tag).FormulaR1C1 = DataReader.Item(5)
                ' The price code in item 4 is priced with transport and with the class derived
                ' from the workbook's Tag, then scaled by the coefficient in item 5.
                .Cells("U" & frmIkainis.Tag).FormulaR1C1 = GetCost(conn, DataReader.Item(4), su_transportu, GetCostClass(frmIkainis.wbFragmentas.Tag)) * CDbl(DataReader.Item(5))
                ' The value in item 3, also copied to K, picks the bucket column linked to G:
                ' below 20 goes to H, 20 to 69 to I, 70 to 89 to J, 90 to 99 back to I, and 100 or
                ' more to none.
                If DataReader.Item(3) < 20 Then
                    .Cells("H" & frmIkainis.Tag).Formula = "=G" & frmIkainis.Tag
                Else
                    If DataReader.Item(3) < 70 Then
                        .Cells("I" & frmIkainis.Tag).Formula = "=G" & frmIkainis.Tag
                    Else
                        If DataReader.Item(3) < 90 Then
                            .Cells("J" & frmIkainis.Tag).Formula = "=G" & frmIkainis.Tag
                        Else
                            If DataReader.Item(3) < 100 Then
                                .Cells("I" & frmIkainis.Tag).Formula = "=G" & frmIkainis.Tag
                            End If
                        End If
                    End If
                End If
            End With
        End While
        DataReader.Close()
        dbCom.Dispose()
    End Sub

    ''' <summary>
    ''' Example: "tp12" gives "K" from its "TP" start, "mn5" gives "M", and anything else, an empty
    ''' string included, gives "S".
    ''' </summary>
    Public Function GetCostClass(ByVal fCode As String) As String
        Dim ch1 As String = UCase(Left(fCode, 1))
        Dim ch2 As String = UCase(Left(fCode, 2))
        GetCostClass = "S"
        If ch1 = "K" Or ch1 = "P" Or ch2 = "T7" Or ch2 = "TP" Then
            GetCostClass = "K"
        ElseIf ch2 = "MN" Then
            GetCostClass = "M"
        End If
    End Function

    ''' <summary>
    ''' Returns 1 for code 199999000; otherwise the first positive price found across the configured
    ''' databases, and 0 when none is found.
    ''' </summary>
    Public Function GetCost(ByRef conn As SQLiteConnection, ByVal tCode As String, ByVal SuTransportu As Boolean, ByVal tClass As String) As Double
        Dim cost As Double = 0, j As Integer
        Dim z As Boolean = False, rGrid As String = ""
        Dim sConn As SQLiteConnection

        If tCode = "199999000" Then
            GetCost = 1
        Else
            GetCost = 0
            Do
                ' Each cGrid row gives a level code in cell 1, a database code in cell 3 and a
                ' price class in cell 4.
                With frmParams.cGrid
                    For j = 0 To .RowCount - 1
                        rGrid = GetDBDataSource(.Rows(j).Cells(3).Value)
                        If rGrid = "" Then Continue For
                        ' When the resolved path already appears in the caller's connection string
                        ' that connection is reused and z marks it as not to be closed; any other
                        ' database is opened read-only with its password.
                        If InStr(conn.ConnectionString, rGrid) > 0 Then
                            sConn = conn
                            z = True
                        Else
                            sConn = New SQLiteConnection
                            sConn.ConnectionString = "Data Source=" & rGrid & ";Password=" & GetPassForDB(rGrid) & ";Read Only=True"
                            sConn.Open()
                            z = False
                        End If
                        If .Rows(j).Cells(4).Value = tClass Then
                            cost = GetCost_inLevel(sConn, .Rows(j).Cells(1).Value, tCode, SuTransportu)
                            ' GetCost_inLevel returns -999 when no row exists, so this check
                            ' treats missing, zero and negative prices alike and goes on
                            ' searching.
                            If cost > 0 Then
                                GetCost = cost
                                If Not z Then sConn.Close()
                                GoTo finish1
                            End If
                        End If
                        If z Then
                        Else
                            sConn.Close()
                        End If
                    Next
                End With
                ' After a pass for a class other than "S" the search repeats once with "S"; after
                ' the "S" pass it stops.
                If tClass = "S" Then GoTo finish1
                tClass = "S"
            Loop
        End If
finish1:
    End Function

    ''' <summary>
    ''' Returns columns 7 and 8 of the first enabled dbGrid row whose code matches, joined as one
    ''' path, or "" when no row matches.
    ''' </summary>
    Public Function GetDBDataSource(ByVal dbCode As String) As String
        With frmParams.dbGrid
            Dim i As Integer
            Dim TempStrW As String
            For i = 0 To .RowCount - 1
                TempStrW = .Rows(i).Cells(1).Value
                If .Rows(i).Cells(1).Value = dbCode And .Rows(i).Cells(4).Value = True Then
                    GetDBDataSource = .Rows(i).Cells(7).Value & .Rows(i).Cells(8).Value
                    Exit Function
                End If
            Next
        End With

        GetDBDataSource = ""
    End Function

    ''' <summary>
    ''' Only the first matching row is read; the -999 start value is what GetCost sees when the
    ''' price or level is absent.
    ''' </summary>
    Public Function GetCost_inLevel(ByRef conn As SQLiteConnection, ByVal LevelCode As String, ByVal tCode As String, ByVal SuTransportu As Boolean) As Double
        Dim DataReader As SQLiteDataReader
        Dim Kaina As String
        Dim dbCom As New SQLiteCommand

        GetCost_inLevel = -999

        dbCom = conn.CreateCommand
        Kaina = "Kaina"
        ' Without transport the price is read from KainaBeTransporto instead of Kaina.
        If SuTransportu = False Then
            Kaina = "KainaBeTransporto"
        End If

        dbCom.CommandText = "SELECT " & Kaina & " FROM Kainos WHERE (" & "KainosKodas=@kainosKodas" & ")AND(" & _
        "LygioKodas=@lygioKodas" & ")"
        dbCom.Parameters.AddWithValue("@kainosKodas", tCode)
        dbCom.Parameters.AddWithValue("@lygioKodas", LevelCode)
        dbCom.ExecuteNonQuery()
        DataReader = dbCom.ExecuteReader
        If DataReader.Read = True Then
            GetCost_inLevel = DataReader.Item(0)
        End If
        DataReader.Close()
        dbCom.Dispose()
    End Function

    ''' <summary>
    ''' Returns column 1 of the last matching row, or "" when the code has no name.
    ''' </summary>
    Public Function GetPavadinimas(ByRef conn As SQLiteConnection, ByVal fCode As String) As String
        Dim DataReader As SQLiteDataReader
        GetPavadinimas = ""
        Dim dbCom As New SQLiteCommand
        dbCom = conn.CreateCommand
        dbCom.CommandText = "SELECT * FROM Pavadinimai WHERE PavadinimoKodas=@kodas"
        dbCom.Parameters.AddWithValue("@kodas", fCode)
        dbCom.ExecuteNonQuery()

        DataReader = dbCom.ExecuteReader
        While DataReader.Read
            GetPavadinimas = DataReader.Item(1)
        End While
        DataReader.Close()
        dbCom.Dispose()
    End Function

    ''' <summary>
    ''' Resets the parameters on frmMain and adds one for each "VAR " command of the fragment, then
    ''' stores the connection string and code in Panel3.Tag.
    ''' </summary>
    Public Sub LoadLogic_Variables(ByRef conn As SQLiteConnection, ByVal fCode As String, Optional ByVal PredefinedParams As String = "")
        Dim tagValue As String
        Dim dbCom As New SQLiteCommand
        Dim DataReader As SQLiteDataReader
        Dim ss As String, pp() As String
        ss = "" : frmMain.Params_Initialize()
        ' Overrides arrive as "name=value" pairs joined by "|".
        If PredefinedParams <> "" Then pp = Split(PredefinedParams, "|")
        dbCom = conn.CreateCommand
        dbCom.CommandText = "SELECT * FROM Logika WHERE (FragmentoKodas=@kodas)AND(Komanda like 'VAR %')"
        dbCom.Parameters.AddWithValue("@kodas", fCode)
        dbCom.ExecuteNonQuery()
        DataReader = dbCom.ExecuteReader
        While DataReader.Read
            ' Mid from position 5 drops the four-character "VAR " prefix; the rest is split on ";"
            ' into name, second field and value.
            ss = Mid(DataReader.Item(1), 5, 999)
            Dim sp() As String = Split(ss, ";")
            If PredefinedParams <> "" Then
                Dim TempParam As String
                TempParam = CheckIfPresent(sp(0), pp)
                If TempParam <> "" Then sp(2) = TempParam
            End If

            ' A value that contains "|" is registered as a list parameter and anything else as a
            ' number.
            If InStr(sp(2), "|") > 0 Then
                frmMain.Params_Add(sp(0), sp(1), frmMain.ParameterType.pList, sp(2))
            Else
                frmMain.Params_Add(sp(0), sp(1), frmMain.ParameterType.pNumber, sp(2))
            End If
        End While
        With frmMain.Panel3
            .Tag = conn.ConnectionString & "|" & fCode
            tagValue = .Tag
        End With
        DataReader.Close()
        dbCom.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the trimmed text after the first "=" of the first entry whose trimmed name equals
    ''' tVariable, e.g. " A = 5" gives "5" for "A"; returns "" when nothing matches.
    ''' </summary>
    Public Function CheckIfPresent(ByVal tVariable As String, ByRef ss() As String) As String
        Dim temp() As String
        Dim i As Integer = 0
        While i <= UBound(ss)
            temp = Split(Trim(ss(i)), "=")
            If temp(0) = tVariable Then Return Trim(Split(ss(i), "=")(1))
            i = i + 1
        End While
        Return ""
    End Function

End Module
