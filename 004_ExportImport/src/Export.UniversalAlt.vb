' Builds an XML estimate from the SpreadsheetGear workbook shown in frmSPG. The root Kompleksas
' holds one Objektas, and that holds either one Samata per selected variant or a single Samata for
' the sheet already on screen. When an origin path is given, sibling folders named as the origin
' plus a " -=" suffix are listed in frmSelectVariants. Each token of VariantsToExport then closes
' the open workbooks and opens the first matching path before its sheet is exported. Every Samata
' is built the same way: a currency header, a top-down row scan classified by the cPozymis column
' into sections, work items and resources, then a block of surcharge totals found by marker codes
' below the scanned rows. One XmlTextWriter serves all steps, so every open must be matched by a
' close across both branches, and the view lock taken before writing is released in Finally
' together with any per-variant lock still held.
Partial Module Export
    ''' <summary>
    ''' FileName is the XML target, which the writer creates or overwrites. OriginPath locates the
    ''' variant folders: PathShort and Path are filled only when it is non-empty, and the variant
    ''' branch builds its folder searches from those two values, so it depends on OriginPath having
    ''' been supplied.
    ''' </summary>
    Public Sub Export_Universal_(ByVal FileName As String, Optional ByVal OriginPath As String = "")
        Dim Path As String = ""
        Dim PathShort As String = ""

        If OriginPath <> "" Then
            ' PathShort is the folder that contains the origin. For example, ...\Jobs\Road -=A1
            ' gives ...\Jobs, and that folder is searched for variant siblings here and again for
            ' each exported variant.
            PathShort = FileIO.FileSystem.GetParentPath(OriginPath)
            ' Path takes the last backslash-separated segment of the origin. Split runs twice,
            ' once to find the last index and once to fetch that element, so ...\Jobs\Road -=A1
            ' gives Road -=A1.
            Path = Split(OriginPath, "\")(UBound(Split(OriginPath, "\"), 1))
            ' Cuts off the variant suffix so Path holds only the base name: Road -=A1 becomes
            ' Road. A name without " -=" is kept whole, because Split then returns a single
            ' element.
            Path = Split(Path, " -=")(0)
            ' Lists sibling folders named as the base name, then " -=", then a short wildcard
            ' tail. In .NET search patterns each ? stands for zero or one character, so only
            ' suffixes of up to three characters match, such as Road -=A1 or Road -=B.
            Dim Directories = IO.Directory.EnumerateDirectories(PathShort, Path & " -=???", IO.SearchOption.TopDirectoryOnly)
            Dim DirectoryCount As Integer = Directories.Count
            ' When no variant folder exists, the dialog is skipped and VariantsToExport is used as
            ' it already stands.
            If DirectoryCount > 0 Then
                Dim Folder As String
                With frmSelectVariants
                    ' Clears the list first so that entries from an earlier export do not pile up
                    ' on the reused form.
                    .ListBoxControl1.Items.Clear()
                    For Each DirPath As String In Directories
                        Folder = Split(DirPath, "\")(UBound(Split(DirPath, "\"), 1))
                        ' Takes the text after the first " -=", so Road -=A1 gives A1. A name that
                        ' holds the marker twice yields only the text between the first and second
                        ' marker.
                        Folder = Split(Folder, " -=")(1)
                        ' Only the first character of the suffix is listed. Road -=A1 and Road
                        ' -=A2 therefore both add A, and the list can contain duplicates.
                        .ListBoxControl1.Items.Add(Left(Folder, 1))
                    Next
                    ' Runs modally, so the export waits here until the dialog closes. The variant
                    ' loop below then reads VariantsToExport, which this method itself never
                    ' assigns.
                    .ShowDialog()
                End With
            End If
        End If

        ' The writer is created before the lock is taken and outside Try. If opening the file
        ' fails, the view has not been locked yet. Once Try is entered, Finally closes the writer
        ' on success and on failure alike.
        Dim xmlWriter As New Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)

        ' Holds the workbook view lock for the whole export. It is matched by the last ReleaseLock
        ' in Finally.
        frmSPG.WorkbookView1.GetLock()
        ' Records whether a second, per-variant GetLock is still outstanding. If an exception
        ' interrupts a variant before its own ReleaseLock, Finally uses this flag to release that
        ' lock too.
        Dim VariantLocked As Boolean = False
        Try
        ' Starts as the active sheet of the workbook on screen, and the header fields below are
        ' read from it. The variant branch replaces it after opening each variant path.
        Dim sheet As SpreadsheetGear.IWorksheet = frmSPG.WorkbookView1.ActiveWorksheet

        ' True writes standalone="yes" in the declaration, and the UTF-8 encoding from the
        ' constructor is declared there too. Formatting and Indentation take effect for the
        ' elements written after them, indenting each level by two spaces.
        xmlWriter.WriteStartDocument(True)
        xmlWriter.Formatting = Xml.Formatting.Indented
        xmlWriter.Indentation = 2

        ' Root element. It stays open until the last closing call, so everything written below
        ' nests inside it.
        xmlWriter.WriteStartElement("Kompleksas")
        xmlWriter.WriteStartElement("Pavadinimas")
        xmlWriter.WriteAttributeString("language", "lt")
        ' Reads the top-left cell of the range named Kompleksas, counted from zero, as a raw
        ' value. The code written beside it is always K001 and does not come from the sheet.
        xmlWriter.WriteString(sheet.Cells("Kompleksas").Cells(0, 0).Value)
        xmlWriter.WriteEndElement()
        xmlWriter.WriteStartElement("Kodas")
        xmlWriter.WriteString("K001")
        xmlWriter.WriteEndElement()
        ' Objektas is opened here and stays open through both branches. The first of the two
        ' closing calls after the branches ends it.
        xmlWriter.WriteStartElement("Objektas")
        xmlWriter.WriteStartElement("Pavadinimas")
        xmlWriter.WriteAttributeString("language", "lt")
        ' .Text returns the cell's displayed, formatted string, whereas .Value returns the stored
        ' value. That difference applies to every field in this method.
        xmlWriter.WriteString(sheet.Cells("Objektas").Offset(0, 0).Text)
        xmlWriter.WriteEndElement()
        xmlWriter.WriteStartElement("Kodas")
        xmlWriter.WriteString("O001")
        xmlWriter.WriteEndElement()
        ' The object is always placed in complex section 3. Like the K001 and O001 codes, this
        ' value is fixed rather than read from the sheet.
        xmlWriter.WriteStartElement("KompleksinisSkyrius")
        xmlWriter.WriteString("3")
        xmlWriter.WriteEndElement()

        Dim i As Integer

        Dim variantas As String
        Dim Files As Collections.Generic.IEnumerable(Of String)

        Dim FilesCount As Integer
        Dim Pavadinimas As String

        ' Of the Dzn counters, Dzn4 in the variant branch and Dzn7 in the single branch become the
        ' Kodas of each Skyrius. Both are reset at the start of their Samata.
        Dim Dzn1, Dzn2, Dzn3 As Integer
        ' One running number shared by Skyrius, Darbas and Resursas elements within a Samata. IDs
        ' are therefore unique across all three kinds and rise in sheet order.
        Dim DarboID As Long
        ' Divisor for resource base prices. It stays 1 unless the sheet's currency is EUR and its
        ' rate differs from 1.
        Dim varDziov As Double
        Dim Dzn4, Dzn5, Dzn6, Dzn7 As Integer
        Dim RowP As Long
        Dim RangeVarPoz As String
        Dim VarStr As String
        Dim VariantPath As String = ""

        ' A non-empty VariantsToExport produces one Samata per listed variant, each read from its
        ' own workbook. Otherwise the sheet shown at the start becomes the single Samata.
        If VariantsToExport <> "" Then
            ' The upper bound is one below the last index, so the final comma-separated token is
            ' never exported. A,B, yields A and B, while A,B yields only A.
            For i = 0 To UBound(Split(VariantsToExport, ",")) - 1
                variantas = Split(VariantsToExport, ",")(i)
                ' Closes every open workbook before the variant is opened. The sheet the header
                ' was read from is therefore gone once the first variant starts.
                frmSPG.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()

                ' The pattern is the base name, " -=", the variant letter and two wildcards. For
                ' example, Road -=A?? matches Road -=A1 in the origin's parent folder.
                Files = IO.Directory.EnumerateDirectories(PathShort,
                                                         Path & " -=" & variantas & "??",
                                                         IO.SearchOption.TopDirectoryOnly)
                FilesCount = Files.Count
                ' A variant whose pattern matches nothing is skipped, and no Samata is written for
                ' it.
                If FilesCount > 0 Then
                    ' Only the first enumerated match is opened: Exit For ends the loop right
                    ' away. VariantPath keeps that path for the Kodas written below.
                    For Each VariantPath In Files
                        frmSPG.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(VariantPath)
                        frmSPG.WorkbookView1.GetLock()
                        ' The lock is taken again after opening and paired with the ReleaseLock at
                        ' the end of this variant. The flag tells Finally whether that second lock
                        ' is still held.
                        VariantLocked = True
                        sheet = frmSPG.WorkbookView1.ActiveWorksheet
                        Exit For
                    Next

                    ' From here to its closing calls, this Samata has the same layout as the
                    ' single-sheet branch. Only the Kodas differs, and a Variantas element is
                    ' added.
                    xmlWriter.WriteStartElement("Samata")
                    xmlWriter.WriteStartElement("Pavadinimas")
                    xmlWriter.WriteAttributeString("language", "lt")
                    xmlWriter.WriteString(sheet.Cells("Samata").Offset(0, 0).Text)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Kodas")
                    ' Kodas is the full variant path up to its first space. ...\Jobs\Road -=A1
                    ' gives ...\Jobs\Road, but any space in a parent folder name cuts the code
                    ' there instead.
                    xmlWriter.WriteString(Split(VariantPath, " ")(0))
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Variantas")
                    xmlWriter.WriteString(variantas)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("ModelioID")
                    xmlWriter.WriteString("0")
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("ValiutaKodas")
                    xmlWriter.WriteString(sheet.Cells("Valiuta_Kodas").Text)
                    xmlWriter.WriteEndElement()
                    ' Reset for each variant, so a rate taken from one variant workbook never
                    ' carries into the next.
                    varDziov = 1
                    xmlWriter.WriteStartElement("ValiutaKursas")
                    ' For EUR the written rate is always 1, and any other rate in Valiuta_Kursas
                    ' moves into varDziov. For other currencies the sheet rate is written
                    ' unchanged and prices are not divided.
                    If sheet.Cells("Valiuta_Kodas").Offset(0, 0).Text = "EUR" Then
                        xmlWriter.WriteString("1")
                        If sheet.Cells("Valiuta_Kursas").Value <> 1 Then
                            varDziov = sheet.Cells("Valiuta_Kursas").Value
                        End If
                    Else
                        ' Raw cell values passed to WriteString are converted to text by Visual
                        ' Basic's late-bound conversion, so decimal separators follow the current
                        ' culture.
                        xmlWriter.WriteString(sheet.Cells("Valiuta_Kursas").Value)
                    End If
                    xmlWriter.WriteEndElement()
                    ' Counters and DarboID restart for each variant, so every Samata numbers its
                    ' IDs from 000000001.
                    Dzn1 = 0
                    Dzn2 = 0
                    Dzn3 = 0
                    DarboID = 0
                    Dzn4 = 0

                    ' The scan starts on the row after the header cell cPavadinimas. The last row
                    ' the loop condition admits is two rows above the cell named Netto.
                    RowP = sheet.Cells("cPavadinimas").Row + 1
                    While RowP < sheet.Cells("Netto").Row - 1
                        ' The cPozymis marker classifies each row. Empty means a work item; 1000
                        ' to 1999 opens or closes a section. Rows marked 1 to 99 are read only
                        ' inside a work item's resource run, and any other row is passed over.
                        RangeVarPoz = sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Value
                        If RangeVarPoz = "" Then
                            ' A work item opens Darbas, which stays open while the resource rows
                            ' that follow are written inside it.
                            xmlWriter.WriteStartElement("Darbas")
                            xmlWriter.WriteStartElement("Pavadinimas")
                            xmlWriter.WriteAttributeString("language", "lt")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPavadinimas").Column).Text)
                            xmlWriter.WriteEndElement()

                            ' The work code is the cKodas text up to the first "(", trimmed. For
                            ' example, "C12-4 (b)" gives "C12-4", and text without a parenthesis
                            ' is kept whole.
                            Pavadinimas = sheet.Cells(RowP, sheet.Cells("cKodas").Column).Text
                            If InStr(Pavadinimas, "(") > 0 Then
                                Pavadinimas = Trim(Left(Pavadinimas, InStr(Pavadinimas, "(") - 1))
                            End If

                            xmlWriter.WriteStartElement("Kodas")
                            xmlWriter.WriteString(Pavadinimas)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("ID")
                            ' Each ID advances the shared DarboID before it is written, so the
                            ' first element in a Samata gets 1.
                            Dzn1 = Dzn1 + 1
                            DarboID = DarboID + 1
                            ' Left-pads with zeros to nine digits, so DarboID 42 becomes
                            ' 000000042. Right keeps only the last nine characters, so for numbers
                            ' longer than nine digits the leading digits are dropped.
                            xmlWriter.WriteString(Right("000000000000000000" & DarboID, 9))
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("Kiekis")
                            ' Quantity comes from the raw value, while the price and the four sum
                            ' columns below use displayed text. Their number formatting therefore
                            ' reaches the XML exactly as shown on the sheet.
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKiekis").Column).Value)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("MatoVienetai")
                            xmlWriter.WriteAttributeString("language", "lt")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMatoVnt").Column).Text)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("Kaina")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKaina").Column).Text)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("Suma")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cSuma").Column).Text)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("DarboSuma")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cDarbas").Column).Text)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("MedziaguSuma")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMedziagos").Column).Text)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("MechanizmuSuma")
                            xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMechanizmai").Column).Text)
                            xmlWriter.WriteEndElement()

                            ' Work-level coefficients are written only when they differ from 1:
                            ' the norm coefficient as K4, the price coefficient as K8.
                            If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K4")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                            If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K8")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If

                            ' Moves to the row after the work item and reads its marker, which
                            ' starts the resource run.
                            RowP = RowP + 1
                            RangeVarPoz = sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Value

                            ' Consumes consecutive rows whose marker has a Val above 0 and below
                            ' 100. Val reads only leading digits, so 15 and 15a both count, while
                            ' empty text gives 0 and ends the run.
                            Do While (Val(RangeVarPoz) > 0 And Val(RangeVarPoz) < 100)
                                xmlWriter.WriteStartElement("Resursas")
                                xmlWriter.WriteStartElement("Pavadinimas")
                                xmlWriter.WriteAttributeString("language", "lt")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPavadinimas").Column).Text)
                                xmlWriter.WriteEndElement()
                                xmlWriter.WriteStartElement("Kodas")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKodas").Column).Text)
                                xmlWriter.WriteEndElement()
                                xmlWriter.WriteStartElement("ID")
                                Dzn2 = Dzn2 + 1
                                DarboID = DarboID + 1
                                xmlWriter.WriteString(Right("000000000000000000" & DarboID, 9))
                                xmlWriter.WriteEndElement()
                                xmlWriter.WriteStartElement("MatoVienetai")
                                xmlWriter.WriteAttributeString("language", "lt")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMatoVnt").Column).Text)
                                xmlWriter.WriteEndElement()
                                xmlWriter.WriteStartElement("BazineNorma")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cBazineNorma").Column).Value)
                                xmlWriter.WriteEndElement()

                                ' The marker band chooses the tag for a norm coefficient other
                                ' than 1: below 20 gives K1, 20 to 69 gives K3, 70 to 89 gives K2,
                                ' and 90 to 99 writes nothing.
                                If Val(RangeVarPoz) < 20 Then
                                    If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K1")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                ElseIf Val(RangeVarPoz) < 70 Then
                                    If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K3")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                ElseIf Val(RangeVarPoz) < 90 Then
                                    If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K2")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                End If

                                xmlWriter.WriteStartElement("BazineKaina")
                                ' The base price is divided by varDziov, so a base of 50 with an
                                ' EUR rate of 2 is written as 25. Non-EUR sheets keep varDziov at
                                ' 1 and the value passes through unchanged.
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cBazineKaina").Column).Value / varDziov)
                                xmlWriter.WriteEndElement()

                                ' Price-coefficient tags follow the same bands. Below 20 gives K5,
                                ' plus the cSpecif, cSezon and cPavoj factors as K9, K10 and K11
                                ' when they are not 1. Then 20 to 69 gives K7, 70 to 89 gives K6,
                                ' and 90 to 99 writes nothing.
                                If Val(RangeVarPoz) < 20 Then
                                    If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K5")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                    If sheet.Cells(RowP, sheet.Cells("cSpecif").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K9")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cSpecif").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                    If sheet.Cells(RowP, sheet.Cells("cSezon").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K10")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cSezon").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                    If sheet.Cells(RowP, sheet.Cells("cPavoj").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K11")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPavoj").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                ElseIf Val(RangeVarPoz) < 70 Then
                                    If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K7")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                ElseIf Val(RangeVarPoz) < 90 Then
                                    If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                        xmlWriter.WriteStartElement("K6")
                                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                        xmlWriter.WriteEndElement()
                                    End If
                                End If
                                ' Tipas is the marker's displayed text, for example 15, which is
                                ' the same value that chose the K tags above.
                                xmlWriter.WriteStartElement("Tipas")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Text)
                                xmlWriter.WriteEndElement()
                                ' Closes Resursas; the enclosing Darbas is still open.
                                xmlWriter.WriteEndElement()
                                ' Advances one row and rereads the marker, which the Do While
                                ' condition tests next.
                                RowP = RowP + 1
                                RangeVarPoz = sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Value
                            Loop
                            ' Steps back one row because the outer loop adds one after every
                            ' branch. Without this, the row that ended the resource run, which may
                            ' be another work item or a section marker, would be skipped.
                            RowP = RowP - 1
                            ' Closes the Darbas element opened for this work item.
                            xmlWriter.WriteEndElement()

                        ElseIf Val(RangeVarPoz) >= 1000 And Val(RangeVarPoz) < 2000 And InStr(RangeVarPoz, "-") = 0 Then
                            ' A marker from 1000 to 1999 without a dash opens a Skyrius and leaves
                            ' it open. Every Darbas that follows nests inside it until a dashed
                            ' marker closes it.
                            Dzn4 = Dzn4 + 1
                            xmlWriter.WriteStartElement("Skyrius")
                            xmlWriter.WriteStartElement("Pavadinimas")
                            xmlWriter.WriteAttributeString("language", "lt")
                            Pavadinimas = sheet.Cells(RowP, sheet.Cells("cPavadinimas").Column).Offset(0, 0).Text
                            ' Strips a leading "SKYRIUS " in any letter case, so "Skyrius Roofing"
                            ' becomes "Roofing". Mid with length 9999 keeps the rest of the title.
                            If UCase(Pavadinimas).StartsWith("SKYRIUS ") Then
                                Pavadinimas = Mid(Pavadinimas, Len("SKYRIUS ") + 1, 9999)
                            End If
                            xmlWriter.WriteString(Pavadinimas)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("Kodas")
                            ' The section Kodas is its ordinal within this Samata (1, 2, 3 and so
                            ' on), not the marker value.
                            xmlWriter.WriteString(Dzn4)
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("ID")
                            Dzn3 = Dzn3 + 1
                            DarboID = DarboID + 1
                            xmlWriter.WriteString(Right("000000000000000000" & DarboID, 9))
                            xmlWriter.WriteEndElement()
                            ' Section model ID and all four section sums are always written as 0,
                            ' and the sheet's section totals are not read.
                            xmlWriter.WriteStartElement("ModelioID")
                            xmlWriter.WriteString("0")
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("Suma")
                            xmlWriter.WriteString("0")
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("DarboSuma")
                            xmlWriter.WriteString("0")
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("MedziaguSuma")
                            xmlWriter.WriteString("0")
                            xmlWriter.WriteEndElement()
                            xmlWriter.WriteStartElement("MechanizmuSuma")
                            xmlWriter.WriteString("0")
                            xmlWriter.WriteEndElement()
                        ElseIf Val(RangeVarPoz) >= 1000 And Val(RangeVarPoz) < 2000 And InStr(RangeVarPoz, "-") > 0 Then
                            ' A marker from 1000 to 1999 that contains a dash, such as 1000-1
                            ' (which Val reads as 1000), closes the innermost open element. Each
                            ' such marker must therefore follow an open Skyrius, and each Skyrius
                            ' needs its closing marker before Netto for the nesting to come out
                            ' right.
                            xmlWriter.WriteEndElement()
                        End If
                        ' Advances one row on every outcome, including rows that match no branch.
                        RowP = RowP + 1
                    End While

                    'Papildomi priskaiciuojami stulpeliai:
                    Dim RowPriskSumos As Long = 0

                    ' Surcharge totals: each is located by an exact marker code in the cPozymis
                    ' column, at or below the row where the scan ended, and written only when
                    ' found.
                    xmlWriter.WriteStartElement("Priskaiciavimai")
                    ' Reduces the cPozymis address to its column letters. $C$12 becomes C12 and
                    ' then C; $AB$12 becomes AB12 and then AB. Only one- and two-letter columns
                    ' come out whole.
                    VarStr = sheet.Range("cPozymis").Address
                    VarStr = Replace(VarStr, "$", "")
                    If IsNumeric(Mid(VarStr, 2, 1)) Then
                        VarStr = Left(VarStr, 1)
                    Else
                        VarStr = Left(VarStr, 2)
                    End If

                    ' Searches the cPozymis column from RowP down to row UsedRange.RowCount for a
                    ' cell whose formula text is exactly 4000-02, starting after the cell at RowP.
                    ' RastosEilutesNr turns the Find result into a row number, and the tag is
                    ' written only when that number is positive.
                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-02", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("PAPMED")
                        ' The 4000-02 total is read from the materials column, cMedziagos.
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-03", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("PAPMECH")
                        ' The 4000-03 total is read from the mechanisms column, cMechanizmai.
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMechanizmai").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-04", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("PAPDARB")
                        ' The 4000-04 and 4000-09 totals, and 4000-08 further down, are all read
                        ' from the labour column, cDarbas.
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-09", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("SODRA")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    ' 4000-22, like 4000-12 below, yields three tags from one row: one each from
                    ' the labour, materials and mechanisms columns.
                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-22", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("STATYBDARB")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("STATYBMED")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("STATYBMECH")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMechanizmai").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-08", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("PRIDET")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-12", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("PELNASDARB")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("PELNASMED")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("PELNASMECH")
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMechanizmai").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-16", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                    If RowPriskSumos > 0 Then
                        xmlWriter.WriteStartElement("PVM")
                        ' The 4000-16 total is read only from the materials column.
                        xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    xmlWriter.WriteEndElement() 'Priskaiciavimai
                    xmlWriter.WriteEndElement() 'Samata
                    ' Releases the per-variant lock and clears the flag, so Finally does not
                    ' release that lock a second time.
                    frmSPG.WorkbookView1.ReleaseLock()
                    VariantLocked = False
                End If
            Next i
        Else
            ' Single-sheet branch: the same Samata layout, built from the sheet that was active
            ' when the export began. The Kodas is fixed at S001, and there is no Variantas
            ' element.
            xmlWriter.WriteStartElement("Samata")
            xmlWriter.WriteStartElement("Pavadinimas")
            xmlWriter.WriteAttributeString("language", "lt")
            xmlWriter.WriteString(sheet.Cells("Samata").Offset(0, 0).Text)
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("Kodas")
            xmlWriter.WriteString("S001")
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("ModelioID")
            xmlWriter.WriteString("0")
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("ValiutaKodas")
            xmlWriter.WriteString(sheet.Cells("Valiuta_Kodas").Text)
            xmlWriter.WriteEndElement()
            ' The divisor is reset here as well, so the EUR rule above applies in this branch too.
            varDziov = 1
            xmlWriter.WriteStartElement("ValiutaKursas")
            If sheet.Cells("Valiuta_Kodas").Offset(0, 0).Text = "EUR" Then
                xmlWriter.WriteString("1")
                If sheet.Cells("Valiuta_Kursas").Value <> 1 Then
                    varDziov = sheet.Cells("Valiuta_Kursas").Value
                End If
            Else
                xmlWriter.WriteString(sheet.Cells("Valiuta_Kursas").Value)
            End If
            xmlWriter.WriteEndElement()
            ' Here Dzn7 numbers the sections, and DarboID again starts from zero, so IDs begin at
            ' 000000001.
            Dzn7 = 0
            Dzn4 = 0
            Dzn5 = 0
            DarboID = 0
            Dzn6 = 0

            ' Same row scan and marker classification as in the variant branch, run over the
            ' originally active sheet.
            RowP = sheet.Cells("cPavadinimas").Row + 1
            While RowP < sheet.Cells("Netto").Row - 1
                RangeVarPoz = sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Value
                If RangeVarPoz = "" Then
                    xmlWriter.WriteStartElement("Darbas")
                    xmlWriter.WriteStartElement("Pavadinimas")
                    xmlWriter.WriteAttributeString("language", "lt")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPavadinimas").Column).Text)
                    xmlWriter.WriteEndElement()

                    ' Same code trimming: the text before the first "(" with surrounding spaces
                    ' removed.
                    Pavadinimas = sheet.Cells(RowP, sheet.Cells("cKodas").Column).Text
                    If InStr(Pavadinimas, "(") > 0 Then
                        Pavadinimas = Trim(Left(Pavadinimas, InStr(Pavadinimas, "(") - 1))
                    End If

                    xmlWriter.WriteStartElement("Kodas")
                    xmlWriter.WriteString(Pavadinimas)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("ID")
                    Dzn5 = Dzn5 + 1
                    DarboID = DarboID + 1
                    xmlWriter.WriteString(Right("000000000000000000" & DarboID, 9))
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Kiekis")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKiekis").Column).Value)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("MatoVienetai")
                    xmlWriter.WriteAttributeString("language", "lt")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMatoVnt").Column).Text)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Kaina")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKaina").Column).Text)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Suma")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cSuma").Column).Text)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("DarboSuma")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cDarbas").Column).Text)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("MedziaguSuma")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMedziagos").Column).Text)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("MechanizmuSuma")
                    xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMechanizmai").Column).Text)
                    xmlWriter.WriteEndElement()

                    If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                        xmlWriter.WriteStartElement("K4")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If
                    If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                        xmlWriter.WriteStartElement("K8")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                        xmlWriter.WriteEndElement()
                    End If

                    RowP = RowP + 1
                    RangeVarPoz = sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Value

                    ' Resource rows are consumed exactly as in the variant branch, ending at the
                    ' first marker whose Val is not between 1 and 99.
                    Do While (Val(RangeVarPoz) > 0 And Val(RangeVarPoz) < 100)
                        xmlWriter.WriteStartElement("Resursas")
                        xmlWriter.WriteStartElement("Pavadinimas")
                        xmlWriter.WriteAttributeString("language", "lt")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPavadinimas").Column).Text)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("Kodas")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKodas").Column).Text)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("ID")
                        Dzn6 = Dzn6 + 1
                        DarboID = DarboID + 1
                        xmlWriter.WriteString(Right("000000000000000000" & DarboID, 9))
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("MatoVienetai")
                        xmlWriter.WriteAttributeString("language", "lt")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cMatoVnt").Column).Text)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteStartElement("BazineNorma")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cBazineNorma").Column).Value)
                        xmlWriter.WriteEndElement()

                        If Val(RangeVarPoz) < 20 Then
                            If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K1")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                        ElseIf Val(RangeVarPoz) < 70 Then
                            If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K3")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                        ElseIf Val(RangeVarPoz) < 90 Then
                            If sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K2")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefNormai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                        End If

                        xmlWriter.WriteStartElement("BazineKaina")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cBazineKaina").Column).Value / varDziov)
                        xmlWriter.WriteEndElement()

                        If Val(RangeVarPoz) < 20 Then
                            If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K5")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                            If sheet.Cells(RowP, sheet.Cells("cSpecif").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K9")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cSpecif").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                            If sheet.Cells(RowP, sheet.Cells("cSezon").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K10")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cSezon").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                            If sheet.Cells(RowP, sheet.Cells("cPavoj").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K11")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPavoj").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                        ElseIf Val(RangeVarPoz) < 70 Then
                            If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K7")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                        ElseIf Val(RangeVarPoz) < 90 Then
                            If sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value <> 1 Then
                                xmlWriter.WriteStartElement("K6")
                                xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cKoefKainai").Column).Value)
                                xmlWriter.WriteEndElement()
                            End If
                        End If
                        xmlWriter.WriteStartElement("Tipas")
                        xmlWriter.WriteString(sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Text)
                        xmlWriter.WriteEndElement()
                        xmlWriter.WriteEndElement()
                        RowP = RowP + 1
                        RangeVarPoz = sheet.Cells(RowP, sheet.Cells("cPozymis").Column).Value
                    Loop
                    ' Steps back so that the outer increment lands on the row that ended the
                    ' resource run.
                    RowP = RowP - 1
                    xmlWriter.WriteEndElement()

                ElseIf Val(RangeVarPoz) >= 1000 And Val(RangeVarPoz) < 2000 And InStr(RangeVarPoz, "-") = 0 Then
                    ' Dzn7 becomes this section's Kodas. Dzn4, which plays that role in the
                    ' variant branch, counts section IDs here.
                    Dzn7 = Dzn7 + 1
                    xmlWriter.WriteStartElement("Skyrius")
                    xmlWriter.WriteStartElement("Pavadinimas")
                    xmlWriter.WriteAttributeString("language", "lt")
                    Pavadinimas = sheet.Cells(RowP, sheet.Cells("cPavadinimas").Column).Offset(0, 0).Text
                    If UCase(Pavadinimas).StartsWith("SKYRIUS ") Then
                        Pavadinimas = Mid(Pavadinimas, Len("SKYRIUS ") + 1, 9999)
                    End If
                    xmlWriter.WriteString(Pavadinimas)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Kodas")
                    xmlWriter.WriteString(Dzn7)
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("ID")
                    Dzn4 = Dzn4 + 1
                    DarboID = DarboID + 1
                    xmlWriter.WriteString(Right("000000000000000000" & DarboID, 9))
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("ModelioID")
                    xmlWriter.WriteString("0")
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("Suma")
                    xmlWriter.WriteString("0")
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("DarboSuma")
                    xmlWriter.WriteString("0")
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("MedziaguSuma")
                    xmlWriter.WriteString("0")
                    xmlWriter.WriteEndElement()
                    xmlWriter.WriteStartElement("MechanizmuSuma")
                    xmlWriter.WriteString("0")
                    xmlWriter.WriteEndElement()
                ElseIf Val(RangeVarPoz) >= 1000 And Val(RangeVarPoz) < 2000 And InStr(RangeVarPoz, "-") > 0 Then
                    ' A dashed marker closes the innermost open element, which should be the open
                    ' Skyrius.
                    xmlWriter.WriteEndElement()
                End If
                RowP = RowP + 1
            End While

            'Papildomi priskaiciuojami stulpeliai:
            Dim RowPriskSumos As Long = 0

            ' The surcharge search starts at RowP, the row where the scan ended, and uses the same
            ' marker codes and columns as the variant branch.
            xmlWriter.WriteStartElement("Priskaiciavimai")
            VarStr = sheet.Range("cPozymis").Address
            VarStr = Replace(VarStr, "$", "")
            If IsNumeric(Mid(VarStr, 2, 1)) Then
                VarStr = Left(VarStr, 1)
            Else
                VarStr = Left(VarStr, 2)
            End If

            ' The searched range spans from RowP down to row UsedRange.RowCount, so a marker
            ' placed below that row is not found.
            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-02", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("PAPMED")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-03", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("PAPMECH")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMechanizmai").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-04", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("PAPDARB")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-09", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("SODRA")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-22", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("STATYBDARB")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("STATYBMED")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("STATYBMECH")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMechanizmai").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-08", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("PRIDET")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-12", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("PELNASDARB")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cDarbas").Column).Value)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("PELNASMED")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("PELNASMECH")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMechanizmai").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            RowPriskSumos = RastosEilutesNr(sheet.Range(VarStr & RowP & ":" & VarStr & sheet.UsedRange.RowCount).Find("4000-16", sheet.Range(VarStr & RowP), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
            If RowPriskSumos > 0 Then
                xmlWriter.WriteStartElement("PVM")
                xmlWriter.WriteString(sheet.Cells(RowPriskSumos, sheet.Cells("cMedziagos").Column).Value)
                xmlWriter.WriteEndElement()
            End If

            xmlWriter.WriteEndElement() 'Priskaiciavimai
            xmlWriter.WriteEndElement() 'Samata
        End If

        ' Closes Objektas, which was opened before the branches.
        xmlWriter.WriteEndElement()
        xmlWriter.WriteEndElement() 'Kompleksas
        ' WriteEndDocument also closes any element still open and completes the document.
        xmlWriter.WriteEndDocument()
        ' Drops the sheet reference once writing is done.
        sheet = Nothing
        Finally
        ' Runs on success and failure alike, so the output file is always closed.
        xmlWriter.Close()
        ' Releases the second lock only when an exception left one outstanding inside a variant.
        If VariantLocked Then frmSPG.WorkbookView1.ReleaseLock()
        ' Matches the GetLock taken just before Try.
        frmSPG.WorkbookView1.ReleaseLock()
        End Try
    End Sub
End Module
