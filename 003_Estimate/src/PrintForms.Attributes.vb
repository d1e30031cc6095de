' Reads print-form definitions from printforms.xml in the startup folder into the shared
' XmlDocument g. It lists each form in the ribbon gallery and copies a chosen form's settings into
' the PrintForms_parameters controls. LoadFormsGallery has to run before LoadForm_Attributes,
' because the latter queries g. LoadForm_Attributes ends by calling LoadVariants, which fills the
' variant list from template files whose names start with the loaded template name.
Imports System.IO
Imports DevExpress.XtraBars
Imports excel2 = SpreadsheetGear

Partial Module PrintForms

    Sub LoadFormsGallery()
        Try


            Dim gallery = frmMain.galleryForms
            ' The target group comes from the first existing gallery item, so the gallery must
            ' already hold at least one item. An empty gallery or a failed cast throws, and the
            ' Catch below handles it.
            Dim ggroup As DevExpress.XtraBars.Ribbon.GalleryItemGroup = TryCast(gallery.Gallery.GetAllItems()(0), DevExpress.XtraBars.Ribbon.GalleryItem).GalleryGroup
            ggroup.Items.Clear()

            ' g is replaced on every call, so later XPath lookups in LoadForm_Attributes see the
            ' file as it was just loaded.
            g = New System.Xml.XmlDocument
            ' _FirstSave runs only when the file is missing, and Load then reads from the same
            ' path.
            If Not IO.File.Exists(Application.StartupPath + "\printforms.xml") Then _FirstSave()
            g.Load(Application.StartupPath + "\printforms.xml")

            Dim gr As System.Xml.XmlNode
            Dim ggi As DevExpress.XtraBars.Ribbon.GalleryItem
            frmMain.galleryForms.Gallery.GetAllItems.Clear()
            ' Every PrintForm element in the document is taken in document order, so the gallery
            ' order follows the file order.
            For Each gr In g.GetElementsByTagName("PrintForm")
                ggi = New DevExpress.XtraBars.Ribbon.GalleryItem
                ' A PrintForm without a Name or Picture attribute throws here. Items added before
                ' it stay in the group, and the rest are skipped.
                ggi.Caption = gr.Attributes("Name").Value
                ' The Picture text is implicitly converted to an integer image index, so a
                ' non-numeric value throws.
                ggi.ImageIndex = gr.Attributes("Picture").Value
                ggroup.Items.Add(ggi)
            Next
        Catch ex As Exception
            ' Any failure is shown as a critical message box that includes the file path, and
            ' loading stops there.
            MsgBox("Klaida užkraunant formų parametrus (" + Application.StartupPath + "\printforms.xml): " + ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        End Try

    End Sub

    Sub LoadForm_Attributes(ByVal PrintFormName As String)

        ' The form name is placed between double quotes in the XPath, so it must not contain a
        ' double quote itself. When no form matches, the controls and variants are left unchanged.
        Dim ff As System.Xml.XmlNode = g.SelectSingleNode("//PrintForm[@Name=""" + PrintFormName + """]")
        If ff Is Nothing = False Then

            ' Child elements are matched by tag name and unknown tags are ignored. If a tag
            ' appears twice, the later one wins.
            For Each att As System.Xml.XmlNode In ff.ChildNodes
                Select Case att.Name
                    Case "Template"
                        PrintForms_parameters.TemplateFile.Text = att.InnerText
                    Case "TemplateVariant"
                        PrintForms_parameters.TemplateVariant.Text = att.InnerText
                    Case "SwapCostAndQuality"
                        ' Only the exact uppercase text "TRUE" checks the box, so "True" or "1"
                        ' unchecks it.
                        PrintForms_parameters.SwapCostAndQuantity.Checked = att.InnerText = "TRUE"
                    Case "UnboldTasks"
                        ' Val reads the leading number and converts it to a CheckState, so "1"
                        ' gives Checked, "2" gives Indeterminate, and non-numeric text gives 0,
                        ' which is Unchecked.
                        PrintForms_parameters.Bolds.Items(0).CheckState = Val(att.InnerText)
                    Case "UnboldSections"
                        PrintForms_parameters.Bolds.Items(1).CheckState = Val(att.InnerText)
                    Case "DoNotPrintZeroValuedRows"
                        PrintForms_parameters.ZeroSums.Items(0).CheckState = Val(att.InnerText)
                    Case "DoNotPrintEmptySectios"
                        PrintForms_parameters.ZeroSums.Items(1).CheckState = Val(att.InnerText)
                    Case "PrintBaseNorms"
                        PrintForms_parameters.BaseValues.Items(0).CheckState = Val(att.InnerText)
                    Case "PrintBaseCosts"
                        PrintForms_parameters.BaseValues.Items(1).CheckState = Val(att.InnerText)
                    Case "Columns"
                        For Each colatt As System.Xml.XmlNode In att.ChildNodes
                            ' Each column entry is matched by its Name attribute to a fixed list
                            ' position from 0 to 10. An entry without Name throws, and there is no
                            ' handler in this method, so the exception reaches the caller.
                            Select Case colatt.Attributes("Name").Value
                                Case "Eil.Nr."
                                    PrintForms_parameters.Columns.Items(0).CheckState = Val(colatt.InnerText)
                                Case "Pavadinimas"
                                    PrintForms_parameters.Columns.Items(1).CheckState = Val(colatt.InnerText)
                                Case "Kodas"
                                    PrintForms_parameters.Columns.Items(2).CheckState = Val(colatt.InnerText)
                                Case "Mato vnt"
                                    PrintForms_parameters.Columns.Items(3).CheckState = Val(colatt.InnerText)
                                Case "Norma"
                                    PrintForms_parameters.Columns.Items(4).CheckState = Val(colatt.InnerText)
                                Case "Kaina"
                                    PrintForms_parameters.Columns.Items(5).CheckState = Val(colatt.InnerText)
                                Case "Kiekis"
                                    PrintForms_parameters.Columns.Items(6).CheckState = Val(colatt.InnerText)
                                Case "Suma"
                                    PrintForms_parameters.Columns.Items(7).CheckState = Val(colatt.InnerText)
                                Case "Darbas"
                                    PrintForms_parameters.Columns.Items(8).CheckState = Val(colatt.InnerText)
                                Case "Medžiagos"
                                    PrintForms_parameters.Columns.Items(9).CheckState = Val(colatt.InnerText)
                                Case "Mechanzimai"
                                    PrintForms_parameters.Columns.Items(10).CheckState = Val(colatt.InnerText)
                            End Select
                        Next
                    Case "Rows"
                        For Each rowatt As System.Xml.XmlNode In att.ChildNodes
                            ' Row names are split across two lists: the first five map to Rows1
                            ' positions 0–4 and the last three map to Rows2 positions 0–2.
                            Select Case rowatt.Attributes("Name").Value
                                Case "Darbas"
                                    PrintForms_parameters.Rows1.Items(0).CheckState = Val(rowatt.InnerText)
                                Case "Medžiagos"
                                    PrintForms_parameters.Rows1.Items(1).CheckState = Val(rowatt.InnerText)
                                Case "Mechanizmai"
                                    PrintForms_parameters.Rows1.Items(2).CheckState = Val(rowatt.InnerText)
                                Case "Įrengimai"
                                    PrintForms_parameters.Rows1.Items(3).CheckState = Val(rowatt.InnerText)
                                Case "Su požymiu"
                                    PrintForms_parameters.Rows1.Items(4).CheckState = Val(rowatt.InnerText)
                                Case "Įkainiai"
                                    PrintForms_parameters.Rows2.Items(0).CheckState = Val(rowatt.InnerText)
                                Case "Skyriai, poskyriai"
                                    PrintForms_parameters.Rows2.Items(1).CheckState = Val(rowatt.InnerText)
                                Case "Pastabos"
                                    PrintForms_parameters.Rows2.Items(2).CheckState = Val(rowatt.InnerText)
                            End Select
                        Next
                    Case "WithIndice_value"
                        PrintForms_parameters.SuPozymiu_value.Text = att.InnerText
                    Case "Calculations"
                        ' The number becomes a zero-based index, so "2" selects the third entry.
                        PrintForms_parameters.Calculations.SelectedIndex = Val(att.InnerText)
                    Case "CostDigits"
                        PrintForms_parameters.CostDigits.Value = Val(att.InnerText)
                    Case "SumDigits"
                        PrintForms_parameters.SumDigits.Value = Val(att.InnerText)
                    Case "CopyEndingComments"
                        PrintForms_parameters.cbCopyEndingComments.CheckState = Val(att.InnerText)
                    Case "Coefs"
                        PrintForms_parameters.RadioGroup1.SelectedIndex = Val(att.InnerText)

                End Select

            Next
            ' This runs after every child has been read, so the variants match the Template just
            ' loaded. If the form has no Template, whatever text the box already held is used.
            LoadVariants(PrintForms_parameters.TemplateFile.Text)

        End If
    End Sub

    Sub LoadVariants(ByVal TemplateFile As String)
        ' Searches only the top level of the Templates folder beside the startup folder's parent,
        ' using a pattern such as Name.*.xls.
        Dim Files = My.Computer.FileSystem.GetFiles(System.IO.Directory.GetParent(Application.StartupPath).FullName + "\Templates\", FileIO.SearchOption.SearchTopLevelOnly, TemplateFile + ".*.xls")
        Dim Variantas As String
        ' The list is cleared even when no files match, so it can end up empty.
        PrintForms_parameters.TemplateVariant.Properties.Items.Clear()
        For Each Variantas In Files
            ' Strips the folder, the template prefix and the extension. For example,
            ' ...\Templates\Smeta.A4.xls becomes Smeta.A4.xls, then A4.xls, then A4. Replace is
            ' case-sensitive by default, which is why both extension spellings are removed
            ' separately.
            Variantas = Replace(Variantas, IO.Directory.GetParent(Variantas).FullName + "\", "")
            Variantas = Replace(Variantas, TemplateFile + ".", "")
            Variantas = Replace(Variantas, ".XLS", "")
            Variantas = Replace(Variantas, ".xls", "")
            PrintForms_parameters.TemplateVariant.Properties.Items.Add(Variantas)
        Next
    End Sub

 
End Module
