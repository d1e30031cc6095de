Partial Public Class frmMetodikos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each rounding setting is a CheckBox that turns it on, paired with a TextBox holding the
    ''' precision. The pairing comes only from LoadMetodikos_Attributes, not from the control
    ''' numbers; for example, CheckBox15 goes with TextBox12 and CheckBox4 with TextBox4.
    ''' </summary>
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButton15, RadioButton11 and RadioButton12 form the only three-way group here. They are
    ''' filled by an If chain, while every other RadioButton pair is filled by two Boolean
    ''' assignments.
    ''' </summary>
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' RadioButton14 and RadioButton13 come from KoeficientaiSanaudoms_Metodas. A value of 1 checks
    ''' RadioButton14, 0 checks RadioButton13, and any other number leaves both unchecked.
    ''' </summary>
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' RadioButton7 and RadioButton8 come from KoeficientaiKainai_Kam, where 1 selects RadioButton7
    ''' and 0 selects RadioButton8.
    ''' </summary>
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' RadioButton9 and RadioButton10 come from KoeficientaiKainai_Metodas. Here 0 selects
    ''' RadioButton9 and 1 selects RadioButton10, so the higher-numbered button takes 1, unlike the
    ''' RadioButton7/RadioButton8 pair.
    ''' </summary>
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' These are the Suma pairs under Resursai. CheckBox28/TextBox25, CheckBox29/TextBox26 and
    ''' CheckBox31/TextBox27 are Tikrasis for DarboJega, Medziagos and Mechanizmai.
    ''' CheckBox33/TextBox29, CheckBox32/TextBox30 and CheckBox30/TextBox28 are the matching Rodomas
    ''' pairs.
    ''' </summary>
    Friend WithEvents CheckBox28 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox29 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox30 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox31 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These are the Kiekis pairs under Resursai. CheckBox22/TextBox19, CheckBox23/TextBox20 and
    ''' CheckBox25/TextBox21 are Tikrasis for DarboJega, Medziagos and Mechanizmai.
    ''' CheckBox27/TextBox23, CheckBox26/TextBox24 and CheckBox24/TextBox22 are Rodomas in the same
    ''' resource order.
    ''' </summary>
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox25 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox26 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox27 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These are the Norma pairs under Resursai. CheckBox16/TextBox13, CheckBox17/TextBox14 and
    ''' CheckBox19/TextBox15 are Tikrasis for DarboJega, Medziagos and Mechanizmai.
    ''' CheckBox21/TextBox17, CheckBox20/TextBox18 and CheckBox18/TextBox16 are Rodomas in the same
    ''' order.
    ''' </summary>
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These are the Kaina pairs under Resursai. CheckBox15/TextBox12, CheckBox14/TextBox11 and
    ''' CheckBox13/TextBox10 are Tikrasis for DarboJega, Medziagos and Mechanizmai.
    ''' CheckBox12/TextBox9, CheckBox11/TextBox8 and CheckBox10/TextBox7 are Rodomas, so the numbers
    ''' descend while the resource order goes forward.
    ''' </summary>
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox1 with CheckBox1 holds the Ikainiai Suma Tikrasis precision, and TextBox2 with
    ''' CheckBox2 holds Ikainiai Suma Rodomas.
    ''' </summary>
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButton1 and RadioButton2 come from Suma_metodas under Ikainiai. A value of 1 selects
    ''' RadioButton1, 0 selects RadioButton2, and any other number clears both.
    ''' </summary>
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' TextBox4 with CheckBox4 is Ikainiai Kaina Tikrasis, and TextBox3 with CheckBox3 is Ikainiai
    ''' Kaina Rodomas.
    ''' </summary>
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' TextBox36 to TextBox42 show the Reiksme text of the extra columns in reverse order:
    ''' TextBox42 is Stulpelis1 and TextBox36 is Stulpelis7.
    ''' </summary>
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox5 and TextBox6 hold the numbers of Stulpelis1 and Stulpelis2, and TextBox31 to
    ''' TextBox35 hold Stulpelis3 to Stulpelis7. The NR boxes therefore run forward while the
    ''' Reiksme boxes run backward.
    ''' </summary>
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' RadioButton3 and RadioButton4 are set from Suma_metodas under Skyriai. Any value other than
    ''' 0 or 1 leaves both unchecked.
    ''' </summary>
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' TextBox44 with CheckBox7 is Skyriai Suma Tikrasis, and TextBox43 with CheckBox6 is Skyriai
    ''' Suma Rodomas. These are separate from the Ikainiai sum pairs TextBox1/CheckBox1 and
    ''' TextBox2/CheckBox2.
    ''' </summary>
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButton5 and RadioButton6 come from SumaS_metodas. A value such as 2 sets both to False.
    ''' </summary>
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Fills the controls from the Metodika element whose Name attribute equals PrintFormName.
    ''' Nothing is reset first. A control whose element is missing, or whose rounding value is
    ''' negative, keeps what it showed before. Reusing the form for another method can therefore mix
    ''' values from both. frmMain.Metodikos must already be loaded.
    ''' </summary>
    Public Sub LoadMetodikos_Attributes(ByVal PrintFormName As String)
        ' The // axis returns the first Metodika with that name at any depth, in document order.
        ' Later elements with the same name are never read.
        Dim Metodika As Xml.XmlNode = frmMain.Metodikos.SelectSingleNode("//Metodika[@Name=""" & PrintFormName & """]")
        ' With no match the method returns without touching any control.
        If Not Metodika Is Nothing Then
            ' Children are dispatched by element name, so their order in the XML does not matter
            ' and unknown names are ignored. If a name repeats, the last one read wins.
            For Each C1Node As Xml.XmlNode In Metodika.ChildNodes
                ' Name is the qualified element name, so an element written with a namespace
                ' prefix, such as x:Resursai, matches no case. Comment and text nodes in
                ' ChildNodes carry names like #comment and #text and fall through the same way.
                Select Case C1Node.Name
                    ' This element name contains a letter with a diacritic, so the XML must use
                    ' that exact character. A spelling without it is ignored, and CheckBox5 keeps
                    ' its previous state.
                    Case "SkaičiavimaiMatomuTikslumu"
                        ' Only the exact text "1" checks the box. "true", " 1" or an empty element
                        ' all clear it.
                        CheckBox5.Checked = C1Node.InnerText = "1"
                    ' Resursai holds 24 rounding elements: Kaina, Norma, Kiekis and Suma, each for
                    ' DarboJega, Medziagos and Mechanizmai, each as Tikrasis and Rodomas. Each has
                    ' its own CheckBox/TextBox pair, and a misspelt element name is skipped
                    ' without notice.
                    Case "Resursai"
                        ' Only direct children of Resursai are read. An Apvalinimas_ element
                        ' wrapped one level deeper inside another element never reaches this
                        ' Select Case.
                        For Each C2Node As Xml.XmlNode In C1Node.ChildNodes
                            Select Case C2Node.Name
                                ' Names are Apvalinimas, quantity, resource and kind joined by
                                ' underscores. The cases run through all four quantities for
                                ' DarboJega first, then Medziagos, then Mechanizmai.
                                Case "Apvalinimas_Kaina_DarboJega_Tikrasis"
                                    ' Val reads the leading number and ignores the rest, so "2abc"
                                    ' gives 2. Empty or non-numeric text gives 0, which turns
                                    ' rounding on with precision 0. Only a negative value such as
                                    ' -1 turns it off, and then the TextBox keeps its previous
                                    ' number. Every Apvalinimas_ element below follows the same
                                    ' rule.
                                    If Val(C2Node.InnerText) >= 0 Then
                                        ' Val also reads exponent notation and drops embedded
                                        ' spaces. For example, "1e1" gives 10 and "1 2" gives 12,
                                        ' and either value checks CheckBox15 and is shown in
                                        ' TextBox12.
                                        CheckBox15.Checked = True
                                        ' Val always reads a period as the decimal point, but the
                                        ' Double it returns is turned into text with the current
                                        ' culture. So "2.5" in the XML shows as "2,5" where comma
                                        ' is the decimal separator.
                                        TextBox12.Text = Val(C2Node.InnerText)
                                    Else
                                        ' TextBox12 is not cleared here. If a user checks
                                        ' CheckBox15 again, the box shows the last precision
                                        ' loaded rather than an empty field.
                                        CheckBox15.Checked = False
                                    End If
                                ' Each Rodomas case is independent of its Tikrasis twin. XML that
                                ' holds only the Tikrasis element leaves CheckBox12 and TextBox9
                                ' as they were.
                                Case "Apvalinimas_Kaina_DarboJega_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox12.Checked = True
                                        ' Assigning the Double from Val to Text is an implicit
                                        ' narrowing conversion, so this line compiles only with
                                        ' Option Strict off.
                                        TextBox9.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox12.Checked = False
                                    End If
                                Case "Apvalinimas_Norma_DarboJega_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox16.Checked = True
                                        ' Val also accepts the &H and &O prefixes, so "&H3" loads
                                        ' as 3 into TextBox13.
                                        TextBox13.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox16.Checked = False
                                    End If
                                Case "Apvalinimas_Norma_DarboJega_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox21.Checked = True
                                        TextBox17.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox21.Checked = False
                                    End If
                                ' For example, "-0.5" gives -0.5, which is below 0 and clears
                                ' CheckBox22 while TextBox19 keeps its text. "0" checks CheckBox22
                                ' and shows 0.
                                Case "Apvalinimas_Kiekis_DarboJega_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox22.Checked = True
                                        TextBox19.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox22.Checked = False
                                    End If
                                Case "Apvalinimas_Kiekis_DarboJega_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox27.Checked = True
                                        TextBox23.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox27.Checked = False
                                    End If
                                ' The Suma cases for DarboJega close the DarboJega group. The next
                                ' case starts the Medziagos group, whose controls again follow no
                                ' numeric pattern.
                                Case "Apvalinimas_Suma_DarboJega_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox28.Checked = True
                                        TextBox25.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox28.Checked = False
                                    End If
                                Case "Apvalinimas_Suma_DarboJega_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox33.Checked = True
                                        TextBox29.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox33.Checked = False
                                    End If
                                ' In the Medziagos group, the Kaina Tikrasis element drives
                                ' CheckBox14 and TextBox11, one number below the DarboJega pair
                                ' CheckBox15/TextBox12.
                                Case "Apvalinimas_Kaina_Medziagos_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox14.Checked = True
                                        TextBox11.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox14.Checked = False
                                    End If
                                Case "Apvalinimas_Kaina_Medziagos_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox11.Checked = True
                                        TextBox8.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox11.Checked = False
                                    End If
                                Case "Apvalinimas_Norma_Medziagos_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox17.Checked = True
                                        TextBox14.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox17.Checked = False
                                    End If
                                Case "Apvalinimas_Norma_Medziagos_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox20.Checked = True
                                        TextBox18.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox20.Checked = False
                                    End If
                                Case "Apvalinimas_Kiekis_Medziagos_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox23.Checked = True
                                        TextBox20.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox23.Checked = False
                                    End If
                                Case "Apvalinimas_Kiekis_Medziagos_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox26.Checked = True
                                        TextBox24.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox26.Checked = False
                                    End If
                                Case "Apvalinimas_Suma_Medziagos_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox29.Checked = True
                                        TextBox26.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox29.Checked = False
                                    End If
                                Case "Apvalinimas_Suma_Medziagos_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox32.Checked = True
                                        TextBox30.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox32.Checked = False
                                    End If
                                ' In the Mechanizmai group, the Kaina Tikrasis element drives
                                ' CheckBox13 and TextBox10, continuing the descending numbering of
                                ' the Kaina pairs.
                                Case "Apvalinimas_Kaina_Mechanizmai_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox13.Checked = True
                                        TextBox10.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox13.Checked = False
                                    End If
                                Case "Apvalinimas_Kaina_Mechanizmai_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox10.Checked = True
                                        TextBox7.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox10.Checked = False
                                    End If
                                Case "Apvalinimas_Norma_Mechanizmai_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox19.Checked = True
                                        TextBox15.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox19.Checked = False
                                    End If
                                Case "Apvalinimas_Norma_Mechanizmai_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox18.Checked = True
                                        TextBox16.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox18.Checked = False
                                    End If
                                Case "Apvalinimas_Kiekis_Mechanizmai_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox25.Checked = True
                                        TextBox21.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox25.Checked = False
                                    End If
                                Case "Apvalinimas_Kiekis_Mechanizmai_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox24.Checked = True
                                        TextBox22.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox24.Checked = False
                                    End If
                                Case "Apvalinimas_Suma_Mechanizmai_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox31.Checked = True
                                        TextBox27.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox31.Checked = False
                                    End If
                                Case "Apvalinimas_Suma_Mechanizmai_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox30.Checked = True
                                        TextBox28.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox30.Checked = False
                                    End If
                                Case "KoeficientaiKainai_Kam"
                                    ' Only 0 and 1 select a button. Any other number sets both to
                                    ' False, leaving neither selected. Non-numeric or empty text
                                    ' reads as 0 and selects RadioButton8.
                                    RadioButton7.Checked = Val(C2Node.InnerText) = 1
                                    ' Val runs once for each button on the same InnerText. Both
                                    ' calls give the same number, so the two buttons never both
                                    ' end up checked.
                                    RadioButton8.Checked = Val(C2Node.InnerText) = 0
                                Case "KoeficientaiKainai_Metodas"
                                    ' Here 1 checks RadioButton10 and 0 checks RadioButton9. A
                                    ' value of 2 clears both.
                                    RadioButton10.Checked = Val(C2Node.InnerText) = 1
                                    RadioButton9.Checked = Val(C2Node.InnerText) = 0
                                Case "KoeficientaiSanaudoms_Kam"
                                    ' Unlike the two-way pairs, every number other than 0 or 1 (2,
                                    ' -1, 0.5) selects RadioButton15. Empty or non-numeric text
                                    ' reads as 0 and selects RadioButton12. Only the chosen button
                                    ' is set here; the other two are not cleared by this code.
                                    If Val(C2Node.InnerText) = 0 Then
                                        RadioButton12.Checked = True
                                    ElseIf Val(C2Node.InnerText) = 1 Then
                                        RadioButton11.Checked = True
                                    Else
                                        ' For example, "2" gives 2, which is neither 0 nor 1, so
                                        ' RadioButton15 is checked. "1.0" gives exactly 1 and
                                        ' checks RadioButton11.
                                        RadioButton15.Checked = True
                                    End If
                                Case "KoeficientaiSanaudoms_Metodas"
                                    ' For example, "1.0" gives 1, which checks RadioButton14 and
                                    ' clears RadioButton13. "3" clears both.
                                    RadioButton14.Checked = Val(C2Node.InnerText) = 1
                                    RadioButton13.Checked = Val(C2Node.InnerText) = 0
                            End Select
                        Next
                    ' The same element names appear under Ikainiai and Skyriai, and Resursai uses
                    ' the same prefixes. The parent element decides which controls they fill, so a
                    ' child moved to another parent lands on different controls.
                    Case "Ikainiai"
                        ' Ikainiai element names have no resource part. Each element fills one of
                        ' CheckBox1 to CheckBox4 with the TextBox of the same number.
                        For Each C2Node As Xml.XmlNode In C1Node.ChildNodes
                            Select Case C2Node.Name
                                ' For example, "2" checks CheckBox4 and shows 2 in TextBox4. "-1"
                                ' clears CheckBox4 and leaves TextBox4 unchanged.
                                Case "Apvalinimas_Kaina_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox4.Checked = True
                                        TextBox4.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox4.Checked = False
                                    End If
                                Case "Apvalinimas_Kaina_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox3.Checked = True
                                        TextBox3.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox3.Checked = False
                                    End If
                                ' The same element name under Skyriai fills CheckBox7 and
                                ' TextBox44 instead.
                                Case "Apvalinimas_Suma_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox1.Checked = True
                                        TextBox1.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox1.Checked = False
                                    End If
                                ' Under Skyriai this name fills CheckBox6 and TextBox43.
                                Case "Apvalinimas_Suma_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox2.Checked = True
                                        TextBox2.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox2.Checked = False
                                    End If
                                ' A value of 2 clears both RadioButton1 and RadioButton2. Empty
                                ' text reads as 0 and selects RadioButton2.
                                Case "Suma_metodas"
                                    RadioButton1.Checked = Val(C2Node.InnerText) = 1
                                    RadioButton2.Checked = Val(C2Node.InnerText) = 0
                            End Select
                        Next
                    ' Skyriai has no Kaina case, so an Apvalinimas_Kaina_ element placed here
                    ' matches nothing and is dropped.
                    Case "Skyriai"
                        For Each C2Node As Xml.XmlNode In C1Node.ChildNodes
                            Select Case C2Node.Name
                                Case "Suma_metodas"
                                    ' Here 0 selects RadioButton3 and 1 selects RadioButton4. This
                                    ' is the reverse of Suma_metodas under Ikainiai, where 1
                                    ' selects the lower-numbered RadioButton1.
                                    RadioButton3.Checked = Val(C2Node.InnerText) = 0
                                    RadioButton4.Checked = Val(C2Node.InnerText) = 1
                                ' SumaS_metodas is a separate element from Suma_metodas, with its
                                ' own pair of buttons: 1 selects RadioButton6 and 0 selects
                                ' RadioButton5.
                                Case "SumaS_metodas"
                                    ' For example, "1" checks RadioButton6 and clears
                                    ' RadioButton5, and "-1" clears both.
                                    RadioButton6.Checked = Val(C2Node.InnerText) = 1
                                    RadioButton5.Checked = Val(C2Node.InnerText) = 0
                                ' For example, "-1" clears CheckBox7 and leaves TextBox44
                                ' unchanged, and "4" checks it and shows 4.
                                Case "Apvalinimas_Suma_Tikrasis"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox7.Checked = True
                                        TextBox44.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox7.Checked = False
                                    End If
                                Case "Apvalinimas_Suma_Rodomas"
                                    If Val(C2Node.InnerText) >= 0 Then
                                        CheckBox6.Checked = True
                                        TextBox43.Text = Val(C2Node.InnerText)
                                    Else
                                        CheckBox6.Checked = False
                                    End If
                            End Select
                        Next
                    ' Column numbers go through Val, so empty or non-numeric text shows as 0. The
                    ' Reiksme values are copied verbatim, including spaces and empty text.
                    Case "PapildomiStulpeliai"
                        ' Each column's NR and Reiksme elements are handled separately. A column
                        ' with only an NR element keeps whatever Reiksme text the form already
                        ' showed.
                        For Each C2Node As Xml.XmlNode In C1Node.ChildNodes
                            Select Case C2Node.Name
                                Case "Stulpelis1_NR"
                                    ' For example "7" shows 7, "07" shows 7, "7b" shows 7 and "x"
                                    ' shows 0.
                                    TextBox5.Text = Val(C2Node.InnerText)
                                Case "Stulpelis1_Reiksme"
                                    ' InnerText decodes XML entities and joins the text of any
                                    ' nested elements, so "A &amp; B" shows as "A & B".
                                    TextBox42.Text = C2Node.InnerText
                                Case "Stulpelis2_NR"
                                    TextBox6.Text = Val(C2Node.InnerText)
                                Case "Stulpelis2_Reiksme"
                                    TextBox41.Text = C2Node.InnerText
                                Case "Stulpelis3_NR"
                                    ' From the third column on, the NR boxes continue at TextBox31
                                    ' and count upward to TextBox35.
                                    TextBox31.Text = Val(C2Node.InnerText)
                                Case "Stulpelis3_Reiksme"
                                    TextBox40.Text = C2Node.InnerText
                                Case "Stulpelis4_NR"
                                    TextBox32.Text = Val(C2Node.InnerText)
                                Case "Stulpelis4_Reiksme"
                                    TextBox39.Text = C2Node.InnerText
                                Case "Stulpelis5_NR"
                                    TextBox33.Text = Val(C2Node.InnerText)
                                Case "Stulpelis5_Reiksme"
                                    TextBox38.Text = C2Node.InnerText
                                Case "Stulpelis6_NR"
                                    TextBox34.Text = Val(C2Node.InnerText)
                                Case "Stulpelis6_Reiksme"
                                    TextBox37.Text = C2Node.InnerText
                                Case "Stulpelis7_NR"
                                    TextBox35.Text = Val(C2Node.InnerText)
                                Case "Stulpelis7_Reiksme"
                                    ' Stulpelis7 is the last case. An element such as
                                    ' Stulpelis8_NR matches nothing and is ignored.
                                    TextBox36.Text = C2Node.InnerText
                            End Select
                        Next
                End Select
            Next
        End If
    End Sub
End Class
