''' <summary>
''' Converts a monetary amount into Lithuanian words, followed by the two cents digits and "ct".
''' SumLT formats the amount into three fixed three-digit groups for millions, thousands and units.
''' It passes each group to TrysSkaitmenys for the number words. For each group it also picks the
''' grammatical form of the scale word or currency name from that group's last two digits. The
''' currency code selects LTL or EUR wording, and any other code is printed as given. A final
''' letter-case option shapes the whole string.
''' </summary>
Module SumaZodziais

    ''' <summary>
    ''' Returns the amount in words, then the cents as digits and "ct". For example, 21.45 with the
    ''' defaults gives "Dvidešimt vienas litas" followed by "45 ct". intCase picks the letter case
    ''' and Valiuta picks the currency wording.
    ''' </summary>
    Public Function SumLT(ByVal NumberArg As Double, Optional ByVal intCase As Integer = 0, Optional ByVal Valiuta As String = "LTL") As String

        Dim strNumber As String = ""
        Dim strMilijardai As String = ""
        Dim strMilijonai As String = ""
        Dim strTukstanciai As String = ""
        Dim strSkaitmenys As String = ""
        Dim strValiuta As String = ""
        Dim strMSkaitmenys As String = ""
        Dim strMValiuta As String = ""
        Dim strText As String = ""
        Dim strCheck As String = ""
        Dim strNSkaitmenys As String = ""
        Dim strNSkaitmeny As String = ""
        Dim strNValiuta As String = ""

        Dim strCL As String = ""

        ' The mask pads to three three-digit groups plus two cents digits, so the Mid$ positions
        ' below read millions at 1–3, thousands at 5–7 and units at 9–11, skipping one-character
        ' separators. For example, 1234567.8 gives "001", "234", "567" and cents "80".
        strNumber = Format(NumberArg, "000,000,000.00")

        strMilijardai = Mid$(strNumber, 1, 3)
        strMilijonai = Mid$(strNumber, 5, 3)
        strTukstanciai = Mid$(strNumber, 9, 3)

        ' Amounts whose formatted value is below one, and negatives, print the zero wording. The cents are still
        ' appended below, so 0.45 ends in "45 ct".
        If NumberArg < 1 AndAlso (NumberArg < 0 OrElse strTukstanciai = "000") Then
            If Valiuta = "LTL" Then
                strText = "NULIS LITŲ "
            ElseIf Valiuta = "EUR" Then
                strText = "NULIS EURŲ "
            Else
                strText = "NULIS " & Valiuta & " "
            End If

        Else

            ' A zero millions group adds nothing. Otherwise its words and a scale word are added.
            If strMilijardai <> "000" Then
                strSkaitmenys = TrysSkaitmenys(strMilijardai)
                strNSkaitmeny = Mid$(strMilijardai, 2, 1)
                strCheck = Right(strMilijardai, 1)
                ' The scale word agrees with the group's last two digits. A tens digit of 1
                ' (10–19) or a last digit of 0 takes "MILIJONŲ", a last digit of 1 takes
                ' "MILIJONAS", and 2–9 take "MILIJONAI". For example, "021" gives "DVIDEŠIMT
                ' VIENAS MILIJONAS" and "115" gives "VIENAS ŠIMTAS PENKIOLIKA MILIJONŲ".
                Select Case strNSkaitmeny
                    Case "1"
                        strValiuta = "MILIJONŲ "
                    Case Else
                        Select Case strCheck
                            Case "0"
                                strValiuta = "MILIJONŲ "
                            Case "1"
                                strValiuta = "MILIJONAS "
                            Case Else
                                strValiuta = "MILIJONAI "
                        End Select
                End Select

            End If

            ' The thousands group follows the same agreement rule, e.g. "003" gives "TRYS
            ' TŪKSTANČIAI".
            If strMilijonai <> "000" Then
                strMSkaitmenys = TrysSkaitmenys(strMilijonai)
                strNSkaitmeny = Mid$(strMilijonai, 2, 1)
                strCheck = Right(strMilijonai, 1)
                Select Case strNSkaitmeny
                    Case "1"
                        strMValiuta = "TŪKSTANČIŲ "
                    Case Else
                        Select Case strCheck
                            Case "0"
                                strMValiuta = "TŪKSTANČIŲ "
                            Case "1"
                                strMValiuta = "TŪKSTANTIS "
                            Case Else
                                strMValiuta = "TŪKSTANČIAI "
                        End Select
                End Select
            End If

            ' The units group is converted even when it is "000". It then yields no words, but its
            ' tens and last digit are 0, so the currency name still appears: 5,000,000.00 reads
            ' "PENKI MILIJONAI LITŲ".
            strNSkaitmenys = TrysSkaitmenys(strTukstanciai)
            strNSkaitmeny = Mid$(strTukstanciai, 2, 1)
            strCheck = Right(strTukstanciai, 1)
            ' The currency name follows the same agreement rule as the scale words. For a code
            ' other than LTL or EUR, the code itself is used in every branch.
            Select Case strNSkaitmeny
                Case "1"
                    If Valiuta = "LTL" Then
                        strNValiuta = "LITŲ "
                    ElseIf Valiuta = "EUR" Then
                        strNValiuta = "EURŲ "
                    Else
                        strNValiuta = Valiuta & " "
                    End If
                Case Else
                    Select Case strCheck
                        Case "0"
                            If Valiuta = "LTL" Then
                                strNValiuta = "LITŲ "
                            ElseIf Valiuta = "EUR" Then
                                strNValiuta = "EURŲ "
                            Else
                                strNValiuta = Valiuta & " "
                            End If
                        Case "1"
                            If Valiuta = "LTL" Then
                                strNValiuta = "LITAS "
                            ElseIf Valiuta = "EUR" Then
                                strNValiuta = "EURAS "
                            Else
                                strNValiuta = Valiuta & " "
                            End If
                        Case Else
                            If Valiuta = "LTL" Then
                                strNValiuta = "LITAI "
                            ElseIf Valiuta = "EUR" Then
                                strNValiuta = "EURAI "
                            Else
                                strNValiuta = Valiuta & " "
                            End If
                    End Select

            End Select

            ' Each part already ends in a space, so an empty group contributes nothing to the
            ' joined text.
            strText = strSkaitmenys & strValiuta & strMSkaitmenys & strMValiuta & strNSkaitmenys & strNValiuta & " "

        End If


        ' 1 uppercases everything, including "CT", and 2 lowercases everything. Any other value
        ' capitalises only the first letter and appends "ct" unchanged.
        Select Case intCase
            Case 1
                strCL = UCase(strText & Right$(strNumber, 2) & " ct")
            Case 2
                strCL = LCase(strText & Right$(strNumber, 2) & " ct")
            Case Else
                strCL = UCase(Left$(strText, 1)) & LCase(Mid$(strText, 2)) & Right(strNumber, 2) & " ct"
        End Select

        Return strCL

    End Function

    ''' <summary>
    ''' Turns one group, read as three digit positions, into words for hundreds, tens and ones, each
    ''' word ending in a space. A 0 digit adds no word, so "000" returns an empty string.
    ''' </summary>
    Private Function TrysSkaitmenys(ByVal strNum3 As String) As String
        Dim strSkaitmuo As String = ""
        Dim strSkaitmuo2 As String = ""
        Dim strSkaitmuo10 As String = ""
        Dim strSkaitmuo1 As String = ""
        Dim strCL2 As String = ""
        Dim strCL3 As String = ""
        Dim strCL10 As String = ""
        Dim strCL1 As String = ""

        strSkaitmuo = Left$(strNum3, 1)
        strSkaitmuo2 = Mid$(strNum3, 2, 1)
        ' Holds the tens and ones digits together so that 10–19 can be looked up as a single word.
        strSkaitmuo10 = Mid$(strNum3, 2, 2)
        strSkaitmuo1 = Right$(strNum3, 1)

        Select Case strSkaitmuo
            Case "1"
                strCL3 = "VIENAS ŠIMTAS "
            Case "2"
                strCL3 = "DU ŠIMTAI "
            Case "3"
                strCL3 = "TRYS ŠIMTAI "
            Case "4"
                strCL3 = "KETURI ŠIMTAI "
            Case "5"
                strCL3 = "PENKI ŠIMTAI "
            Case "6"
                strCL3 = "ŠEŠI ŠIMTAI "
            Case "7"
                strCL3 = "SEPTYNI ŠIMTAI "
            Case "8"
                strCL3 = "AŠTUONI ŠIMTAI "
            Case "9"
                strCL3 = "DEVYNI ŠIMTAI "
        End Select

        ' With a tens digit of 1, the teen word covers both digits. For 20–90, a tens word is
        ' chosen here and the ones digit is added separately below.
        Select Case strSkaitmuo2
            Case "1"
                Select Case strSkaitmuo10
                    Case "10"
                        strCL10 = " DEŠIMT "
                    Case "11"
                        strCL10 = "VIENUOLIKA "
                    Case "12"
                        strCL10 = "DVYLIKA "
                    Case "13"
                        strCL10 = "TRYLIKA "
                    Case "14"
                        strCL10 = "KETURIOLIKA "
                    Case "15"
                        strCL10 = "PENKIOLIKA "
                    Case "16"
                        strCL10 = "ŠEŠIOLIKA "
                    Case "17"
                        strCL10 = "SEPTYNIOLIKA "
                    Case "18"
                        strCL10 = "AŠTUONIOLIKA "
                    Case "19"
                        strCL10 = "DEVYNIOLIKA "
                End Select
            Case "2"
                strCL10 = "DVIDEŠIMT "
            Case "3"
                strCL10 = "TRISDEŠIMT "
            Case "4"
                strCL10 = "KETURIASDEŠIMT "
            Case "5"
                strCL10 = "PENKIASDEŠIMT "
            Case "6"
                strCL10 = "ŠEŠIASDEŠIMT "
            Case "7"
                strCL10 = "SEPTYNIASDEŠIMT "
            Case "8"
                strCL10 = "AŠTUONIASDEŠIMT "
            Case "9"
                strCL10 = "DEVYNIASDEŠIMT "
        End Select
        ' Skipping the ones for 10–19 keeps the last digit from being said twice. For example,
        ' "215" gives "DU ŠIMTAI PENKIOLIKA " and "305" gives "TRYS ŠIMTAI PENKI ".
        If strSkaitmuo2 <> "1" Then
            Select Case strSkaitmuo1
                Case "1"
                    strCL1 = "VIENAS "
                Case "2"
                    strCL1 = "DU "
                Case "3"
                    strCL1 = "TRYS "
                Case "4"
                    strCL1 = "KETURI "
                Case "5"
                    strCL1 = "PENKI "
                Case "6"
                    strCL1 = "ŠEŠI "
                Case "7"
                    strCL1 = "SEPTYNI "
                Case "8"
                    strCL1 = "AŠTUONI "
                Case "9"
                    strCL1 = "DEVYNI "
            End Select

        End If

        ' Hundreds, tens and ones join in that order, and any part with no matching digit stays
        ' empty.
        strCL2 = strCL3 & strCL10 & strCL1
        Return strCL2

    End Function

End Module
