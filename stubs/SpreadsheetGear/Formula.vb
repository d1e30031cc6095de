' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' formulas as the programs write them (R1C1 or A1, in the workbook set's culture: ";" between
' arguments, "," as decimal point) turned into NPOI's invariant A1 form and back; cell entries,
' addresses and number formats in that culture. Evaluation itself is handed on to NPOI.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Namespace SpreadsheetGear

    Friend Module Fx

        ''' <summary>
        ''' A reference matches only when it has both an R and a C part. Whole-row or whole-column
        ''' forms such as R2, C[1] or R2:R4 pass through untranslated, whereas SpreadsheetGear reads
        ''' them as rows and columns.
        ''' </summary>
        Private ReadOnly RcRef As New Regex("(?<![A-Za-z0-9_.\]])R(\[-?\d+\]|\d+)?C(\[-?\d+\]|\d+)?(?![A-Za-z0-9_(\[])", RegexOptions.Compiled)
        ''' <summary>
        ''' Column letters must be upper case, and a row number must follow them. Lower-case
        ''' references such as a1, and whole-column or whole-row areas such as A:C or 3:5, are left
        ''' as they are by A1ToR1C1 and Rebase. SpreadsheetGear, like Excel, accepts either case and
        ''' handles those areas.
        ''' </summary>
        Private ReadOnly A1Ref As New Regex("(?<![A-Za-z0-9_.\$])(\$?)([A-Z]{1,3})(\$?)(\d+)(?![A-Za-z0-9_(!])", RegexOptions.Compiled)
        Private ReadOnly AddrRx As New Regex("^\$?([A-Za-z]{1,3})?\$?(\d+)?$", RegexOptions.Compiled)

        ' Applies f to the parts of a formula outside string literals and quoted sheet names.
        Private ReadOnly FmtLit As New Regex("^""[0#?,.\s%]*[0#][0#?,.\s%]*""$", RegexOptions.Compiled)

        Private Function OutsideQuotes(ByVal s As String, ByVal f As Func(Of String, String), Optional ByVal lit As Func(Of String, String) = Nothing) As String
            Dim sb As New StringBuilder, seg As New StringBuilder, i As Integer = 0
            While i < s.Length
                Dim ch As Char = s(i)
                If ch = """"c OrElse ch = "'"c Then
                    sb.Append(f(seg.ToString)) : seg.Clear()
                    Dim j As Integer = i + 1
                    While j < s.Length
                        If s(j) = ch Then
                            If j + 1 < s.Length AndAlso s(j + 1) = ch Then j += 2 : Continue While
                            Exit While
                        End If
                        j += 1
                    End While
                    j = Math.Min(j, s.Length - 1)
                    Dim q As String = s.Substring(i, j - i + 1)
                    sb.Append(If(lit IsNot Nothing AndAlso ch = """"c AndAlso FmtLit.IsMatch(q), """" & lit(q.Substring(1, q.Length - 2)) & """", q)) : i = j + 1
                Else
                    seg.Append(ch) : i += 1
                End If
            End While
            sb.Append(f(seg.ToString))
            Return sb.ToString
        End Function

        Private Function ListSep(ByVal ci As CultureInfo) As String
            Return ci.TextInfo.ListSeparator
        End Function

        ' Culture form -> invariant form (";" -> ",", decimal "," -> ".").
        Friend Function ToInvariant(ByVal f As String, ByVal ci As CultureInfo) As String
            Dim ds As String = ci.NumberFormat.NumberDecimalSeparator, ls As String = ListSep(ci)
            If ds = "." AndAlso ls = "," Then Return f
            Return OutsideQuotes(f, Function(seg)
                                        Dim sb As New StringBuilder
                                        For i As Integer = 0 To seg.Length - 1
                                            Dim ch As String = seg(i)
                                            If ch = ds AndAlso i > 0 AndAlso i + 1 < seg.Length AndAlso Char.IsDigit(seg(i - 1)) AndAlso Char.IsDigit(seg(i + 1)) AndAlso InNumber(seg, i) Then
                                                sb.Append("."c)
                                            ElseIf ch = ls Then
                                                sb.Append(","c)
                                            Else
                                                sb.Append(ch)
                                            End If
                                        Next
                                        Return sb.ToString
                                    End Function, Function(q) FormatToInvariant(q, ci))
        End Function

        ' True when the digits before position i are a number, not the end of a name or reference.
        Private Function InNumber(ByVal s As String, ByVal i As Integer) As Boolean
            Dim j As Integer = i - 1
            While j >= 0 AndAlso Char.IsDigit(s(j))
                j -= 1
            End While
            Return j < 0 OrElse Not (Char.IsLetter(s(j)) OrElse s(j) = "_"c OrElse s(j) = "$"c OrElse s(j) = "]"c OrElse s(j) = "."c)
        End Function

        ' Invariant form -> culture form.
        Friend Function ToLocal(ByVal f As String, ByVal ci As CultureInfo) As String
            Dim ds As String = ci.NumberFormat.NumberDecimalSeparator, ls As String = ListSep(ci)
            If ds = "." AndAlso ls = "," Then Return f
            Return OutsideQuotes(f, Function(seg)
                                        Dim sb As New StringBuilder
                                        For i As Integer = 0 To seg.Length - 1
                                            Dim ch As Char = seg(i)
                                            If ch = "."c AndAlso i > 0 AndAlso i + 1 < seg.Length AndAlso Char.IsDigit(seg(i - 1)) AndAlso Char.IsDigit(seg(i + 1)) AndAlso InNumber(seg, i) Then
                                                sb.Append(ds)
                                            ElseIf ch = ","c Then
                                                sb.Append(ls)
                                            Else
                                                sb.Append(ch)
                                            End If
                                        Next
                                        Return sb.ToString
                                    End Function, Function(q) FormatToLocal(q, ci))
        End Function

        Friend Function ColName(ByVal c As Integer) As String
            Dim s As String = ""
            c += 1
            While c > 0
                Dim m As Integer = (c - 1) Mod 26
                s = ChrW(65 + m) & s
                c = (c - m) \ 26
            End While
            Return s
        End Function

        Friend Function ColIndex(ByVal s As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In s.ToUpperInvariant
                n = n * 26 + (AscW(ch) - 64)
            Next
            Return n - 1
        End Function

        Friend Function CellRef(ByVal r As Integer, ByVal c As Integer, ByVal rAbs As Boolean, ByVal cAbs As Boolean) As String
            Return If(cAbs, "$", "") & ColName(c) & If(rAbs, "$", "") & (r + 1).ToString(CultureInfo.InvariantCulture)
        End Function

        ' R1C1 (relative to the cell at row, col) -> A1.
        Friend Function R1C1ToA1(ByVal f As String, ByVal row As Integer, ByVal col As Integer) As String
            Return OutsideQuotes(f, Function(seg) RcRef.Replace(seg, Function(m)
                                                                          Dim r As Integer = row, c As Integer = col, ra As Boolean = False, ca As Boolean = False
                                                                          Part(m.Groups(1).Value, row, r, ra)
                                                                          Part(m.Groups(2).Value, col, c, ca)
                                                                          Return CellRef(r, c, ra, ca)
                                                                      End Function))
        End Function

        Private Sub Part(ByVal s As String, ByVal basis As Integer, ByRef v As Integer, ByRef isAbs As Boolean)
            If s = "" Then
                v = basis
            ElseIf s.StartsWith("[") Then
                v = basis + CInt(s.Substring(1, s.Length - 2))
            Else
                v = CInt(s) - 1 : isAbs = True
            End If
        End Sub

        ' A1 -> R1C1 relative to the cell at row, col.
        Friend Function A1ToR1C1(ByVal f As String, ByVal row As Integer, ByVal col As Integer) As String
            Return OutsideQuotes(f, Function(seg) A1Ref.Replace(seg, Function(m)
                                                                         Dim c As Integer = ColIndex(m.Groups(2).Value), r As Integer = CInt(m.Groups(4).Value) - 1
                                                                         Dim rs As String = If(m.Groups(3).Value = "$", "R" & (r + 1), If(r = row, "R", "R[" & (r - row) & "]"))
                                                                         Dim cs As String = If(m.Groups(1).Value = "$", "C" & (c + 1), If(c = col, "C", "C[" & (c - col) & "]"))
                                                                         Return rs & cs
                                                                     End Function))
        End Function

        ' Moves the relative references of an A1 formula by dr rows and dc columns.
        Friend Function Rebase(ByVal f As String, ByVal dr As Integer, ByVal dc As Integer) As String
            If dr = 0 AndAlso dc = 0 Then Return f
            Return OutsideQuotes(f, Function(seg) A1Ref.Replace(seg, Function(m)
                                                                         Dim c As Integer = ColIndex(m.Groups(2).Value), r As Integer = CInt(m.Groups(4).Value) - 1
                                                                         Dim ca As Boolean = m.Groups(1).Value = "$", ra As Boolean = m.Groups(3).Value = "$"
                                                                         If Not ca Then c += dc
                                                                         If Not ra Then r += dr
                                                                         If r < 0 OrElse c < 0 Then Return "#REF!"
                                                                         Return CellRef(r, c, ra, ca)
                                                                     End Function))
        End Function

        Private ReadOnly AreaRx As New Regex("""(?:[^""]|"""")*""|((?:'[^']+'|[A-Za-z0-9_\.]+)!)?(\$?)([A-Z]{1,3})(\$?)(\d+)(?::(\$?)([A-Z]{1,3})(\$?)(\d+))?(?![A-Za-z0-9_(!])", RegexOptions.Compiled)

        ' Moves the references to sheet sheetName (unqualified ones too when own is set) for an insert
        ' (n > 0) or delete (n < 0) of n rows (rowsAxis) or columns at "at", when the reference lies
        ' across the band b1..b2 of columns (or rows) that moves. Deleted references become #REF!.
        Friend Function ShiftRefs(ByVal f As String, ByVal rowsAxis As Boolean, ByVal at As Integer, ByVal n As Integer, ByVal b1 As Integer, ByVal b2 As Integer, ByVal sheetName As String, ByVal own As Boolean) As String
            Return AreaRx.Replace(f, Function(m)
                                         If m.Value.StartsWith("""") Then Return m.Value
                                         If m.Index > 0 AndAlso (Char.IsLetterOrDigit(f(m.Index - 1)) OrElse f(m.Index - 1) = "_"c OrElse f(m.Index - 1) = "."c) Then Return m.Value
                                         Dim sh As String = m.Groups(1).Value
                                         If sh = "" Then
                                             If Not own Then Return m.Value
                                         ElseIf Not String.Equals(sh.TrimEnd("!"c).Trim("'"c), sheetName, StringComparison.OrdinalIgnoreCase) Then
                                             Return m.Value
                                         End If
                                         Dim ca As Integer = ColIndex(m.Groups(3).Value), ra As Integer = CInt(m.Groups(5).Value) - 1
                                         Dim cb As Integer = ca, rb As Integer = ra
                                         If m.Groups(7).Success Then cb = ColIndex(m.Groups(7).Value) : rb = CInt(m.Groups(9).Value) - 1
                                         Dim x1 As Integer = If(rowsAxis, ra, ca), x2 As Integer = If(rowsAxis, rb, cb)
                                         Dim y1 As Integer = If(rowsAxis, ca, ra), y2 As Integer = If(rowsAxis, cb, rb)
                                         If y1 < b1 OrElse y2 > b2 Then Return m.Value
                                         If n > 0 Then
                                             If x1 >= at Then x1 += n
                                             If x2 >= at Then x2 += n
                                         Else
                                             Dim d2 As Integer = at - n - 1
                                             If x1 >= at AndAlso x2 <= d2 Then Return sh & "#REF!"
                                             If x1 > d2 Then x1 += n Else If x1 >= at Then x1 = at
                                             If x2 > d2 Then x2 += n Else If x2 >= at Then x2 = at - 1
                                         End If
                                         If rowsAxis Then ra = x1 : rb = x2 Else ca = x1 : cb = x2
                                         Dim s As String = sh & m.Groups(2).Value & ColName(ca) & m.Groups(4).Value & (ra + 1)
                                         If m.Groups(7).Success Then s &= ":" & m.Groups(6).Value & ColName(cb) & m.Groups(8).Value & (rb + 1)
                                         Return s
                                     End Function)
        End Function

        ' Parses "A1", "$A$1:$B$2", "3:5", "A:C" (no sheet part). Returns False if it is no address.
        Friend Function ParseArea(ByVal s As String, ByRef r1 As Integer, ByRef c1 As Integer, ByRef r2 As Integer, ByRef c2 As Integer, ByVal maxR As Integer, ByVal maxC As Integer) As Boolean
            Dim parts() As String = s.Trim.Split(":"c)
            If parts.Length > 2 Then Return False
            Dim ra(1) As Integer, ca(1) As Integer
            For i As Integer = 0 To 1
                Dim p As String = parts(Math.Min(i, parts.Length - 1))
                Dim m As Match = AddrRx.Match(p)
                If Not m.Success OrElse p.Replace("$", "") = "" Then Return False
                If Not m.Groups(1).Success AndAlso Not m.Groups(2).Success Then Return False
                If parts.Length = 1 AndAlso Not (m.Groups(1).Success AndAlso m.Groups(2).Success) Then Return False
                ca(i) = If(m.Groups(1).Success, ColIndex(m.Groups(1).Value), If(i = 0, 0, maxC))
                ra(i) = If(m.Groups(2).Success, CInt(m.Groups(2).Value) - 1, If(i = 0, 0, maxR))
                If m.Groups(1).Success AndAlso ColIndex(m.Groups(1).Value) > maxC Then Return False
            Next
            r1 = Math.Min(ra(0), ra(1)) : r2 = Math.Max(ra(0), ra(1))
            c1 = Math.Min(ca(0), ca(1)) : c2 = Math.Max(ca(0), ca(1))
            Return True
        End Function

        ' A number format as the programs write it (culture separators) -> invariant.
        Friend Function FormatToInvariant(ByVal f As String, ByVal ci As CultureInfo) As String
            Dim ds As String = ci.NumberFormat.NumberDecimalSeparator, gs As String = ci.NumberFormat.NumberGroupSeparator
            If ds = "." Then Return f
            Return OutsideQuotes(f, Function(seg)
                                        Dim sb As New StringBuilder
                                        For Each ch As Char In seg
                                            If ch = ds Then
                                                sb.Append("."c)
                                            ElseIf ch = "."c OrElse gs.Contains(ch) OrElse (ch = " "c AndAlso gs = ChrW(160)) Then
                                                sb.Append(","c)
                                            Else
                                                sb.Append(ch)
                                            End If
                                        Next
                                        Return sb.ToString
                                    End Function)
        End Function

        Friend Function FormatToLocal(ByVal f As String, ByVal ci As CultureInfo) As String
            Dim ds As String = ci.NumberFormat.NumberDecimalSeparator, gs As String = ci.NumberFormat.NumberGroupSeparator
            If ds = "." Then Return f
            Return OutsideQuotes(f, Function(seg)
                                        Dim sb As New StringBuilder
                                        For Each ch As Char In seg
                                            sb.Append(If(ch = "."c, ds, If(ch = ","c, gs, ch.ToString)))
                                        Next
                                        Return sb.ToString
                                    End Function)
        End Function

        ' What a typed entry becomes: a number, a date (as its serial number), a logical or text.
        Friend Function ParseEntry(ByVal s As String, ByVal ci As CultureInfo, ByRef fmt As String) As Object
            fmt = Nothing
            Dim t As String = s.Trim
            If t = "" Then Return s
            If s.StartsWith("'") Then Return s.Substring(1)
            Dim d As Double
            If Double.TryParse(t, NumberStyles.Float Or NumberStyles.AllowThousands, ci, d) AndAlso Not t.Contains(ci.TextInfo.ListSeparator) Then Return d
            If t.EndsWith("%") AndAlso Double.TryParse(t.TrimEnd("%"c), NumberStyles.Float, ci, d) Then fmt = If(d = Math.Round(d), "0%", "0.00%") : Return d / 100
            If String.Equals(t, "TRUE", StringComparison.OrdinalIgnoreCase) Then Return True
            If String.Equals(t, "FALSE", StringComparison.OrdinalIgnoreCase) Then Return False
            Dim dt As DateTime
            If (Char.IsDigit(t(0))) AndAlso (t.Contains("-") OrElse t.Contains(".") OrElse t.Contains("/") OrElse t.Contains(":")) AndAlso
               DateTime.TryParse(t, ci, DateTimeStyles.None, dt) AndAlso dt.Year >= 1900 Then
                fmt = If(t.Contains(":"), If(dt.Date = DateTime.MinValue.Date, "h:mm", "yyyy-mm-dd h:mm"), "yyyy-mm-dd")
                Return DateUtilSerial(dt)
            End If
            Return s
        End Function

        ''' <summary>
        ''' The serial always counts from the 1900 date base that GetExcelDate uses by default.
        ''' SpreadsheetGear follows a workbook's 1904 setting, so in such workbooks the two differ
        ''' by 1462 days.
        ''' </summary>
        Friend Function DateUtilSerial(ByVal dt As DateTime) As Double
            Return NPOI.SS.UserModel.DateUtil.GetExcelDate(dt)
        End Function

    End Module

End Namespace
