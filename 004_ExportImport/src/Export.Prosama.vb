' Writes the estimate on the active worksheet of frmSPG.WorkbookView1 out as a nested XML
' document, building every element by hand as indented text lines. Export_Prosama holds the
' workbook lock while it walks the item rows from just below the cPavadinimas header. Each row's
' cPozymis value decides whether the row starts a chapter, starts a job, adds a resource to the
' current job or ends the walk. Charge rates are then looked up by code through RastosEilutesNr,
' with a fixed fallback amount when no row carries the code, and the opening and closing tags of
' the seven nested Total elements must stay balanced by hand.
Partial Module Export

    ''' <summary>
    ''' Writes the whole file in one pass to FileName, reading named cells and named header columns
    ''' of the active sheet as it goes. Each tag is written before its children and closed after
    ''' them, so the order of the WriteLine calls is the structure of the document. GenerateID and
    ''' GenerateEilNr are called once for each element that carries id and num attributes, in the
    ''' order the elements are written.
    ''' </summary>
    Public Sub Export_Prosama(ByVal FileName As String)

        Dim mFailasProsama As IO.StreamWriter
        Dim Val_Kursas As Double

        ' Passing False overwrites any existing file at FileName instead of appending to it.
        mFailasProsama = My.Computer.FileSystem.OpenTextFileWriter(FileName, False)
        mFailasProsama.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no"" ?>")
        mFailasProsama.WriteLine("<prosama:Complex xmlns:prosama=""Dycode::Prosama"" Version=""4.1"" id=""" & GenerateID() & """ language=""lt"" num=""0"">")


        With frmSPG.WorkbookView1
            ' The workbook view is locked before any cell is read and released once the Object
            ' element is closed; the currency lines written after the release do not touch the
            ' sheet.
            .GetLock()

            With .ActiveWorksheet()
                ' The exchange rate is read once and divides every resource BasePrice into the
                ' estimate's currency. For example, a base price of 20 with a rate of 2 is written
                ' as 10. No other price or rate in the file is converted.
                Val_Kursas = .Cells("Valiuta_Kursas").value

                ' Text from the Kompleksas cell goes through SecurityElement.Escape so that
                ' characters such as & and < in a name cannot break the markup; every other
                ' free-text cell below is escaped the same way, while numeric values are written
                ' as they are.
                mFailasProsama.WriteLine("  <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells("Kompleksas").text) & "</Name>")
                ' Code, Collapsed and both dates at this root level are fixed literals, whereas
                ' the Object and Estimate levels below carry a price-list date taken from the
                ' KainuLygis text and a document date taken from the clock.
                mFailasProsama.WriteLine("  <Code>K001</Code>")
                mFailasProsama.WriteLine("  <Collapsed>false</Collapsed>")
                mFailasProsama.WriteLine("  <PriceListDate>2015-10-01</PriceListDate>")
                mFailasProsama.WriteLine("  <DocDate>2016-03-25</DocDate>")

                ' From here each nested level writes its own Name, Code and dates; only the
                ' Lithuanian names come from the sheet, the English names, codes, author and
                ' company being literals.
                mFailasProsama.WriteLine("  <Object id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("    <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells("Objektas").text) & "</Name>")
                mFailasProsama.WriteLine("    <Name language=""en"">Object</Name>")
                mFailasProsama.WriteLine("    <Code>O001</Code>")
                mFailasProsama.WriteLine("    <Collapsed>false</Collapsed>")
                mFailasProsama.WriteLine("    <Author>SES3 user</Author>")
                mFailasProsama.WriteLine("    <Company>SES</Company>")
                Dim sPLdate As String
                ' The displayed text of the cell is used, since the checks below search it for
                ' words rather than read a number.
                sPLdate = .cells("KainuLygis").text
                ' galiojančio KL nustatymas
                Dim vDate As String
               ' vDate starts empty and is always set by one of the two branches below before it
               ' is written into both the Object and the Estimate.
               vDate =""
                ' InStr gives the 1-based position of "Sudaryta " or 0, so an occurrence anywhere
                ' in the text selects this branch.
                IF InStr(sPLdate,"Sudaryta ")>0 then    
                   ' Mid takes the four characters starting at position 10, which are the ones
                   ' right after the nine-character "Sudaryta " when the text begins with it; a
                   ' text opening with "Sudaryta " and a four-digit year therefore yields that
                   ' year.
                   vDate =mid(sPLdate,10,4)    
                   ' A text that also contains "kovo" gets the "-03-01" suffix, and every other
                   ' text with "Sudaryta " gets "-10-01".
                   IF InStr(sPLdate,"kovo")>0 then
                     vDate &="-03-01"
                     ELSE
                     vDate &="-10-01"
                ENd if
                    else     
                        ' When "Sudaryta " does not occur at all, a fixed literal is used as the
                        ' price-list date.
                        vDate ="2016-10-01"
                ENd if                    
                mFailasProsama.WriteLine("    <PriceListDate>"& vDate &"</PriceListDate>")  
                ' The document date is built from the clock as year, month and day written as
                ' plain integers joined by hyphens; the Estimate below repeats the same
                ' expression.
                mFailasProsama.WriteLine("    <DocDate>" & Year(Now) & "-" & Month(Now) & "-" & Now.Day & "</DocDate>")

                ' The Estimate holds all the totals and charges and is closed only after the last
                ' charge, right before the Object.
                mFailasProsama.WriteLine("    <Estimate id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("      <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells("Samata").text) & "</Name>")
                mFailasProsama.WriteLine("      <Name language=""en"">Estimate</Name>")
                mFailasProsama.WriteLine("      <Code>S001</Code>")
                mFailasProsama.WriteLine("      <Collapsed>false</Collapsed>")
                mFailasProsama.WriteLine("      <Author>SES3 user</Author>")
                mFailasProsama.WriteLine("      <Company>SES3</Company>")
                mFailasProsama.WriteLine("      <PriceListDate>"&vDate &"</PriceListDate>")              
                mFailasProsama.WriteLine("      <DocDate>" & Year(Now) & "-" & Month(Now) & "-" & Now.Day & "</DocDate>")
                mFailasProsama.WriteLine("      <Logo>x=5,8</Logo>")
                ' Seven Total elements are opened one inside another here and closed further down,
                ' innermost first; the Charge elements written right after each closing tag
                ' therefore sit inside the next outer Total.
                mFailasProsama.WriteLine("      <Total Default=""false"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("        <Name language=""lt"">Iš viso</Name>")
                mFailasProsama.WriteLine("        <Name language=""en"">Total</Name>")

                mFailasProsama.WriteLine("        <Total Default=""false"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("          <Name language=""lt"">Iš viso (su netiesioginėmis išlaidomis)</Name>")
                mFailasProsama.WriteLine("          <Name language=""en"">Total (including indirect costs)</Name>")

                mFailasProsama.WriteLine("          <Total Default=""false"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("            <Name language=""lt"">Iš viso</Name>")
                mFailasProsama.WriteLine("            <Name language=""en"">Total</Name>")

                mFailasProsama.WriteLine("            <Total Default=""false"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("              <Name language=""lt"">Iš viso (tiesioginės išlaidos)</Name>")
                mFailasProsama.WriteLine("              <Name language=""en"">Total (direct costs)</Name>")

                mFailasProsama.WriteLine("              <Total Default=""false"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                <Name language=""lt"">Iš viso</Name>")
                mFailasProsama.WriteLine("                <Name language=""en"">Total</Name>")

                mFailasProsama.WriteLine("                <Total Default=""false"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                  <Name language=""lt"">Iš viso</Name>")
                mFailasProsama.WriteLine("                  <Name language=""en"">Total</Name>")

                ' Only this innermost Total has Default set to true, and every Chapter and Job
                ' written by the walk below goes into it.
                mFailasProsama.WriteLine("                  <Total Default=""true"" id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                    <Name language=""lt"">Iš viso</Name>")
                mFailasProsama.WriteLine("                    <Name language=""en"">Total</Name>")

                ' eilut_nr is the row being read and poz the displayed cPozymis text of that row;
                ' every move to another row refreshes both together.
                Dim eilut_nr As Int64, poz As String
                ' The walk starts on the row right below the cPavadinimas header cell, and every
                ' later cell is addressed by this row number plus the column of a named header
                ' cell.
                eilut_nr = .Cells("cPavadinimas").row + 1

                poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text
                ' Val reads the leading number of a text and stops at the first character that
                ' cannot belong to it, so "4000-02" gives 4000 and a blank cell gives 0. The walk
                ' goes on until the row read at this test has a cPozymis of 4000 or more, so such
                ' a row must lie below the items.
                Do While Val(poz) < 4000
                    ' Values from 1000 to 1999 open a chapter and a blank value is a job outside
                    ' any chapter; any other value under 4000 matches neither branch, and its row
                    ' is passed over by the shared step at the end of the loop.
                    If Val(poz) >= 1000 And Val(poz) < 2000 Then
                        mFailasProsama.WriteLine("                    <Chapter id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                        mFailasProsama.WriteLine("                    <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cPavadinimas").Column).offset(0, 0).Text) & "</Name>")
                        mFailasProsama.WriteLine("                    <Quantity>1</Quantity>")
                        ' The chapter's own header row is finished, so the loop below starts
                        ' reading the rows under it.
                        eilut_nr += 1
                        poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text
                        ' The chapter takes every following row whose cPozymis reads below 1000,
                        ' blank ones included, and its loop stops at the first row reading 1000 or
                        ' more.
                        Do While Val(poz) < 1000
                            ' Only a blank cPozymis starts a job; rows reading 1 to 999 that the
                            ' resource loop has not consumed are skipped by the step at the end of
                            ' this loop.
                            If Trim(poz) = "" Then
                                mFailasProsama.WriteLine("                    <Job id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                                mFailasProsama.WriteLine("                      <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cPavadinimas").Column).Text) & "</Name>")
                                ' Split on " (" keeps only the text before the first " (", so "ABC
                                ' (x)" is written as "ABC", while a code without " (" is written
                                ' whole.
                                mFailasProsama.WriteLine("                      <Code>" & System.Security.SecurityElement.Escape(Split(.Cells(eilut_nr, .Cells("cKodas").Column).Text, " (")(0)) & "</Code>")
                                ' Price is written from the raw value of the cKaina cell, while
                                ' Quantity uses the displayed text of cKiekis, exactly as it is
                                ' formatted on the sheet.
                                mFailasProsama.WriteLine("                      <Price>" & .Cells(eilut_nr, .Cells("cKaina").Column).value & "</Price>")
                                mFailasProsama.WriteLine("                      <Quantity>" & .Cells(eilut_nr, .Cells("cKiekis").Column).text & "</Quantity>")
                                mFailasProsama.WriteLine("                      <Unit language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cMatoVnt").Column).text()) & "</Unit>")

                                eilut_nr = eilut_nr + 1
                                poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text
                                ' Resource rows follow their job directly and carry a cPozymis
                                ' from 1 to 99; a blank cell reads 0 and ends the list, so a blank
                                ' row right after the resources is treated as the next job. For
                                ' example, rows reading "", "1", "20", "" give one job with two
                                ' resources and then a second job.
                                Do While Val(poz) > 0 And Val(poz) < 100
                                    mFailasProsama.WriteLine("                        <Resource id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                                    mFailasProsama.WriteLine("                          <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cPavadinimas").Column).text) & "</Name>")
                                    ' Types below 20 have their code cut to its last five
                                    ' characters by Right, which returns the whole text when it is
                                    ' shorter; types from 20 to 99 keep the full code.
                                    If Val(poz) < 20 Then
                                        mFailasProsama.WriteLine("                          <Code>" & System.Security.SecurityElement.Escape(Right(.Cells(eilut_nr, .Cells("cKodas").Column).Text, 5)) & "</Code>")
                                    Else
                                        mFailasProsama.WriteLine("                          <Code>" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cKodas").Column).Text) & "</Code>")
                                    End If
                                    ' Only types below 20 get the two Factors elements, K8 from
                                    ' cSpecif and K9 from cSezon; every other type is written with
                                    ' no Factors at all.
                                    If Val(poz) < 20 Then
                                        mFailasProsama.WriteLine("                          <Factors>")
                                        mFailasProsama.WriteLine("                            <Factor>K8</Factor>")
                                        mFailasProsama.WriteLine("                            <Coefficient>" & .Cells(eilut_nr, .Cells("cSpecif").Column).value & "</Coefficient>")
                                        mFailasProsama.WriteLine("                          </Factors>")
                                        mFailasProsama.WriteLine("                          <Factors>")
                                        mFailasProsama.WriteLine("                            <Factor>K9</Factor>")
                                        mFailasProsama.WriteLine("                            <Coefficient>" & .Cells(eilut_nr, .Cells("cSezon").Column).value & "</Coefficient>")
                                        mFailasProsama.WriteLine("                          </Factors>")
                                    End If
                                    ' BaseNorm, NormFactor and PriceFactor come straight from the
                                    ' raw cell values.
                                    mFailasProsama.WriteLine("                          <BaseNorm>" & .Cells(eilut_nr, .Cells("cBazineNorma").Column).value & "</BaseNorm>")
                                    mFailasProsama.WriteLine("                          <NormFactor>" & .Cells(eilut_nr, .Cells("cKoefNormai").Column).value & "</NormFactor>")
                                    ' Only the base price is divided by the rate. Price, norms
                                    ' and factors are written as the sheet holds them.
                                    mFailasProsama.WriteLine("                          <BasePrice>" & .Cells(eilut_nr, .Cells("cBazineKaina").Column).value / Val_Kursas & "</BasePrice>")
                                    mFailasProsama.WriteLine("                          <PriceFactor>" & .Cells(eilut_nr, .Cells("cKoefKainai").Column).value & "</PriceFactor>")
                                    ' ResourceType repeats the displayed cPozymis text, the same
                                    ' value that admitted the row to this loop.
                                    mFailasProsama.WriteLine("                          <ResourceType>" & .Cells(eilut_nr, .Cells("cPozymis").Column).text & "</ResourceType>")
                                    mFailasProsama.WriteLine("                          <Unit language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cMatoVnt").Column).Text) & "</Unit>")
                                    mFailasProsama.WriteLine("                        </Resource>")

                                    ' Move down one row and read its type; the loop goes on only
                                    ' while that type stays between 1 and 99.
                                    eilut_nr = eilut_nr + 1
                                    poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text
                                Loop

                                ' Every job gets a Description holding a single space.
                                mFailasProsama.WriteLine("                      <Description language=""lt""> </Description>")
                                mFailasProsama.WriteLine("                    </Job>")
                                ' The resource loop has already stopped on the first row that is
                                ' not a resource; stepping back one here cancels the step just
                                ' below, so that row is examined next by the chapter loop instead
                                ' of being skipped.
                                eilut_nr = eilut_nr - 1
                            End If
                            ' Shared step for every row of the chapter, taken whether or not the
                            ' row started a job.
                            eilut_nr = eilut_nr + 1
                            poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text
                        Loop

                        ' The chapter closes as soon as a row reading 1000 or more ends its loop.
                        mFailasProsama.WriteLine("                    </Chapter>")
                    ElseIf Trim(poz) = "" Then
                        ' Same job and resource output as inside a chapter, written for a job that
                        ' sits directly in the innermost Total; any change to the element layout
                        ' has to be made in both copies.
                        mFailasProsama.WriteLine("                    <Job id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                        mFailasProsama.WriteLine("                      <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cPavadinimas").Column).Text) & "</Name>")
                        mFailasProsama.WriteLine("                      <Code>" & System.Security.SecurityElement.Escape(Split(.Cells(eilut_nr, .Cells("cKodas").Column).Text, " (")(0)) & "</Code>")
                        mFailasProsama.WriteLine("                      <Price>" & .Cells(eilut_nr, .Cells("cKaina").Column).value & "</Price>")
                        mFailasProsama.WriteLine("                      <Quantity>" & .Cells(eilut_nr, .Cells("cKiekis").Column).text & "</Quantity>")
                        mFailasProsama.WriteLine("                      <Unit language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cMatoVnt").Column).text()) & "</Unit>")

                        eilut_nr = eilut_nr + 1
                        poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text
                        ' The same 1 to 99 resource range as in the chapter branch decides which
                        ' rows belong to this job.
                        Do While Val(poz) > 0 And Val(poz) < 100

                            mFailasProsama.WriteLine("                        <Resource id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                            mFailasProsama.WriteLine("                          <Name language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cPavadinimas").Column).text) & "</Name>")
                            If Val(poz) < 20 Then
                                mFailasProsama.WriteLine("                          <Code>" & System.Security.SecurityElement.Escape(Right(.Cells(eilut_nr, .Cells("cKodas").Column).Text, 5)) & "</Code>")
                            Else
                                mFailasProsama.WriteLine("                          <Code>" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cKodas").Column).Text) & "</Code>")
                            End If
                            If Val(poz) < 20 Then
                                mFailasProsama.WriteLine("                          <Factors>")
                                mFailasProsama.WriteLine("                            <Factor>K8</Factor>")
                                mFailasProsama.WriteLine("                            <Coefficient>" & .Cells(eilut_nr, .Cells("cSpecif").Column).value & "</Coefficient>")
                                mFailasProsama.WriteLine("                          </Factors>")
                                mFailasProsama.WriteLine("                          <Factors>")
                                mFailasProsama.WriteLine("                            <Factor>K9</Factor>")
                                mFailasProsama.WriteLine("                            <Coefficient>" & .Cells(eilut_nr, .Cells("cSezon").Column).value & "</Coefficient>")
                                mFailasProsama.WriteLine("                          </Factors>")
                            End If
                            mFailasProsama.WriteLine("                          <BaseNorm>" & .Cells(eilut_nr, .Cells("cBazineNorma").Column).value & "</BaseNorm>")
                            mFailasProsama.WriteLine("                          <NormFactor>" & .Cells(eilut_nr, .Cells("cKoefNormai").Column).value & "</NormFactor>")
                            mFailasProsama.WriteLine("                          <BasePrice>" & .Cells(eilut_nr, .Cells("cBazineKaina").Column).value / Val_Kursas & "</BasePrice>")
                            mFailasProsama.WriteLine("                          <PriceFactor>" & .Cells(eilut_nr, .Cells("cKoefKainai").Column).value & "</PriceFactor>")
                            mFailasProsama.WriteLine("                          <ResourceType>" & .Cells(eilut_nr, .Cells("cPozymis").Column).text & "</ResourceType>")
                            mFailasProsama.WriteLine("                          <Unit language=""lt"">" & System.Security.SecurityElement.Escape(.Cells(eilut_nr, .Cells("cMatoVnt").Column).Text) & "</Unit>")
                            mFailasProsama.WriteLine("                        </Resource>")

                            eilut_nr = eilut_nr + 1
                            poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text

                        Loop

                        mFailasProsama.WriteLine("                      <Description language=""lt""> </Description>")
                        mFailasProsama.WriteLine("                    </Job>")
                        ' As in the chapter branch, this step back keeps the row that ended the
                        ' resource list from being skipped by the shared step below.
                        eilut_nr = eilut_nr - 1
                    End If
                    ' Shared step of the outer walk, taken after a chapter, a job or a row that
                    ' matched neither branch.
                    eilut_nr = eilut_nr + 1
                    poz = .Cells(eilut_nr, .Cells("cPozymis").Column).text

                Loop

                ' Closing the innermost Total; the three charges that follow sit beside it. Each
                ' charge pairs ResType values with an Amount read from the row carrying its code,
                ' or with a fixed fallback when the code is absent.
                mFailasProsama.WriteLine("                  </Total>")
                mFailasProsama.WriteLine("                  <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                    <Name language=""lt"">Papildomų medžiagų vertė</Name>")
                mFailasProsama.WriteLine("                    <Name language=""en"">Supplementary materials</Name>")
                mFailasProsama.WriteLine("                    <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("                    <Rates>")
                mFailasProsama.WriteLine("                      <ResType>20</ResType>")
                ' RastosEilutesNr turns the search result into a row number and gives 0 when Find
                ' returns Nothing, so the test below falls back to the fixed amount. LookAt.Whole
                ' means the whole cell has to equal "4000-02"; a cell that merely contains it does
                ' not match.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-02", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False)) 'stulpelis cPozymis pašiame fūndo viršūje ieskome kodo kluciu nekreipdes i didziasias mazasias raides
                ' When the code row is found, this charge's amount is read from the cMedziagos
                ' column of that row.
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cMedziagos").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.03</Amount>")
                End If
                mFailasProsama.WriteLine("                    </Rates>")
                mFailasProsama.WriteLine("                    <IsVAT>false</IsVAT>")
                mFailasProsama.WriteLine("                    <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("                    <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("                  </Charge>")

                mFailasProsama.WriteLine("                  <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                    <Name language=""lt"">Papildomų mechanizmų vertė</Name>")
                mFailasProsama.WriteLine("                    <Name language=""en"">The value of additional machinery</Name>")
                mFailasProsama.WriteLine("                    <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("                    <Rates>")
                mFailasProsama.WriteLine("                      <ResType>70</ResType>")
                ' The "4000-03" row supplies this charge's amount from its cMechanizmai column.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-03", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))

                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cMechanizmai").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.03</Amount>")
                End If
                mFailasProsama.WriteLine("                    </Rates>")
                mFailasProsama.WriteLine("                    <IsVAT>false</IsVAT>")
                mFailasProsama.WriteLine("                    <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("                    <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("                  </Charge>")

                mFailasProsama.WriteLine("                  <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                    <Name language=""lt"">Kiti darbo užmokesčio priskaitymai</Name>")
                mFailasProsama.WriteLine("                    <Name language=""en"">Other wage</Name>")
                mFailasProsama.WriteLine("                    <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("                    <Rates>")
                mFailasProsama.WriteLine("                      <ResType>1</ResType>")

                ' "4000-04" gives its amount from the cDarbas column, which is also the column
                ' read for the "4000-09", "4000-22", "4000-08" and "4000-12" rows below.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-04", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cDarbas").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.08</Amount>")
                End If
                mFailasProsama.WriteLine("                    </Rates>")
                mFailasProsama.WriteLine("                    <IsVAT>false</IsVAT>")
                mFailasProsama.WriteLine("                    <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("                    <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("                  </Charge>")
                ' Closing the next Total out; the social insurance charge follows at this level.
                mFailasProsama.WriteLine("                </Total>")
                mFailasProsama.WriteLine("                <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                  <Name language=""lt"">Soc. Draudimas</Name>")
                mFailasProsama.WriteLine("                  <Name language=""en"">Social Insurance</Name>")
                mFailasProsama.WriteLine("                  <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("                  <Rates>")
                mFailasProsama.WriteLine("                    <ResType>1</ResType>")

                ' The "4000-09" row is looked up for this charge, with a fixed amount written when
                ' it is absent.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-09", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cDarbas").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.31</Amount>")
                End If
                mFailasProsama.WriteLine("                  </Rates>")
                mFailasProsama.WriteLine("                  <IsVAT>false</IsVAT>")
                mFailasProsama.WriteLine("                  <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("                  <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("                </Charge>")
                ' Closing the next Total out; the site costs charge follows at this level.
                mFailasProsama.WriteLine("              </Total>")
                mFailasProsama.WriteLine("              <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("                <Name language=""lt"">Statybvietės išlaidos</Name>")
                mFailasProsama.WriteLine("                <Name language=""en"">Site costs</Name>")
                mFailasProsama.WriteLine("                <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("                <Rates>")
                mFailasProsama.WriteLine("                  <ResType>1</ResType>")
                ' This single lookup of "4000-22" serves all three rates of the charge that read
                ' the sheet: cDarbas here, then cMedziagos and cMechanizmai below, so eilut_nr
                ' must not change between them.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-22", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cDarbas").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.09</Amount>")
                End If
                mFailasProsama.WriteLine("                </Rates>")
                ' The ResType 90 rate of this charge is always written as zero and does not depend
                ' on the sheet.
                mFailasProsama.WriteLine("                <Rates>")
                mFailasProsama.WriteLine("                  <ResType>90</ResType>")
                mFailasProsama.WriteLine("                  <Amount>0</Amount>")
                mFailasProsama.WriteLine("                </Rates>")
                mFailasProsama.WriteLine("                <Rates>")
                mFailasProsama.WriteLine("                  <ResType>20</ResType>")
                ' Reuses the row found for "4000-22" above; when the code was absent, each of the
                ' three rates gets the same fixed fallback.
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cMedziagos").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.09</Amount>")
                End If
                mFailasProsama.WriteLine("                </Rates>")
                mFailasProsama.WriteLine("                <Rates>")
                mFailasProsama.WriteLine("                  <ResType>70</ResType>")
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cMechanizmai").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.09</Amount>")
                End If
                mFailasProsama.WriteLine("                </Rates>")
                mFailasProsama.WriteLine("                <IsVAT>false</IsVAT>")
                mFailasProsama.WriteLine("                <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("                <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("              </Charge>")
                ' Closing the next Total out; the overheads charge follows at this level.
                mFailasProsama.WriteLine("            </Total>")
                mFailasProsama.WriteLine("            <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("              <Name language=""lt"">Pridėtinės išlaidos</Name>")
                mFailasProsama.WriteLine("              <Name language=""en"">Overheads</Name>")
                mFailasProsama.WriteLine("              <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("              <Rates>")
                mFailasProsama.WriteLine("                <ResType>1</ResType>")
                ' Overheads have a single rate, taken from cDarbas of the "4000-08" row.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-08", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cDarbas").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.3</Amount>")
                End If
                mFailasProsama.WriteLine("              </Rates>")
                mFailasProsama.WriteLine("              <IsVAT>false</IsVAT>")
                mFailasProsama.WriteLine("              <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("              <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("            </Charge>")

                ' Closing the next Total out; the profit charge follows at this level.
                mFailasProsama.WriteLine("          </Total>")
                mFailasProsama.WriteLine("          <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("            <Name language=""lt"">Pelnas</Name>")
                mFailasProsama.WriteLine("            <Name language=""en"">Profit</Name>")
                mFailasProsama.WriteLine("            <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("            <Rates>")
                mFailasProsama.WriteLine("              <ResType>1</ResType>")
                ' As with the site costs, the "4000-12" row found here feeds the cDarbas,
                ' cMedziagos and cMechanizmai rates of the profit charge, while its ResType 90
                ' rate stays zero.
                eilut_nr = RastosEilutesNr(.UsedRange.Find("4000-12", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, False))
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cDarbas").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.05</Amount>")
                End If
                mFailasProsama.WriteLine("            </Rates>")
                mFailasProsama.WriteLine("            <Rates>")
                mFailasProsama.WriteLine("              <ResType>90</ResType>")
                mFailasProsama.WriteLine("              <Amount>0</Amount>")
                mFailasProsama.WriteLine("            </Rates>")
                mFailasProsama.WriteLine("            <Rates>")
                mFailasProsama.WriteLine("              <ResType>20</ResType>")
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cMedziagos").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.05</Amount>")
                End If
                mFailasProsama.WriteLine("            </Rates>")
                mFailasProsama.WriteLine("            <Rates>")
                mFailasProsama.WriteLine("              <ResType>70</ResType>")
                If eilut_nr > 0 Then
                    mFailasProsama.WriteLine("                      <Amount>" & .Cells(eilut_nr, .Cells("cMechanizmai").Column).value & "</Amount>")
                Else
                    mFailasProsama.WriteLine("                      <Amount>0.05</Amount>")
                End If
                mFailasProsama.WriteLine("            </Rates>")
                mFailasProsama.WriteLine("            <IsVAT>false</IsVAT>")
                ' The profit charge is the only one written with IsProfit set to true.
                mFailasProsama.WriteLine("            <IsProfit>true</IsProfit>")
                mFailasProsama.WriteLine("            <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("          </Charge>")
                mFailasProsama.WriteLine("        </Total>")
                ' The VAT charge reads nothing from the sheet: the same fixed Amount is written
                ' for each of its four ResType rates, and it is the only charge with IsVAT set to
                ' true.
                mFailasProsama.WriteLine("        <Charge id=""" & GenerateID() & """ num=""" & GenerateEilNr() & """>")
                mFailasProsama.WriteLine("          <Name language=""lt"">PVM</Name>")
                mFailasProsama.WriteLine("          <Name language=""en"">VAT</Name>")
                mFailasProsama.WriteLine("          <ChargeTotal>0</ChargeTotal>")
                mFailasProsama.WriteLine("          <Rates>")
                mFailasProsama.WriteLine("            <ResType>1</ResType>")
                mFailasProsama.WriteLine("            <Amount>0.21</Amount>")
                mFailasProsama.WriteLine("          </Rates>")
                mFailasProsama.WriteLine("          <Rates>")
                mFailasProsama.WriteLine("            <ResType>90</ResType>")
                mFailasProsama.WriteLine("            <Amount>0.21</Amount>")
                mFailasProsama.WriteLine("          </Rates>")
                mFailasProsama.WriteLine("          <Rates>")
                mFailasProsama.WriteLine("            <ResType>20</ResType>")
                mFailasProsama.WriteLine("            <Amount>0.21</Amount>")
                mFailasProsama.WriteLine("          </Rates>")
                mFailasProsama.WriteLine("          <Rates>")
                mFailasProsama.WriteLine("            <ResType>70</ResType>")
                mFailasProsama.WriteLine("            <Amount>0.21</Amount>")
                mFailasProsama.WriteLine("          </Rates>")
                mFailasProsama.WriteLine("          <IsVAT>true</IsVAT>")
                mFailasProsama.WriteLine("          <IsProfit>false</IsProfit>")
                mFailasProsama.WriteLine("          <IsFixed>false</IsFixed>")
                mFailasProsama.WriteLine("        </Charge>")
                ' Closing the outermost Total, then the Estimate and the Object, matching their
                ' openings in reverse order.
                mFailasProsama.WriteLine("      </Total>")
                mFailasProsama.WriteLine("    </Estimate>")
                mFailasProsama.WriteLine("  </Object>")
            End With
            ' Pairs with GetLock above; every cell read in the method happens between the two
            ' calls.
            .ReleaseLock()
        End With

        ' Two Currency elements end the root: the current and default one with the value 1, and a
        ' second with a fixed value, neither of them read from the sheet.
        mFailasProsama.WriteLine("  <Currency current=""true"" default=""true"" name=""EUR"">1</Currency>")
        mFailasProsama.WriteLine("  <Currency default=""false"" name=""Lt"">0.28962</Currency>")

        mFailasProsama.WriteLine("</prosama:Complex>")
        ' Closing the writer flushes the buffered text to the file; nothing is written after this.
        mFailasProsama.Close()
    End Sub

    ''' <summary>
    ''' Maps a SpreadsheetGear Find result to a row number for the charge lookups, and the callers
    ''' test the result with "&gt; 0" to choose between the sheet value and the fallback amount.
    ''' </summary>
    Private Function RastosEilutesNr(ByVal rasta As SpreadsheetGear.IRange) As Long
        ' A code that Find did not locate ends here with 0, which the callers read as a signal to
        ' write the fixed fallback amount.
        If rasta Is Nothing Then Return 0
        ' For a found range, the row of its first cell is returned and used with the column of a
        ' named header to read the rate.
        Return rasta.Row
    End Function

End Module
