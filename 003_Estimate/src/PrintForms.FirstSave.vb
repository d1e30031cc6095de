' Writes and reads printforms.xml in the executable's folder, which holds named print-form
' presets. _FirstSave builds five default presets as a VB XML literal and saves them, replacing
' the file. LoadForms reads the same file into the module-level g document and adds each
' PrintForm's Name attribute to a list box in document order. It then passes the first listed name
' to LoadForm_Attributes. LoadForms needs the file to exist, so _FirstSave, or another writer of
' the same layout, must have run first. The two methods share only the file path and the element
' and attribute names PrintForms, PrintForm and Name.
Imports DevExpress.XtraEditors
Imports System.Xml
Imports System.Xml.Linq
Partial Module PrintForms
    ''' <summary>
    ''' Builds the default presets file from nothing and takes no input. Any existing printforms.xml
    ''' is overwritten, so presets saved there earlier are lost each time this runs.
    ''' </summary>
    Sub _FirstSave()
        Dim ns As XNamespace = ""

        ' root receives the XML literal below, which VB turns into an XElement tree at run time.
        ' The presets therefore exist only in this literal, and changing a default means editing
        ' it.
        Dim root As XElement


        ' One XName per element or attribute name in the preset layout, each spelled exactly as in
        ' the literal. That includes DoNotPrintEmptySectios, so any code matching elements by
        ' these names must keep the same spelling.
        Dim xlListnames As XName, xlClist As XName, xlCname As XName, xlTplName As XName, xlTplVariant As XName, xlWithIndice_value As XName, xlCalculations As XName
        Dim xlColumns As XName, xlColumn As XName, xlRows As XName, xlRow As XName
        Dim xlSwapCostAndQuality As XName, xlUnboldTasks As XName, xlUnboldSections As XName, xlDoNotPrintZeroValuedRows As XName, xlDoNotPrintEmptySectios As XName
        Dim xlPrintBaseCosts As XName, xlPrintBaseNorms As XName

        ' XName lookups compare both namespace and local name, case included. These names
        ' therefore match only elements whose local name is exactly the string given here.
        xlListnames = ns.GetName("PrintForms") 'sarasas
        xlClist = ns.GetName("PrintForm") 'forma
        xlCname = ns.GetName("Name") 'Atributas forma
        xlTplName = ns.GetName("Template")
        xlTplVariant = ns.GetName("TemplateVariant")
        xlColumns = ns.GetName("Columns")
        xlColumn = ns.GetName("Column")

        ' Rows and Row mirror Columns and Column. Both hold named entries whose text is 1 or 0,
        ' but the column list spells Mechanzimai while the row list spells Mechanizmai, so each
        ' must be matched with its own spelling.
        xlRows = ns.GetName("Rows")
        xlRow = ns.GetName("Row")

        ' WithIndice_value holds a plain number, 55 in every preset. Calculations is a 1 or 0 flag
        ' and is 1 in all five presets.
        xlWithIndice_value = ns.GetName("WithIndice_value")
        xlCalculations = ns.GetName("Calculations")
        xlSwapCostAndQuality = ns.GetName("SwapCostAndQuality") '"Priesdėlių kaina pakeista su Priesdėlių kokybe"
        xlUnboldTasks = ns.GetName("UnboldTasks") 'Antraštėse pašalinti bold (darbų)"
        xlUnboldSections = ns.GetName("UnboldSections") 'Antraštėse pašalinti bold (skyrių, poskyrių)"
        xlDoNotPrintZeroValuedRows = ns.GetName("DoNotPrintZeroValuedRows") 'Neatspausdinti nulines eilutes"
        xlDoNotPrintEmptySectios = ns.GetName("DoNotPrintEmptySectios") 'Neatspausdinti tuščius skyrius bei poskyrius"
        xlPrintBaseCosts = ns.GetName("PrintBaseCosts") 'Atspausdinti pagrindu naudotus bazinius įkainius bei jų kodus"
        xlPrintBaseNorms = ns.GetName("PrintBaseNorms") 'Atspausdinti pagrindu naudotas bazines sąnaudų normas bei jų kodus"

        ' Five presets in a fixed order: "Pilna plati", "Pilna siaura", "Be resursų",
        ' "Konkursinė" and the act form "F2"; Picture is the image index in the forms gallery. Column and Row values are 1 to show and 0 to hide. For example, "Pilna
        ' siaura" differs from "Pilna plati" only by hiding the Darbas, Medžiagos and Mechanzimai
        ' columns. SwapCostAndQuality holds TRUE or FALSE; the other flags hold a check state, 1 or 0,
        ' as SaveForms writes and LoadForm_Attributes reads them.
        root = <PrintForms>
                   <PrintForm Name="Pilna plati" Picture="1">
                       <Template>samata.tpl</Template>
                       <TemplateVariant>0</TemplateVariant>
                       <Columns>
                           <Column Name="Eil.Nr.">1</Column>
                           <Column Name="Pavadinimas">1</Column>
                           <Column Name="Kodas">1</Column>
                           <Column Name="Mato vnt">1</Column>
                           <Column Name="Norma">1</Column>
                           <Column Name="Kaina">1</Column>
                           <Column Name="Kiekis">1</Column>
                           <Column Name="Suma">1</Column>
                           <Column Name="Darbas">1</Column>
                           <Column Name="Medžiagos">1</Column>
                           <Column Name="Mechanzimai">1</Column>
                       </Columns>
                       <Rows>
                           <Row Name="Darbas">1</Row>
                           <Row Name="Medžiagos">1</Row>
                           <Row Name="Mechanizmai">1</Row>
                           <Row Name="Įrengimai">1</Row>
                           <Row Name="Su požymiu">1</Row>
                           <Row Name="Įkainiai">1</Row>
                           <Row Name="Skyriai, poskyriai">1</Row>
                           <Row Name="Pastabos">1</Row>
                       </Rows>
                       <WithIndice_value>55</WithIndice_value>
                       <Calculations>1</Calculations>
                       <SwapCostAndQuality>TRUE</SwapCostAndQuality>
                       <UnboldTasks>0</UnboldTasks>
                       <UnboldSections>0</UnboldSections>
                       <DoNotPrintZeroValuedRows>1</DoNotPrintZeroValuedRows>
                       <DoNotPrintEmptySectios>1</DoNotPrintEmptySectios>
                       <PrintBaseCosts>0</PrintBaseCosts>
                       <PrintBaseNorms>0</PrintBaseNorms>
                   </PrintForm>
                   <PrintForm Name="Pilna siaura" Picture="0">
                       <Template>samata.tpl</Template>
                       <TemplateVariant>0</TemplateVariant>
                       <Columns>
                           <Column Name="Eil.Nr.">1</Column>
                           <Column Name="Pavadinimas">1</Column>
                           <Column Name="Kodas">1</Column>
                           <Column Name="Mato vnt">1</Column>
                           <Column Name="Norma">1</Column>
                           <Column Name="Kaina">1</Column>
                           <Column Name="Kiekis">1</Column>
                           <Column Name="Suma">1</Column>
                           <Column Name="Darbas">0</Column>
                           <Column Name="Medžiagos">0</Column>
                           <Column Name="Mechanzimai">0</Column>
                       </Columns>
                       <Rows>
                           <Row Name="Darbas">1</Row>
                           <Row Name="Medžiagos">1</Row>
                           <Row Name="Mechanizmai">1</Row>
                           <Row Name="Įrengimai">1</Row>
                           <Row Name="Su požymiu">1</Row>
                           <Row Name="Įkainiai">1</Row>
                           <Row Name="Skyriai, poskyriai">1</Row>
                           <Row Name="Pastabos">1</Row>
                       </Rows>
                       <WithIndice_value>55</WithIndice_value>
                       <Calculations>1</Calculations>
                       <SwapCostAndQuality>TRUE</SwapCostAndQuality>
                       <UnboldTasks>0</UnboldTasks>
                       <UnboldSections>0</UnboldSections>
                       <DoNotPrintZeroValuedRows>1</DoNotPrintZeroValuedRows>
                       <DoNotPrintEmptySectios>1</DoNotPrintEmptySectios>
                       <PrintBaseCosts>0</PrintBaseCosts>
                       <PrintBaseNorms>0</PrintBaseNorms>
                   </PrintForm>
                   <PrintForm Name="Be resursų" Picture="2">
                       <Template>samataBR.tpl</Template>
                       <TemplateVariant>0</TemplateVariant>
                       <Columns>
                           <Column Name="Eil.Nr.">1</Column>
                           <Column Name="Pavadinimas">1</Column>
                           <Column Name="Kodas">1</Column>
                           <Column Name="Mato vnt">1</Column>
                           <Column Name="Norma">0</Column>
                           <Column Name="Kaina">1</Column>
                           <Column Name="Kiekis">1</Column>
                           <Column Name="Suma">1</Column>
                           <Column Name="Darbas">0</Column>
                           <Column Name="Medžiagos">0</Column>
                           <Column Name="Mechanzimai">0</Column>
                       </Columns>
                       <Rows>
                           <Row Name="Darbas">1</Row>
                           <Row Name="Medžiagos">1</Row>
                           <Row Name="Mechanizmai">1</Row>
                           <Row Name="Įrengimai">1</Row>
                           <Row Name="Su požymiu">1</Row>
                           <Row Name="Įkainiai">1</Row>
                           <Row Name="Skyriai, poskyriai">1</Row>
                           <Row Name="Pastabos">1</Row>
                       </Rows>
                       <WithIndice_value>55</WithIndice_value>
                       <Calculations>1</Calculations>
                       <SwapCostAndQuality>FALSE</SwapCostAndQuality>
                       <UnboldTasks>1</UnboldTasks>
                       <UnboldSections>1</UnboldSections>
                       <DoNotPrintZeroValuedRows>1</DoNotPrintZeroValuedRows>
                       <DoNotPrintEmptySectios>1</DoNotPrintEmptySectios>
                       <PrintBaseCosts>0</PrintBaseCosts>
                       <PrintBaseNorms>0</PrintBaseNorms>
                   </PrintForm>
                   <PrintForm Name="Konkursinė" Picture="3">
                       <Template>samataK.tpl</Template>
                       <TemplateVariant>0</TemplateVariant>
                       <Columns>
                           <Column Name="Eil.Nr.">1</Column>
                           <Column Name="Pavadinimas">1</Column>
                           <Column Name="Kodas">1</Column>
                           <Column Name="Mato vnt">1</Column>
                           <Column Name="Norma">0</Column>
                           <Column Name="Kaina">1</Column>
                           <Column Name="Kiekis">1</Column>
                           <Column Name="Suma">1</Column>
                           <Column Name="Darbas">0</Column>
                           <Column Name="Medžiagos">0</Column>
                           <Column Name="Mechanzimai">0</Column>
                       </Columns>
                       <Rows>
                           <Row Name="Darbas">1</Row>
                           <Row Name="Medžiagos">1</Row>
                           <Row Name="Mechanizmai">1</Row>
                           <Row Name="Įrengimai">1</Row>
                           <Row Name="Su požymiu">1</Row>
                           <Row Name="Įkainiai">1</Row>
                           <Row Name="Skyriai, poskyriai">1</Row>
                           <Row Name="Pastabos">1</Row>
                       </Rows>
                       <WithIndice_value>55</WithIndice_value>
                       <Calculations>1</Calculations>
                       <SwapCostAndQuality>FALSE</SwapCostAndQuality>
                       <UnboldTasks>1</UnboldTasks>
                       <UnboldSections>1</UnboldSections>
                       <DoNotPrintZeroValuedRows>1</DoNotPrintZeroValuedRows>
                       <DoNotPrintEmptySectios>1</DoNotPrintEmptySectios>
                       <PrintBaseCosts>0</PrintBaseCosts>
                       <PrintBaseNorms>0</PrintBaseNorms>
                   </PrintForm>
                   <PrintForm Name="F2" Picture="2">
                       <Template>AktoF2</Template>
                       <TemplateVariant>Standartinė</TemplateVariant>
                       <Columns>
                           <Column Name="Eil.Nr.">1</Column>
                           <Column Name="Pavadinimas">1</Column>
                           <Column Name="Kodas">1</Column>
                           <Column Name="Mato vnt">1</Column>
                           <Column Name="Norma">0</Column>
                           <Column Name="Kaina">1</Column>
                           <Column Name="Kiekis">1</Column>
                           <Column Name="Suma">1</Column>
                           <Column Name="Darbas">0</Column>
                           <Column Name="Medžiagos">0</Column>
                           <Column Name="Mechanzimai">0</Column>
                       </Columns>
                       <Rows>
                           <Row Name="Darbas">1</Row>
                           <Row Name="Medžiagos">1</Row>
                           <Row Name="Mechanizmai">1</Row>
                           <Row Name="Įrengimai">1</Row>
                           <Row Name="Su požymiu">1</Row>
                           <Row Name="Įkainiai">1</Row>
                           <Row Name="Skyriai, poskyriai">1</Row>
                           <Row Name="Pastabos">1</Row>
                       </Rows>
                       <WithIndice_value>55</WithIndice_value>
                       <Calculations>1</Calculations>
                       <SwapCostAndQuality>FALSE</SwapCostAndQuality>
                       <UnboldTasks>1</UnboldTasks>
                       <UnboldSections>1</UnboldSections>
                       <DoNotPrintZeroValuedRows>1</DoNotPrintZeroValuedRows>
                       <DoNotPrintEmptySectios>1</DoNotPrintEmptySectios>
                       <PrintBaseCosts>0</PrintBaseCosts>
                       <PrintBaseNorms>0</PrintBaseNorms>
                   </PrintForm>
               </PrintForms>

        ' Application.StartupPath has no trailing separator, which is why a backslash is prepended
        ' before the file name. XElement.Save writes root as the document element with an XML
        ' declaration and overwrites any file already at that path.
        root.Save(Application.StartupPath + "\printforms.xml")
    End Sub

    ''' <summary>
    ''' Fills _List with the preset names from printforms.xml, then shows the settings of the first
    ''' listed item. Items are only added here, never cleared, so a second call lists every name
    ''' again. Items(0) then still refers to whatever was first before the call.
    ''' </summary>
    Sub LoadForms(ByRef _List As ListBoxControl)
        ' A new XmlDocument replaces whatever g held before, so after this call g reflects only
        ' the file as just read.
        g = New XmlDocument
        ' Load throws if the file is missing or is not well-formed XML, and nothing in this method
        ' catches that. Callers must ensure _FirstSave or a save has produced the file.
        g.Load(Application.StartupPath + "\printforms.xml")
        ' GetElementsByTagName matches PrintForm at any depth and returns the nodes in document
        ' order, so the list follows file order. For the file _FirstSave writes, that order is
        ' Pilna plati, Pilna siaura, Be resursų, Konkursinė, F2.
        For Each i As XmlNode In g.GetElementsByTagName("PrintForm")
            ' Attributes("Name") is Nothing for a PrintForm without a Name attribute, and reading
            ' Value then throws. Two presets with the same name become two separate list items.
            _List.Items.Add(i.Attributes("Name").Value)
        Next
        ' With the file from _FirstSave and an empty list beforehand, this passes "Pilna plati".
        ' If the file has no PrintForm elements and the list was empty, Items(0) has no item to
        ' return and the call throws.
        LoadForm_Attributes(CStr(_List.Items(0)))
    End Sub



End Module
