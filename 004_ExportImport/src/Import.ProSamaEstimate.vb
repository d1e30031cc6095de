' Reads a ProSama export as plain text, line by line, and fills a SpreadsheetGear estimate
' template opened in frmSPG. Import_ProSama_specificEstimate walks the lines with one shared
' index, gets tag values through _GetVal and numbers through MyCDbl, and builds one pipe-delimited
' job string per job for Add_Ikainis. Chapters become section rows through Add_Skyrius and
' SectionStart. Charge amounts go into template rows found by their code. Header placeholders are
' filled after the walk, and the view lock is held from before reading until the Finally block.
Imports SpreadsheetGear
Partial Module Import

    ''' <summary>
    ''' OCode and SCode, when not empty, limit the import to the Object and Estimate whose id
    ''' attribute equals them; the text reaches the parsing branches only through the path in
    ''' frmMainMinimal.dFileOpen.FileName.
    ''' </summary>
    Public Sub Import_ProSama_specificEstimate(Optional KCode As String = "", Optional OCode As String = "", Optional SCode As String = "") ' KompleksoKodas, ObjektoKodas, SamatosKodas

        ' Lentelės importas

        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš ProSamos")

        Dim Ini As String
        Dim i As Long = 0
        Dim SComplex As String = ""
        Dim SComplexName As String = ""
        Dim SObject As String = ""
        Dim SObjectName As String = ""
        Dim SEstimate As String = ""
        Dim SEstimateName As String = ""
        Dim SPriceListDate As String = ""
        Dim SId As String = ""
        Dim File As String
        Dim SColumn As Long
        Dim SLine As String
        Dim Skyrius As Long
        Dim Kaina1, Kaina2, Kaina3 As Double
        Dim Skaitmuo As String
        Dim Pavadinimas As String
        Dim Kodas As String
        Dim TeorinisMatas As Double
        ' Each BasePrice is multiplied by LtLe before it is stored, e.g. a BasePrice of 10 is
        ' stored as 34.528.
        Dim LtLe As Double = 3.4528
        Dim SandInfo As String
        Dim ResType As Integer
        Dim BaseNorm, BasePrice As Double

        Dim KoefPat, K8, K9As As Double

        ' Šablono atidarymas

        With frmSPG.WorkbookView1
            ' Closing every workbook and reopening the template on each call means rows left by an
            ' earlier import are discarded before new ones are inserted.
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\samata.Standartinė.xls")
            .ReleaseLock()
        End With

        ' The path is whatever the open-file dialog last returned, so the dialog must have been
        ' shown and confirmed before this call.
        File = frmMainMinimal.dFileOpen.FileName

        Try

            With frmSPG.WorkbookView1
                .GetLock()

                Ini = My.Computer.FileSystem.ReadAllText(File, System.Text.Encoding.UTF8)
                Dim ss() As String
                ' Splitting on LF alone leaves a CR at the end of each line of a CRLF file; i
                ' indexes this array for the whole walk, and _GetVal takes i by value, so only
                ' this method moves it.
                ss = Split(Ini, vbLf)

                Skyrius = 0

                ' SColumn holds a worksheet row, not a column: it starts at the row of the
                ' template cell cPavadinimas and moves down as chapters and jobs are inserted.
                SColumn = .ActiveWorksheet.Cells("SAMATA!cPavadinimas").Row

                SandInfo = ""

                While i <= UBound(ss)
                    ' VB Trim removes spaces only, so the CR left by CRLF line endings is removed
                    ' separately before the tag tests.
                    SLine = Replace(Trim(ss(i)), vbCr, "")

                    ' Ends the walk at the root closing tag, so nothing after it is parsed.
                    If SLine.StartsWith("</prosama") Then
                        ' Baigesi skaičiavimų failas, toliau einą nesvarbu
                        Exit While

                    ElseIf SLine.StartsWith("<prosama:Complex") Then
                        ' The id is the text after "id=" up to the next space, with quotes
                        ' removed, e.g. <prosama:Complex id="5" x="1"> gives 5.
                        SId = Mid(SLine, InStr(SLine, "id=") + 3, 99999) : SId = Split(SId, " ")(0) : SId = Replace(SId, """", "")
                        ' _GetVal searches forward from the next line for the first line starting
                        ' with the tag, so the name and code come from the first matching tags
                        ' after this opening line.
                        SComplexName = _GetVal(ss, i, "<Name")
                        SComplex = _GetVal(ss, i, "<Code>")

                    ElseIf SLine.StartsWith("<Object ") Then
                        SId = Mid(SLine, InStr(SLine, "id=") + 3, 99999) : SId = Split(SId, " ")(0) : SId = Replace(SId, """", "")
                        ' Skips a non-matching object by moving i to its </Object> line; the
                        ' shared increment at the end of the outer loop then steps past it.
                        If OCode <> "" And SId <> OCode Then
                            ' Neįtrauktas objektas
                            i = i + 1
                            SLine = Replace(Trim(ss(i)), vbCr, "")
                            While Not SLine.StartsWith("</Object>")
                                i = i + 1
                                SLine = Replace(Trim(ss(i)), vbCr, "")
                            End While
                        Else
                            SObjectName = _GetVal(ss, i, "<Name")
                            SObject = _GetVal(ss, i, "<Code>")
                        End If

                    ElseIf SLine.StartsWith("<Estimate ") Then
                        SId = Mid(SLine, InStr(SLine, "id=") + 3, 99999)
                        SId = Split(SId, " ")(0)
                        SId = Replace(SId, """", "")
                        If SCode <> "" And SId <> SCode Then
                            ' Neįtraukta sąmata
                            i = i + 1
                            SLine = Replace(Trim(ss(i)), vbCr, "")
                            ' Skips lines up to the closing tag of an estimate whose id differs
                            ' from SCode.
                            While Not SLine.StartsWith("</Estimate>")
                                i = i + 1
                                SLine = Replace(Trim(ss(i)), vbCr, "")
                            End While
                        End If

                        ' Estimate name and code are kept for the placeholder replacement after
                        ' the loop.
                        SEstimateName = _GetVal(ss, i, "<Name")

                        SEstimate = _GetVal(ss, i, "<Code>")

                        SPriceListDate = _GetVal(ss, i, "<PriceListDate>")

                    ElseIf SLine.StartsWith("<Statement") Then
                        ' Praleidžiame aktą
                        i = i + 1
                        ' Statement blocks are passed over whole, so their chapters, jobs and
                        ' charges never reach the sheet.
                        SLine = Replace(Trim(ss(i)), vbCr, "")
                        While Not SLine.StartsWith("</Statement>")
                            i = i + 1
                            SLine = Replace(Trim(ss(i)), vbCr, "")
                        End While

                    ElseIf SLine.StartsWith("<Chapter id=") Then
                        ' Chapters are numbered 1, 2, 3… in file order, and the insertion row
                        ' moves down by one before Add_Skyrius inserts rows there.
                        Skyrius = Skyrius + 1
                        SColumn = SColumn + 1
                        Add_Skyrius(frmSPG.WorkbookView1, Skyrius, _GetVal(ss, i, "<Name"), SColumn)

                    ElseIf SLine.StartsWith("</Chapter>") Then
                        ' skipping....
                        SColumn = SColumn + 1

                    ElseIf SLine.StartsWith("<Job ") Then

                        ' Starts a new job record: name, code, Lithuanian unit, quantity and two
                        ' fixed 1 fields; the quantity passes through MyCDbl and is written back
                        ' with the current culture's decimal separator.
                        SandInfo = _GetVal(ss, i, "<Name") & "|" & _GetVal(ss, i, "<Code>") & "|" & _GetVal(ss, i, "<Unit language=""lt"">") & "|" & MyCDbl(_GetVal(ss, i, "<Quantity>")) & "|1|1"

                    ElseIf SLine.StartsWith("</Job>") Then
                        ' At the end of a job, the record with every resource appended since its
                        ' start goes to Add_Ikainis at the next row.
                        SColumn = SColumn + 1
                        Add_Ikainis(frmSPG.WorkbookView1, SandInfo, SColumn)

                    ElseIf SLine.StartsWith("<SandwichJob ") Then

                        ' Sandwich jobs build the same record format and are closed in the same
                        ' way as plain jobs.
                        SandInfo = _GetVal(ss, i, "<Name") & "|" & _GetVal(ss, i, "<Code>") & "|" & _GetVal(ss, i, "<Unit language=""lt"">") & "|" & MyCDbl(_GetVal(ss, i, "<Quantity>")) & "|1|1"

                    ElseIf SLine.StartsWith("</SandwichJob>") Then
                        SColumn = SColumn + 1
                        Add_Ikainis(frmSPG.WorkbookView1, SandInfo, SColumn)

                    ElseIf SLine.StartsWith("<Resource id=") Then

                        ' ------------------------------------
                        ' -- RESursas ---
                        ' ------------------------------------

                        Pavadinimas = _GetVal(ss, i, "<Name")
                        Kodas = _GetVal(ss, i, "<Code>")

                        If Kodas = "SK_RB/M" Then
                            Kodas = Kodas
                        End If

                        ' The "<Unit" prefix matches any Unit tag, so the first one after the
                        ' resource line is used whatever its language attribute.
                        Skaitmuo = _GetVal(ss, i, "<Unit")
                        KoefPat = MyCDbl(_GetVal(ss, i, "<NormFactor>"))
                        TeorinisMatas = MyCDbl(_GetVal(ss, i, "<PriceFactor>"))
                        ' Val gives 0 when ResourceType is missing or not numeric.
                        ResType = Val(_GetVal(ss, i, "<ResourceType>"))

                        BaseNorm = MyCDbl(_GetVal(ss, i, "<BaseNorm>"))
                        ' These end the resource record appended after the factor loop:
                        ' ~name|code|unit||type|Kaina1|Kaina2|NormFactor|PriceFactor|K8|K9As|1|BaseNorm|BasePrice×LtLe,
                        ' with the fourth field left empty.
                        BasePrice = MyCDbl(_GetVal(ss, i, "<BasePrice>"))

                        Kaina1 = "199999000"
                        Kaina2 = LtLe * BasePrice
                        ' K8 and K9As stay 1 when the resource has no factor of that name.
                        K8 = 1

                        K9As = 1

                        ' The scan starts after the opening line and stops on </Resource>, leaving
                        ' i there so the outer increment moves past the whole resource.
                        i = i + 1
                        SLine = Trim(ss(i))

                        Do Until SLine.StartsWith("</Resource>")

                            If SLine.StartsWith("<Factors>") Then

                                ' Only the line right after <Factors> is tested for the factor
                                ' name; the Coefficient search starts one line after it.
                                SLine = Trim(ss(i + 1))
                                If InStr(SLine, ">K8<") Then

                                    ' Sekantis tagas
                                    K8 = MyCDbl(_GetVal(ss, i + 1, "<Coefficient>"))

                                ElseIf InStr(SLine, ">K9<") Then

                                    ' Sekantis tagas
                                    K9As = MyCDbl(_GetVal(ss, i + 1, "<Coefficient>"))

                                End If

                            End If
                            i = i + 1
                            SLine = Trim(ss(i))

                        Loop

                        ' PRIDĖJIMAS

                        SandInfo = SandInfo & "~" & Pavadinimas & "|" & Kodas & "|" & Skaitmuo & "||" & ResType & "|" & Kaina1 & "|" & Kaina2 & "|" & KoefPat & "|" & TeorinisMatas & "|" & K8 & "|" & K9As & "|1|" & BaseNorm & "|" & BasePrice * LtLe

                        ' ------------------------------------
                        ' -- Charges ---
                        ' ------------------------------------

                    ElseIf SLine.StartsWith("<Charge id=") Then

                        Pavadinimas = _GetVal(ss, i, "<Name")

                        ' Rate types absent from the Rates blocks stay 0 and are still written by
                        ' the cases that fill all three columns.
                        Kaina1 = 0 ' Darbo
                        Kaina2 = 0 ' Medžiagų
                        Kaina3 = 0 ' Mechanizmų

                        i = i + 1
                        SLine = Trim(ss(i))
                        Do Until SLine.StartsWith("</Charge>")

                            If SLine.StartsWith("<Rates>") Then

                                ' 20 - medžiagų
                                ' 70 - mechanizmai
                                ' 1 - darbas

                                If InStr(Trim(ss(i + 1)), ">1<") > 0 Then
                                    ' The > and < delimiters keep other rate numbers out, e.g. a
                                    ' line holding >10< contains neither >1< nor >20<.
                                    Kaina1 = MyCDbl(_GetVal(ss, i + 1, "<Amount>"))
                                End If

                                If InStr(Trim(ss(i + 1)), ">20<") > 0 Then
                                    Kaina2 = MyCDbl(_GetVal(ss, i + 1, "<Amount>"))
                                End If

                                If InStr(Trim(ss(i + 1)), ">70<") > 0 Then
                                    Kaina3 = MyCDbl(_GetVal(ss, i + 1, "<Amount>"))
                                End If

                            End If

                            i = i + 1
                            SLine = Trim(ss(i))

                        Loop

                        Dim ItakosP As Long = 0

                        ' The charge name must match a case exactly; a charge with any other name
                        ' changes nothing in the sheet.
                        Select Case Pavadinimas

                            Case "Papildomų medžiagų vertė"
                                With .ActiveWorksheet.UsedRange
                                    ' Searches the used range for a cell whose whole value is the
                                    ' code, row by row after the cPozymis cell; the found row is
                                    ' paired with the column of the cMedziagos named cell.
                                    ItakosP = .Find("4000-02", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row

                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cMedziagos").Column).FormulaR1C1 = Kaina2
                                    End If

                                End With

                            Case "Papildomų mechanizmų vertė"
                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-03", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row

                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cMechanizmai").Column).FormulaR1C1 = Kaina3
                                    End If

                                End With

                            ' Labour-only charges write Kaina1 into the cDarbas column of the row
                            ' coded 4000-04.
                            Case "Kiti darbo užmokesčio priskaitymai"

                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-04", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row
                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cDarbas").Column).FormulaR1C1 = Kaina1
                                    End If

                                End With

                            Case "Soc. Draudimas"
                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-09", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row
                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cDarbas").Column).FormulaR1C1 = Kaina1
                                    End If
                                End With

                            ' Site costs fill all three columns of their row, so types absent from
                            ' the Rates blocks are written as 0.
                            Case "Statybvietės išlaidos"

                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-22", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row

                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cMedziagos").Column).FormulaR1C1 = Kaina2
                                        .Cells(ItakosP, .Cells("cDarbas").Column).FormulaR1C1 = Kaina1
                                        .Cells(ItakosP, .Cells("cMechanizmai").Column).FormulaR1C1 = Kaina3
                                    End If

                                End With

                            ' Overheads write only the labour amount; their material and machinery
                            ' cells are left untouched.
                            Case "Pridėtinės išlaidos"
                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-08", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row

                                    If ItakosP > 0 Then

                                        .Cells(ItakosP, .Cells("cDarbas").Column).FormulaR1C1 = Kaina1
                                    End If

                                End With

                            ' Profit and, below, VAT follow the same three-column pattern as site
                            ' costs.
                            Case "Pelnas"
                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-12", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row

                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cMedziagos").Column).FormulaR1C1 = Kaina2
                                        .Cells(ItakosP, .Cells("cDarbas").Column).FormulaR1C1 = Kaina1
                                        .Cells(ItakosP, .Cells("cMechanizmai").Column).FormulaR1C1 = Kaina3
                                    End If

                                End With

                            Case "PVM"
                                With .ActiveWorksheet.UsedRange
                                    ItakosP = .Find("4000-16", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row
                                    If ItakosP > 0 Then
                                        .Cells(ItakosP, .Cells("cMedziagos").Column).FormulaR1C1 = Kaina2
                                        .Cells(ItakosP, .Cells("cDarbas").Column).FormulaR1C1 = Kaina1
                                        .Cells(ItakosP, .Cells("cMechanizmai").Column).FormulaR1C1 = Kaina3
                                    End If

                                End With
                        End Select

                    ElseIf SLine.StartsWith("</Estimate>") Then
                        ' praleidžiame visa kita
                        Exit While
                    End If

                    ' The single step past the current line; branches that read further leave i on
                    ' the last line they used.
                    i = i + 1

                End While

                With .ActiveWorksheet.UsedRange

                    ' Partial matching replaces a placeholder wherever it appears inside a cell's
                    ' text, not only when it fills the cell.
                    .Replace("@Samata", SEstimateName, LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@SamatosKodas", SEstimate, LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Objektas", SObjectName, LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@ObjektoKodas", SObject, LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Kompleksas", SComplexName, LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@KompleksoKodas", SComplex, LookAt.Part, SearchOrder.ByRows, False)
                    ' Fields the file does not supply are replaced with "...".
                    .Replace("@Sudarytojas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Nuo", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Iki", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@AktoKodas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Vykdytojas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Vadovas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Uzsakovas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Rangovas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@Sutartis", "...", LookAt.Part, SearchOrder.ByRows, False)
                    .Replace("@KainuLygis", "Sudaryta ??? kainų lygiu", LookAt.Part, SearchOrder.ByRows, False)

                End With

            End With

        Catch ex As Exception
            ' i is zero-based, so i + 1 is the one-based text line being handled when the error
            ' was raised.
            MsgBox("Klaida importuojant iš Prosamos (eilutė " & (i + 1) & "): " & ex.Message, vbCritical, "Dėmesio!")

        Finally

            ' Releases the lock taken before reading, on success and on error.
            frmSPG.WorkbookView1.ReleaseLock()

        End Try

    End Sub


    ''' <summary>
    ''' Parses a number written with a point as decimal separator, whatever the current culture;
    ''' text that is not numeric gives 0.
    ''' </summary>
    Public Function MyCDbl(s As String) As Double
        ' CStr(1 / 2) is "0.5" or "0,5" by culture, so its second character is the local decimal
        ' separator, e.g. "12.5" becomes "12,5" under a comma culture and parses as 12.5.
        s = Replace(s, ".", Mid(CStr(1 / 2), 2, 1))
        If IsNumeric(s) Then
            Return CDbl(s)
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Returns the inner text of the first line after i that starts with Parameter, or an empty
    ''' result when the end of the array is passed first.
    ''' </summary>
    Public Function _GetVal(ByRef ss() As String, i As Long, Parameter As String) As String

        Dim St As String

        ' i is passed by value, so moving it here does not move the caller's position.
        i = i + 1
        St = Trim(ss(i))
        While Not St.StartsWith(Parameter)

            i = i + 1

            If i > UBound(ss) Then
                Return ""
            End If

            St = Trim(ss(i))
        End While

        If St.StartsWith(Parameter) Then
            ' "~" separates records in SandInfo, so it is rewritten to "{aprox}" to stop a value
            ' from splitting a resource record. Only up to 999 characters after ">" are kept.
            ' Escaped characters such as "&amp;" and "&lt;" are read back as "&" and "<".
            Return Replace(System.Net.WebUtility.HtmlDecode(Split(Mid(St, InStr(St, ">") + 1, 999), "</")(0)), "~", "{aprox}")
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Only clears the list and shows the source label; nothing is read or written to the sheet.
    ''' </summary>
    Public Sub Import_Universal()

        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš Bendrojo formato")

    End Sub


    ''' <summary>
    ''' Konvertuoja visą tekstą į tinkamą pavadinimą: pirmas simbolis - didžioji raidė, visi kiti paskiriui - mažosios raidės 
    ''' </summary>
    ''' <param name="Text">Pirminis tekstas</param>
    ''' <returns>Tinkamas pavadinimas - Pirma raidė didžioji, visos kitos mažosios raidės.</returns>
    Public Function ToNormalTitleCase(Text As String) As String

        ' Pipes become colons before casing, e.g. "STATYBOS|Darbai" becomes "Statybos:darbai".
        Text = Replace(Text, "|", ":")

        ToNormalTitleCase = UCase(Left(Text, 1)) & LCase(Mid(Text, 2, 9999))

    End Function

    ''' <summary>
    ''' Inserts a chapter heading at ActiveLine and its closing row below it; ActiveLine is not
    ''' changed, so the caller moves its own row counter.
    ''' </summary>
    Public Sub Add_Skyrius(ByRef WBV As SpreadsheetGear.Windows.Forms.WorkbookView, Kodas As String, Pavadinimas As String, ByRef ActiveLine As Long)

        ' Skyrius

        Dim TA As SpreadsheetGear.IWorksheet

        ' Pirma dalis

        If Pavadinimas.StartsWith("Skyrius") Then
            ' Drops the first eight characters, "Skyrius ", because SectionStart adds that prefix
            ' again, e.g. "Skyrius 3" becomes "3" and is written back as "Skyrius 3".
            Pavadinimas = Mid(Pavadinimas, 9, 9999)
        End If

        WBV.GetLock()

        TA = WBV.ActiveWorkbook.ActiveWorksheet

        ' Įterpiami 2 tusti
        TA.Cells(ActiveLine, 1).EntireRow.Insert()
        ' After two inserts, ActiveLine takes the heading text and ID, and the row below it gets
        ' the merged B:E block.
        TA.Cells(ActiveLine, 1).EntireRow.Insert()

        SectionStart(WBV, Pavadinimas, ActiveLine + 1)
        ' The "1000-01" code pairs with the "1000" ID that SectionStart writes for the heading
        ' row.
        SectionEnd(WBV, ActiveLine + 2, ActiveLine + 1, "1000-01")

        TA = Nothing

        WBV.ReleaseLock()

    End Sub

    ''' <summary>
    ''' Same two-row layout as Add_Skyrius, with IDs "2000" and "2000-01" and no prefix stripping.
    ''' </summary>
    Public Sub Add_Poskyris(ByRef WBV As SpreadsheetGear.Windows.Forms.WorkbookView, Kodas As String, Pavadinimas As String, ByRef ActiveLine As Long)

        ' Poskyris

        Dim TA As SpreadsheetGear.IWorksheet

        ' Pirma dalis

        WBV.GetLock()

        TA = WBV.ActiveWorkbook.ActiveWorksheet

        ' Įterpiami 2 tusti
        TA.Cells(ActiveLine, 1).EntireRow.Insert()
        TA.Cells(ActiveLine, 1).EntireRow.Insert()

        SubSectionStart(WBV, Pavadinimas, ActiveLine + 1, "2000")
        SubSectionEnd(WBV, ActiveLine + 2, ActiveLine + 1, "2000-01")

        TA = Nothing

        WBV.ReleaseLock()

    End Sub

    ''' <summary>
    ''' Inserts one row whose column A holds the text and whose column 11 holds ID, default "3000".
    ''' </summary>
    Public Sub Add_Pastaba(ByRef WBV As SpreadsheetGear.Windows.Forms.WorkbookView, Pavadinimas As String, ByRef ActiveLine As Long, Optional ID As String = "3000")

        Dim TA As SpreadsheetGear.IWorksheet

        WBV.GetLock()

        TA = WBV.ActiveWorkbook.ActiveWorksheet

        ' Įterpiama eilutė
        TA.Cells(ActiveLine, 1).EntireRow.Insert()

        TA.Cells(ActiveLine, 1).Value = Pavadinimas

        ' The merged and bold block is the row below the inserted one, the row that held
        ' ActiveLine before the insert.
        With TA.Range("B" & ActiveLine + 1 & ":E" & ActiveLine + 1)
            .Merge()

            .HorizontalAlignment = SpreadsheetGear.HAlign.Left
            .VerticalAlignment = SpreadsheetGear.VAlign.Bottom

            .Font.Bold = True

            .Borders.LineStyle = SpreadsheetGear.LineStyle.None
            .EntireRow.AutoFit()
            ' Adds 14 points after AutoFit so the row keeps a gap above its text.
            .EntireRow.RowHeight = .EntireRow.RowHeight + 14

        End With

        ' Column 11 is where the heading routines also store their IDs.
        TA.Cells(ActiveLine, 11).FormulaR1C1 = ID

        TA = Nothing

        WBV.ReleaseLock()

    End Sub

    ''' <summary>
    ''' Writes a section heading at Row - 1 and formats Row as a merged B:E block; it takes no lock
    ''' itself, so the caller must hold one.
    ''' </summary>
    Private Sub SectionStart(ByRef WBV As SpreadsheetGear.Windows.Forms.WorkbookView, Text As String, Row As Long, Optional ID As String = "1000")

        Dim TSK As SpreadsheetGear.IWorksheet
        Dim Adr As String

        TSK = WBV.ActiveWorksheet

        ' The heading always carries the "Skyrius " prefix, whatever text is passed.
        TSK.Cells(Row - 1, 1).Value = "Skyrius " & Text

        Adr = "B" & Row & ":" & "E" & Row

        With TSK.Range(Adr)

            .Merge()

            .HorizontalAlignment = SpreadsheetGear.HAlign.Left
            .VerticalAlignment = SpreadsheetGear.VAlign.Bottom

            .Font.Bold = True

            .Borders.LineStyle = SpreadsheetGear.LineStyle.None
            .EntireRow.AutoFit()
            ' AutoFit first sets the height to the content; the extra 14 points then give the same
            ' spacing as the other heading rows.
            .EntireRow.RowHeight = .EntireRow.RowHeight + 14

        End With

        ' ID pridėjimas vietoje požymio

        TSK.Cells(Row - 1, 11).FormulaR1C1 = ID

        TSK = Nothing

    End Sub
End Module
