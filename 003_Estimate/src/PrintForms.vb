' Maintains the print-form definitions held in the shared XmlDocument g. Each PrintForm element is
' found by its Name attribute through an XPath built by FormXPath, then copied, renamed, removed
' or filled from the parameter controls. Every change is written back to printforms.xml in the
' application's startup folder. The add, edit and delete paths also update PrintForms_list and
' call LoadFormsGallery, so the list, the gallery and the file stay in step. g must be loaded
' before any public method here runs, since each one queries it directly.
Imports System.Xml
Imports System.IO.File
Imports Excel = SpreadsheetGear

Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Partial Module PrintForms

#Region "Variables & objects"
    ''' <summary>
    ''' AddForm appends its clones directly under this document's root element, and every public
    ''' method saves the whole document after changing it.
    ''' </summary>
    Public g As XmlDocument
    Public pfXMLFile As XmlDocument
    Private t_cEilNr As Excel.IRange = Nothing
    Private t_cPavadinimas As Excel.IRange = Nothing
    Private t_cKodas As Excel.IRange = Nothing
    Private t_cMatoVnt As Excel.IRange = Nothing
    Private t_cNorma As Excel.IRange = Nothing
    Private t_cKaina As Excel.IRange = Nothing
    Private t_cKiekis As Excel.IRange = Nothing
    Private t_cSuma As Excel.IRange = Nothing
    Private t_cDarbas As Excel.IRange = Nothing
    Private t_cMedziagos As Excel.IRange = Nothing
    Private t_cMechanizmai As Excel.IRange = Nothing
    Private t_cPozymis As Excel.IRange = Nothing
    Private t_cAdditionalStart As Excel.IRange = Nothing  ' qasTotalFrom
    Private t_cAdditionalEnd As Excel.IRange = Nothing '- koment
    Private o_cEilNr As Excel.IRange = Nothing
    Private o_cPavadinimas As Excel.IRange = Nothing
    Private o_cKodas As Excel.IRange = Nothing
    Private o_cMatoVnt As Excel.IRange = Nothing
    Private o_cNorma As Excel.IRange = Nothing
    Private o_cKaina As Excel.IRange = Nothing
    Private o_cKiekis As Excel.IRange = Nothing
    Private o_cSuma As Excel.IRange = Nothing
    Private o_cDarbas As Excel.IRange = Nothing
    Private o_cMedziagos As Excel.IRange = Nothing
    Private o_cMechanizmai As Excel.IRange = Nothing
    Private o_cPozymis As Excel.IRange = Nothing
    Private o_cAdditionalStart As Excel.IRange = Nothing  ' qasTotalFrom
    Private o_cAdditionalEnd As Excel.IRange = Nothing '- koment

    Private MergedPreviously As Boolean = False
#End Region

#Region "XML XPATH rules"
    '//PrintForm[@Name="Blank_form" and @Picture="0"]


#End Region

