' Builds the default methodology settings file and drives the methodology list on this form. When
' metodikos.xml is absent from the program folder, LoadMetodikos calls _MetodikosFirstSave to
' write a Metodikos root with two Metodika entries. It then parses the file into the shared
' frmMain.Metodikos document and fills ListBox1 with each entry's Name attribute. Selecting an
' item hands its name to LoadMetodikos_Attributes, while the add, edit and delete buttons pass the
' selected name on and do nothing without a selection. The remaining buttons type fixed text
' tokens into the focused control with SendKeys, and one radio button forces two others on.
Imports DevExpress
Imports DevExpress.XtraEditors
Imports System
Imports System.Windows.Forms

Partial Public Class frmMetodikos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to it; its items are the Name
    ''' attribute strings read by LoadMetodikos, in the order the Metodika elements appear in the
    ''' file.
    ''' </summary>
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox

    'naujos metodikos XML failo pirmo išsaugojimo funkcija
    Public Sub _MetodikosFirstSave()
        ''1) Paruošti Xml structurą
        Dim NS As XNamespace = ""
        ' The names are built in no namespace, so they are plain local names that the tag-name
        ' lookups on the XmlDocument in LoadMetodikos can match directly.
        Dim Metodikos As XName = NS.GetName("Metodikos")
        Dim Metodika As XName = NS.GetName("Metodika")
        Dim Metodika_Attributes As XName = NS.GetName("Name")
        ' The variable name differs from the element it creates: the file gets
        ' SkaičiavimaiMatomuTikslumu, and any reader must look for that spelling, including its
        ' non-ASCII letter.
        Dim SkaičiuotiMatomuTikslumu As XName = NS.GetName("SkaičiavimaiMatomuTikslumu")

        Dim Resursai As XName = NS.GetName("Resursai")
        ' Rounding names follow Apvalinimas_<quantity>_<resource>_<Tikrasis|Rodomas>: four
        ' quantities (Kaina, Norma, Kiekis, Suma) times two variants give eight per resource, and
        ' 24 over the three resource groups.
        Dim Apvalinimas_Kaina_DarboJega_Tikrasis As XName = NS.GetName("Apvalinimas_Kaina_DarboJega_Tikrasis")
        Dim Apvalinimas_Kaina_DarboJega_Rodomas As XName = NS.GetName("Apvalinimas_Kaina_DarboJega_Rodomas")
        Dim Apvalinimas_Norma_DarboJega_Tikrasis As XName = NS.GetName("Apvalinimas_Norma_DarboJega_Tikrasis")
        Dim Apvalinimas_Norma_DarboJega_Rodomas As XName = NS.GetName("Apvalinimas_Norma_DarboJega_Rodomas")
        Dim Apvalinimas_Kiekis_DarboJega_Tikrasis As XName = NS.GetName("Apvalinimas_Kiekis_DarboJega_Tikrasis")
        Dim Apvalinimas_Kiekis_DarboJega_Rodomas As XName = NS.GetName("Apvalinimas_Kiekis_DarboJega_Rodomas")
        Dim Apvalinimas_Suma_DarboJega_Tikrasis As XName = NS.GetName("Apvalinimas_Suma_DarboJega_Tikrasis")
        Dim Apvalinimas_Suma_DarboJega_Rodomas As XName = NS.GetName("Apvalinimas_Suma_DarboJega_Rodomas")

        Dim Apvalinimas_Kaina_Medziagos_Tikrasis As XName = NS.GetName("Apvalinimas_Kaina_Medziagos_Tikrasis")
        Dim Apvalinimas_Kaina_Medziagos_Rodomas As XName = NS.GetName("Apvalinimas_Kaina_Medziagos_Rodomas")
        Dim Apvalinimas_Norma_Medziagos_Tikrasis As XName = NS.GetName("Apvalinimas_Norma_Medziagos_Tikrasis")
        Dim Apvalinimas_Norma_Medziagos_Rodomas As XName = NS.GetName("Apvalinimas_Norma_Medziagos_Rodomas")
        Dim Apvalinimas_Kiekis_Medziagos_Tikrasis As XName = NS.GetName("Apvalinimas_Kiekis_Medziagos_Tikrasis")
        Dim Apvalinimas_Kiekis_Medziagos_Rodomas As XName = NS.GetName("Apvalinimas_Kiekis_Medziagos_Rodomas")
        Dim Apvalinimas_Suma_Medziagos_Tikrasis As XName = NS.GetName("Apvalinimas_Suma_Medziagos_Tikrasis")
        Dim Apvalinimas_Suma_Medziagos_Rodomas As XName = NS.GetName("Apvalinimas_Suma_Medziagos_Rodomas")

        Dim Apvalinimas_Kaina_Mechanizmai_Tikrasis As XName = NS.GetName("Apvalinimas_Kaina_Mechanizmai_Tikrasis")
        Dim Apvalinimas_Kaina_Mechanizmai_Rodomas As XName = NS.GetName("Apvalinimas_Kaina_Mechanizmai_Rodomas")
        Dim Apvalinimas_Norma_Mechanizmai_Tikrasis As XName = NS.GetName("Apvalinimas_Norma_Mechanizmai_Tikrasis")
        Dim Apvalinimas_Norma_Mechanizmai_Rodomas As XName = NS.GetName("Apvalinimas_Norma_Mechanizmai_Rodomas")
        Dim Apvalinimas_Kiekis_Mechanizmai_Tikrasis As XName = NS.GetName("Apvalinimas_Kiekis_Mechanizmai_Tikrasis")
        Dim Apvalinimas_Kiekis_Mechanizmai_Rodomas As XName = NS.GetName("Apvalinimas_Kiekis_Mechanizmai_Rodomas")
        Dim Apvalinimas_Suma_Mechanizmai_Tikrasis As XName = NS.GetName("Apvalinimas_Suma_Mechanizmai_Tikrasis")
        Dim Apvalinimas_Suma_Mechanizmai_Rodomas As XName = NS.GetName("Apvalinimas_Suma_Mechanizmai_Rodomas")

        ' These four are added inside Resursai after the 24 rounding elements, so Resursai ends up
        ' with 28 children in each Metodika.
        Dim KoeficientaiKainai_Kam As XName = NS.GetName("KoeficientaiKainai_Kam")
        Dim KoeficientaiKainai_Metodas As XName = NS.GetName("KoeficientaiKainai_Metodas")
        Dim KoeficientaiSanaudoms_Kam As XName = NS.GetName("KoeficientaiSanaudoms_Kam")
        Dim KoeficientaiSanaudoms_Metodas As XName = NS.GetName("KoeficientaiSanaudoms_Metodas")

        Dim Ikainiai As XName = NS.GetName("Ikainiai")
        ' Ikainiai uses these Suma names and Suma_metodas, and the same three tag names are used
        ' again inside Skyriai, so each of them occurs twice per Metodika.
        Dim Apvalinimas_Kaina_Tikrasis As XName = NS.GetName("Apvalinimas_Kaina_Tikrasis")
        Dim Apvalinimas_Kaina_Rodomas As XName = NS.GetName("Apvalinimas_Kaina_Rodomas")
        Dim Apvalinimas_Suma_Tikrasis As XName = NS.GetName("Apvalinimas_Suma_Tikrasis")
        Dim Apvalinimas_Suma_Rodomas As XName = NS.GetName("Apvalinimas_Suma_Rodomas")
        Dim Suma_metodas As XName = NS.GetName("Suma_metodas")
        Dim Skyriai As XName = NS.GetName("Skyriai")
        Dim SumaS_metodas As XName = NS.GetName("SumaS_metodas")


        'Papildomi_Excel_Stulpeliai
        Dim PapildomiStulepliai As XName = NS.GetName("PapildomiStulpeliai")
        ' The file gets Stulpelis<n>_NR and Stulpelis<n>_Reiksme, not the variable spellings, and
        ' the container is written as PapildomiStulpeliai although the variable is spelled
        ' PapildomiStulepliai.
        Dim Stulpelis_NR_1 As XName = NS.GetName("Stulpelis1_NR")
        Dim Stulpelis_Reiksme_1 As XName = NS.GetName("Stulpelis1_Reiksme")
        Dim Stulpelis_NR_2 As XName = NS.GetName("Stulpelis2_NR")
        Dim Stulpelis_Reiksme_2 As XName = NS.GetName("Stulpelis2_Reiksme")
        Dim Stulpelis_NR_3 As XName = NS.GetName("Stulpelis3_NR")
        Dim Stulpelis_Reiksme_3 As XName = NS.GetName("Stulpelis3_Reiksme")
        Dim Stulpelis_NR_4 As XName = NS.GetName("Stulpelis4_NR")
        Dim Stulpelis_Reiksme_4 As XName = NS.GetName("Stulpelis4_Reiksme")
        Dim Stulpelis_NR_5 As XName = NS.GetName("Stulpelis5_NR")
        Dim Stulpelis_Reiksme_5 As XName = NS.GetName("Stulpelis5_Reiksme")
        Dim Stulpelis_NR_6 As XName = NS.GetName("Stulpelis6_NR")
        Dim Stulpelis_Reiksme_6 As XName = NS.GetName("Stulpelis6_Reiksme")
        Dim Stulpelis_NR_7 As XName = NS.GetName("Stulpelis7_NR")
        Dim Stulpelis_Reiksme_7 As XName = NS.GetName("Stulpelis7_Reiksme")

        '___________________________standartinės Metodikos parametrai__________________________________
        Dim x As XElement
        ' x, y and z are scratch variables that are reassigned throughout; each New XElement makes
        ' a fresh node before it is added, so rebinding a variable leaves nodes that were already
        ' added unchanged.
        Dim y As XElement
        Dim z As XElement
        Dim v As XElement
        Dim d As XElement

        ' d is the Metodikos root saved at the end; v becomes the first Metodika.
        d = New XElement(Metodikos)
        v = New XElement(Metodika)
        ' This Name attribute is what LoadMetodikos lists and what the buttons pass on, so
        ' changing the text here changes the name the rest of the form works with.
        v.Add(New XAttribute(Metodika_Attributes, "Standartinė"))
        ' Children go into v in a fixed order: SkaičiavimaiMatomuTikslumu, Resursai, Ikainiai,
        ' Skyriai, PapildomiStulpeliai. The second entry repeats this order.
        x = New XElement(SkaičiuotiMatomuTikslumu)
        x.Add("0")
        v.Add(x)
        y = New XElement(Resursai)
        ' Values are added as strings, so the file holds text such as 1, and whatever reads them
        ' must convert them back.
        z = New XElement(Apvalinimas_Kaina_DarboJega_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kaina_DarboJega_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Norma_DarboJega_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Norma_DarboJega_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kiekis_DarboJega_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kiekis_DarboJega_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_DarboJega_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_DarboJega_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)

        z = New XElement(Apvalinimas_Kaina_Medziagos_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kaina_Medziagos_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Norma_Medziagos_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Norma_Medziagos_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kiekis_Medziagos_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kiekis_Medziagos_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_Medziagos_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_Medziagos_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)

        z = New XElement(Apvalinimas_Kaina_Mechanizmai_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kaina_Mechanizmai_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Norma_Mechanizmai_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Norma_Mechanizmai_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kiekis_Mechanizmai_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kiekis_Mechanizmai_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_Mechanizmai_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_Mechanizmai_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)


        z = New XElement(KoeficientaiKainai_Kam)
        z.Add("1")
        y.Add(z)
        z = New XElement(KoeficientaiKainai_Metodas)
        z.Add("1")
        y.Add(z)
        z = New XElement(KoeficientaiSanaudoms_Kam)
        z.Add("1")
        y.Add(z)
        z = New XElement(KoeficientaiSanaudoms_Metodas)
        z.Add("1")
        y.Add(z)

        ' Resursai is attached only after all 28 of its children are in it; y is then rebound to a
        ' new Ikainiai element, which leaves the attached Resursai as it is.
        v.Add(y)

        y = New XElement(Ikainiai)
        z = New XElement(Apvalinimas_Kaina_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Kaina_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_Tikrasis)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Apvalinimas_Suma_Rodomas)
        z.Add("1") 'number of decimals
        y.Add(z)
        z = New XElement(Suma_metodas)
        z.Add("1")
        y.Add(z)
        v.Add(y)
        ' Skyriai is built in one expression with four children. Because its tag names repeat
        ' those in Ikainiai, GetElementsByTagName("Suma_metodas") on a fresh file returns four
        ' nodes with texts 1, 0, 1, 0: the Ikainiai node and then the Skyriai node for each
        ' Metodika.
        v.Add(New XElement(Skyriai, New XElement(Suma_metodas, "0"), New XElement(SumaS_metodas, "0"), New XElement(Apvalinimas_Suma_Tikrasis, "-1"), New XElement(Apvalinimas_Suma_Rodomas, "-1")))


        ' y is reused a third time, now for the column container that closes the first entry.
        y = New XElement(PapildomiStulepliai)
        z = New XElement(Stulpelis_NR_1)
        ' The seven column numbers run from 27 to 33 in step with the pair index, and each is
        ' followed by its Reiksme element.
        z.Add("27")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_1)
        z.Add("")
        y.Add(z)

        z = New XElement(Stulpelis_NR_2)
        z.Add("28")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_2)
        z.Add("")
        y.Add(z)

        z = New XElement(Stulpelis_NR_3)
        z.Add("29")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_3)
        z.Add("")
        y.Add(z)

        z = New XElement(Stulpelis_NR_4)
        z.Add("30")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_4)
        z.Add("")
        y.Add(z)

        z = New XElement(Stulpelis_NR_5)
        z.Add("31")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_5)
        z.Add("")
        y.Add(z)

        z = New XElement(Stulpelis_NR_6)
        z.Add("32")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_6)
        z.Add("")
        y.Add(z)

        z = New XElement(Stulpelis_NR_7)
        z.Add("33")
        y.Add(z)
        z = New XElement(Stulpelis_Reiksme_7)
        z.Add("")
        y.Add(z)

        v.Add(y)

        ' v is added to d only once it is complete, before the second entry is started; the list
        ' box later shows the entries in this insertion order.
        d.Add(v)


        '__________primarily "Fiksuota kaina "_______________
        Dim v2 As XElement
        Dim y2 As XElement
        Dim z2 As XElement
        ' The second entry rebuilds every element from new rather than reusing v's nodes, so the
        ' two entries share no nodes; x is reused for its SkaičiavimaiMatomuTikslumu element.
        v2 = New XElement(Metodika)
        v2.Add(New XAttribute(Metodika_Attributes, "Fiksuota kaina"))
        x = New XElement(SkaičiuotiMatomuTikslumu)
        x.Add("0")
        v2.Add(x)
        y2 = New XElement(Resursai)
        z2 = New XElement(Apvalinimas_Kaina_DarboJega_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kaina_DarboJega_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Norma_DarboJega_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Norma_DarboJega_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kiekis_DarboJega_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kiekis_DarboJega_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_DarboJega_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_DarboJega_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)

        z2 = New XElement(Apvalinimas_Kaina_Medziagos_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kaina_Medziagos_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Norma_Medziagos_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Norma_Medziagos_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kiekis_Medziagos_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kiekis_Medziagos_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_Medziagos_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_Medziagos_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)

        z2 = New XElement(Apvalinimas_Kaina_Mechanizmai_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kaina_Mechanizmai_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Norma_Mechanizmai_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Norma_Mechanizmai_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kiekis_Mechanizmai_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kiekis_Mechanizmai_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_Mechanizmai_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_Mechanizmai_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)


        z2 = New XElement(KoeficientaiKainai_Kam)
        z2.Add("1")
        y2.Add(z2)
        z2 = New XElement(KoeficientaiKainai_Metodas)
        z2.Add("1")
        y2.Add(z2)
        z2 = New XElement(KoeficientaiSanaudoms_Kam)
        z2.Add("1")
        y2.Add(z2)
        z2 = New XElement(KoeficientaiSanaudoms_Metodas)
        z2.Add("1")
        y2.Add(z2)

        v2.Add(y2)

        y2 = New XElement(Ikainiai)
        z2 = New XElement(Apvalinimas_Kaina_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Kaina_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_Tikrasis)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Apvalinimas_Suma_Rodomas)
        z2.Add("1") 'number of decimals
        y2.Add(z2)
        z2 = New XElement(Suma_metodas)
        z2.Add("1")
        y2.Add(z2)
        v2.Add(y2)
        v2.Add(New XElement(Skyriai, New XElement(Suma_metodas, "0"), New XElement(SumaS_metodas, "0"), New XElement(Apvalinimas_Suma_Tikrasis, "-1"), New XElement(Apvalinimas_Suma_Rodomas, "-1")))

        ' In this block the roles are swapped: z2 holds the PapildomiStulpeliai container and z
        ' holds the columns added to it, so any new column here must be added to z2.
        z2 = New XElement(PapildomiStulepliai)
        z = New XElement(Stulpelis_NR_1)
        z.Add("27")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_1)
        z.Add("")
        z2.Add(z)

        z = New XElement(Stulpelis_NR_2)
        z.Add("28")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_2)
        z.Add("")
        z2.Add(z)

        z = New XElement(Stulpelis_NR_3)
        z.Add("29")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_3)
        z.Add("")
        z2.Add(z)

        z = New XElement(Stulpelis_NR_4)
        z.Add("30")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_4)
        z.Add("")
        z2.Add(z)

        z = New XElement(Stulpelis_NR_5)
        z.Add("31")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_5)
        z.Add("")
        z2.Add(z)

        z = New XElement(Stulpelis_NR_6)
        z.Add("32")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_6)
        z.Add("")
        z2.Add(z)

        z = New XElement(Stulpelis_NR_7)
        z.Add("33")
        z2.Add(z)
        z = New XElement(Stulpelis_Reiksme_7)
        z.Add("")
        z2.Add(z)

        ' Attaching z2 makes PapildomiStulpeliai the last child of the second Metodika, matching
        ' the layout of the first entry.
        v2.Add(z2)


        ' The root now holds exactly two Metodika children, so a list filled from a fresh file
        ' shows two items.
        d.Add(v2)


        '______________________________________________
        Try
            ' Saving replaces any file of that name in the program folder with the tree built
            ' above.
            d.Save(System.Windows.Forms.Application.StartupPath & "\metodikos.xml")
        Catch ex As Exception
            ' If the save fails, the message is shown and no file exists afterwards; when called
            ' from LoadMetodikos, the later Load then fails as well and that method shows its own
            ' error too.
            MsgBox(ex.Message)
            Return
        End Try

    End Sub


    ''' <summary>
    ''' Loads metodikos.xml from the program folder into frmMain.Metodikos, writing the defaults first
    ''' when the file is missing, and lists the methodologies in ListBox1.
    ''' </summary>
    Public Sub LoadMetodikos()
        Try
            ' Defaults are written only when the file is absent; an existing file is loaded as it
            ' is, even one with no Metodika entries.
            If Not IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\metodikos.xml") Then _MetodikosFirstSave()
            ' Every call creates a new XmlDocument in frmMain.Metodikos, so a reference kept to
            ' the earlier document no longer matches what the shared field holds.
            frmMain.Metodikos = New Xml.XmlDocument
            frmMain.Metodikos.Load(System.Windows.Forms.Application.StartupPath & "\metodikos.xml")
            ' Clearing before refilling stops repeated calls from adding the entries twice; names
            ' that repeat within the file are still each listed.
            ListBox1.Items.Clear()
            ' GetElementsByTagName searches all depths in document order, so a fresh file lists
            ' Standartinė and then Fiksuota kaina. A Metodika without a Name attribute makes
            ' Attributes("Name") Nothing, and the loop then throws into the Catch with the list
            ' only partly filled.
            For Each XN As Xml.XmlNode In frmMain.Metodikos.GetElementsByTagName("Metodika")
                ListBox1.Items.Add(XN.Attributes("Name").Value)
            Next
        Catch ex As Exception
            ' Any failure to read or parse the file ends up here; frmMain.Metodikos may then hold
            ' a new, empty document.
            MsgBox("Klaida užkraunant metodikas: " + ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        End Try
    End Sub

    ''' <summary>
    ''' Saving is left entirely to SaveMetodikos; this handler adds no checks of its own.
    ''' </summary>
    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        SaveMetodikos()
    End Sub


    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' The list fires this with SelectedIndex -1 when the selected item is removed (a delete):
        ' SelectedItem is then Nothing, no methodology matches "" and the controls stay as they are.
        LoadMetodikos_Attributes(CStr(ListBox1.SelectedItem))
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' A method must be selected; with SelectedIndex -1 the handler returns before
        ' AddForm_metodikos is reached.
        If ListBox1.SelectedIndex < 0 Then Return
        AddForm_metodikos(CStr(ListBox1.Items(ListBox1.SelectedIndex)))
    End Sub

    Private Sub SimpleButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton3.Click
        ' A selected item is required; with SelectedIndex -1 the handler returns before
        ' DeleteForm_metodikos is called.
        If ListBox1.SelectedIndex < 0 Then Return
        DeleteForm_metodikos(CStr(ListBox1.Items(ListBox1.SelectedIndex)))
    End Sub

    Private Sub SimpleButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton4.Click
        ' A selected item is required; with SelectedIndex -1 the handler returns before
        ' EditForm_metodikos is called.
        If ListBox1.SelectedIndex < 0 Then Return
        EditForm_metodikos(CStr(ListBox1.Items(ListBox1.SelectedIndex)))
    End Sub


    Private Sub SimpleButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton5.Click
        ' SendKeys types into whichever control holds focus when the keys are processed, so the
        ' token reaches the intended editor only if the button click has not taken focus. The
        ' bracketed tokens cover KAINA, KIEKIS, SUMA and the three resource groups.
        SendKeys.Send("[KAINA]")
    End Sub

    Private Sub SimpleButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton6.Click
        SendKeys.Send("[KIEKIS]")
    End Sub

    Private Sub SimpleButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton7.Click
        SendKeys.Send("[SUMA]")
    End Sub

    Private Sub SimpleButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton8.Click
        SendKeys.Send("[DARBAS]")
    End Sub

    Private Sub SimpleButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton9.Click
        SendKeys.Send("[MEDZIAGOS]")
    End Sub

    Private Sub SimpleButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton10.Click
        SendKeys.Send("[MECHANIZMAI]")
    End Sub


    Private Sub SimpleButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton13.Click
        ' Button numbers run downward while the suffixes run forward: 13 sends _DJ, 12 sends _MED,
        ' 11 sends _MECH, and 23 sends the plain Netto. None of the SendKeys signs + ^ % ~ ( ) { }
        ' occur in these strings, so each character is typed as written.
        SendKeys.Send("Netto_DJ")
    End Sub

    Private Sub SimpleButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton12.Click
        SendKeys.Send("Netto_MED")
    End Sub

    Private Sub SimpleButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton11.Click
        SendKeys.Send("Netto_MECH")
    End Sub

    Private Sub SimpleButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton23.Click
        SendKeys.Send("Netto")
    End Sub

    Private Sub SimpleButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton25.Click
        ' The same scheme applies: 25 sends the plain PriesPVM, then 19, 18 and 17 send the _DJ,
        ' _MED and _MECH forms.
        SendKeys.Send("PriesPVM")
    End Sub

    Private Sub SimpleButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton19.Click
        SendKeys.Send("PriesPVM_DJ")
    End Sub

    Private Sub SimpleButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton18.Click
        SendKeys.Send("PriesPVM_MED")
    End Sub

    Private Sub SimpleButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton17.Click
        SendKeys.Send("PriesPVM_MECH")
    End Sub

    Private Sub SimpleButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton26.Click
        ' 26 sends Total, then 22, 21 and 20 send Total_DJ, Total_MED and Total_MECH.
        SendKeys.Send("Total")
    End Sub

    Private Sub SimpleButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton22.Click
        SendKeys.Send("Total_DJ")
    End Sub

    Private Sub SimpleButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton21.Click
        SendKeys.Send("Total_MED")
    End Sub

    Private Sub SimpleButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton20.Click
        SendKeys.Send("Total_MECH")
    End Sub

    ''' <summary>
    ''' CheckedChanged is raised on every change of RadioButton2, whether it becomes checked or
    ''' unchecked and whether a user or code changes it, so both other buttons are set each time.
    ''' Setting Checked on a radio button clears the other radio buttons in its container.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        RadioButton12.Checked = True
        RadioButton7.Checked = True

    End Sub


End Class