#Region "Create new form..."
    ''' <summary>
    ''' XPath 1.0 has no escape for quote characters, so the name is wrapped in whichever quote kind
    ''' it lacks. The match is on the exact Name attribute, anywhere in the document.
    ''' </summary>
    Private Function FormXPath(name As String) As String
        Dim lit As String
        If Not name.Contains("""") Then
            lit = """" & name & """"
        ElseIf Not name.Contains("'") Then
            lit = "'" & name & "'"
        Else
            ' A name containing both kinds is split at each double quote and rejoined with concat.
            ' For example, a"b'c becomes concat("a", '"', "b'c").
            lit = "concat(""" & name.Replace("""", """, '""', """) & """)"
        End If
        Return "//PrintForm[@Name=" & lit & "]"
    End Function
    ''' <summary>
    ''' Deep-copies the named form with all its settings and appends it as "&lt;BaseForm&gt;-N" with
    ''' picture 0, where N is the lowest number from 1 that gives a name not yet in use.
    ''' </summary>
    Public Sub AddForm(BaseForm As String)
        Dim _sourceNode As XmlNode = g.SelectSingleNode(FormXPath(BaseForm))
        ' The deep clone carries every child setting (Template, Columns, Rows and so on). It is
        ' detached from the tree until it is appended below.
        Dim _addNode As XmlNode = _sourceNode.CloneNode(True)
        Dim _newName As String = BaseForm & "-1"
        Dim _n As Integer = 1
        ' Suffixes are probed 1, 2, 3 and so on. If Base-1 and Base-2 exist, the new form is
        ' Base-3. If only Base-2 exists, Base-1 is free and is used.
        While g.SelectSingleNode(FormXPath(_newName)) IsNot Nothing
            _n += 1
            _newName = BaseForm & "-" & _n
        End While
        _addNode.Attributes("Name").Value = _newName
        _addNode.Attributes("Picture").Value = "0"
        ' Appended as the last child, so the new form follows all existing ones in the file.
        g.DocumentElement.AppendChild(_addNode)

        ' The node is already in g at this point, so an error from the list update or the save is
        ' only shown to the user and the form stays in memory.
        Try
            PrintForms_parameters.PrintForms_list.Items.Add(_newName)
            g.Save(Application.StartupPath & "\printforms.xml")

            ' Load gallery
            LoadFormsGallery()

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Prefills the dialog with the current name. Nothing changes unless the dialog returns OK.
    ''' </summary>
    Public Sub EditForm(BaseForm As String)
        Dim _sourceNode As XmlNode = g.SelectSingleNode(FormXPath(BaseForm))
        frmFormEdit.TextBox1.Text = _sourceNode.Attributes("Name").Value

        If (frmFormEdit.ShowDialog() = DialogResult.OK) Then


            _sourceNode.Attributes("Name").Value = frmFormEdit.TextBox1.Text
            ' The list entry is replaced at its own index, so its position is kept. If BaseForm is
            ' not in the list, only the XML node is renamed.
            Dim _idx As Integer = PrintForms_parameters.PrintForms_list.Items.IndexOf(BaseForm)
            If _idx >= 0 Then PrintForms_parameters.PrintForms_list.Items(_idx) = frmFormEdit.TextBox1.Text
            Try
                ' The selected image index becomes the picture number. Any error here is
                ' swallowed, so the rename is still saved.
                _sourceNode.Attributes("Picture").Value = frmFormEdit.ImageListBoxControl1.SelectedIndex
            Catch ex As Exception
            End Try
            g.Save(Application.StartupPath & "\printforms.xml")
            LoadFormsGallery()

        End If

    End Sub
    Public Sub DeleteForm(BaseForm As String)
        Dim _sourceNode As XmlNode = g.SelectSingleNode(FormXPath(BaseForm))
        ' Removal goes through the parent node, so the form is deleted wherever it sits in the
        ' tree.
        _sourceNode.ParentNode.RemoveChild(_sourceNode)

        g.Save(Application.StartupPath & "\printforms.xml")
        PrintForms_parameters.PrintForms_list.Items.Remove(BaseForm)
        LoadFormsGallery()

    End Sub
    ''' <summary>
    ''' Copies the current control values into the PrintForm named by the item selected in
    ''' PrintForms_list, then saves the file.
    ''' </summary>
    Public Sub SaveForms()
        Dim _print_format As String
        Dim _found_comment As Boolean = False

        Dim _sourceNode As XmlNode
        _print_format = PrintForms_parameters.PrintForms_list.SelectedItem

        _sourceNode = g.SelectSingleNode(FormXPath(_print_format))

        If _sourceNode IsNot Nothing Then

            ' Only elements already present under the form are updated, except Coefs, which is
            ' appended below if it is missing. Element names not listed here are left unchanged.
            For Each x As XmlNode In _sourceNode.ChildNodes
                Select Case x.Name

                    Case "Template"
                        x.InnerText = PrintForms_parameters.TemplateFile.Text
                    Case "TemplateVariant"
                        x.InnerText = PrintForms_parameters.TemplateVariant.Text

                    Case "SwapCostAndQuality"
                        If PrintForms_parameters.SwapCostAndQuantity.Checked Then
                            x.InnerText = "TRUE"
                        Else
                            x.InnerText = "FALSE"
                        End If

                    Case "UnboldTasks"
                        ' Check states are stored as text. The item index read from each checked
                        ' list must match the order used in these cases.
                        x.InnerText = PrintForms_parameters.Bolds.Items(0).CheckState
                    Case "UnboldSections"
                        x.InnerText = PrintForms_parameters.Bolds.Items(1).CheckState

                    Case "DoNotPrintZeroValuedRows"
                        x.InnerText = PrintForms_parameters.ZeroSums.Items(0).CheckState
                    Case "DoNotPrintEmptySectios"
                        x.InnerText = PrintForms_parameters.ZeroSums.Items(1).CheckState

                    Case "PrintBaseNorms"
                        x.InnerText = PrintForms_parameters.BaseValues.Items(0).CheckState
                    Case "PrintBaseCosts"
                        x.InnerText = PrintForms_parameters.BaseValues.Items(1).CheckState

                    Case "Columns"
                        For Each child As XmlNode In x.ChildNodes
                            ' Columns children are matched by their Name attribute to fixed item
                            ' indexes. The strings must match the XML exactly, and a child with an
                            ' unlisted name keeps its old value.
                            Select Case child.Attributes("Name").Value
                                Case "Eil.Nr."
                                    child.InnerText = PrintForms_parameters.Columns.Items(0).CheckState
                                Case "Pavadinimas"
                                    child.InnerText = PrintForms_parameters.Columns.Items(1).CheckState
                                Case "Kodas"
                                    child.InnerText = PrintForms_parameters.Columns.Items(2).CheckState
                                Case "Mato vnt"
                                    child.InnerText = PrintForms_parameters.Columns.Items(3).CheckState
                                Case "Norma"
                                    child.InnerText = PrintForms_parameters.Columns.Items(4).CheckState
                                Case "Kaina"
                                    child.InnerText = PrintForms_parameters.Columns.Items(5).CheckState
                                Case "Kiekis"
                                    child.InnerText = PrintForms_parameters.Columns.Items(6).CheckState
                                Case "Suma"
                                    child.InnerText = PrintForms_parameters.Columns.Items(7).CheckState
                                Case "Darbas"
                                    child.InnerText = PrintForms_parameters.Columns.Items(8).CheckState
                                Case "Medžiagos"
                                    child.InnerText = PrintForms_parameters.Columns.Items(9).CheckState
                                Case "Mechanzimai"
                                    child.InnerText = PrintForms_parameters.Columns.Items(10).CheckState

                            End Select
                        Next
                    Case "Rows"
                        For Each child As XmlNode In x.ChildNodes
                            ' Rows are split over two check lists. The first five names read Rows1
                            ' items 0 to 4, and the last three read Rows2 items 0 to 2.
                            Select Case child.Attributes("Name").Value
                                Case "Darbas"
                                    child.InnerText = PrintForms_parameters.Rows1.Items(0).CheckState
                                Case "Medžiagos"
                                    child.InnerText = PrintForms_parameters.Rows1.Items(1).CheckState
                                Case "Mechanizmai"
                                    child.InnerText = PrintForms_parameters.Rows1.Items(2).CheckState
                                Case "Įrengimai"
                                    child.InnerText = PrintForms_parameters.Rows1.Items(3).CheckState
                                Case "Su požymiu"
                                    child.InnerText = PrintForms_parameters.Rows1.Items(4).CheckState
                                Case "Įkainiai"
                                    child.InnerText = PrintForms_parameters.Rows2.Items(0).CheckState
                                Case "Skyriai, poskyriai"
                                    child.InnerText = PrintForms_parameters.Rows2.Items(1).CheckState
                                Case "Pastabos"
                                    child.InnerText = PrintForms_parameters.Rows2.Items(2).CheckState
                            End Select
                        Next

                    Case "WithIndice_value"
                        x.InnerText = PrintForms_parameters.SuPozymiu_value.Text

                    Case "Calculations"
                        x.InnerText = PrintForms_parameters.Calculations.SelectedIndex

                    Case "CostDigits"
                        x.InnerText = PrintForms_parameters.CostDigits.Value
                    Case "SumDigits"
                        x.InnerText = PrintForms_parameters.SumDigits.Value

                    Case "CopyEndingComments"
                        x.InnerText = CType(PrintForms_parameters.cbCopyEndingComments.CheckState, String)

                    Case "Coefs"
                        x.InnerText = PrintForms_parameters.RadioGroup1.SelectedIndex
                        ' Records that Coefs exists, so it is not appended a second time after the
                        ' loop.
                        _found_comment = True

                End Select

            Next

            If Not _found_comment Then

                ' Definitions without a Coefs element get one appended as the form's last child.
                ' Closing the writer is what commits the new element to the node.
                Dim xw As XmlWriter = _sourceNode.CreateNavigator.AppendChild
                xw.WriteElementString("Coefs", PrintForms_parameters.RadioGroup1.SelectedIndex)
                xw.Close()
                xw = Nothing

            End If

        End If

        ' The file is saved even when no form matched, writing whatever g currently holds.
        g.Save(Application.StartupPath & "\printforms.xml")

    End Sub

#End Region

#Region "Print functions"


#End Region


End Module
