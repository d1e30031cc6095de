' Writes the settings of the method selected in ListBox1 into the shared XML document
' frmMain.Metodikos, taking them from the form's check boxes, text boxes and radio buttons. It
' also copies, renames and deletes Metodika elements in that document. Every method finds its
' element by an XPath match on the Name attribute and changes the document in memory. It then
' renames the existing metodikos.xml beside the executable to a timestamped backup and writes the
' document under the original name. The add, rename and delete methods keep ListBox1's names in
' step with the Name attributes.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraTab
Imports System.Collections.Generic

Partial Public Class frmMetodikos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the current control values into the selected method's element. Only child elements
    ''' named in the Select Case branches are overwritten; any other children are left as they were,
    ''' and missing elements are not created. The file step at the end runs even when no element
    ''' matched.
    ''' </summary>
    Public Sub SaveMetodikos()

        Dim SelectItem As String = CStr(ListBox1.SelectedItem)

        ' SelectSingleNode returns the first Metodika anywhere in the document whose Name equals
        ' the selected list text. If none matches, Node is Nothing, the update is skipped and only
        ' the file step below runs.
        Dim Node As Xml.XmlNode = frmMain.Metodikos.SelectSingleNode("//Metodika[@Name=""" & SelectItem & """]")
        Dim N1 As Xml.XmlNode
        Dim N2 As Xml.XmlNode
        Dim N3 As Xml.XmlNode
        Dim N4 As Xml.XmlNode
        Dim N5 As Xml.XmlNode

        If Node IsNot Nothing Then

            For Each N1 In Node.ChildNodes

                Select Case N1.Name

                    Case "SkaičiavimaiMatomuTikslumu"


                        ' CInt of a Boolean is -1 for True and 0 for False, so Math.Abs stores "1"
                        ' when checked and "0" when not. The single radio-button values further
                        ' down use the same conversion.
                        N1.InnerText = Math.Abs(CInt(CheckBox5.Checked))

                    Case "Resursai"

                        For Each N2 In N1.ChildNodes

                            Select Case N2.Name


                                ' Every rounding entry follows one pattern: when its check box is
                                ' ticked, the paired text box's text is stored as typed; otherwise
                                ' "-1" is stored in its place. Check box and text box numbers do
                                ' not follow the element order, so each pairing is listed
                                ' explicitly.
                                Case "Apvalinimas_Kaina_DarboJega_Tikrasis"


                                    If CheckBox15.Checked = True Then N2.InnerText = TextBox12.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kaina_DarboJega_Rodomas"


                                    If CheckBox12.Checked = True Then N2.InnerText = TextBox9.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Norma_DarboJega_Tikrasis"


                                    If CheckBox16.Checked = True Then N2.InnerText = TextBox13.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Norma_DarboJega_Rodomas"


                                    If CheckBox21.Checked = True Then N2.InnerText = TextBox17.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kiekis_DarboJega_Tikrasis"


                                    If CheckBox22.Checked = True Then N2.InnerText = TextBox19.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kiekis_DarboJega_Rodomas"


                                    If CheckBox27.Checked = True Then N2.InnerText = TextBox23.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Suma_DarboJega_Tikrasis"


                                    If CheckBox28.Checked = True Then N2.InnerText = TextBox25.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Suma_DarboJega_Rodomas"


                                    If CheckBox33.Checked = True Then N2.InnerText = TextBox29.Text Else N2.InnerText = "-1"

                                Case "Apvalinimas_Kaina_Medziagos_Tikrasis"


                                    If CheckBox14.Checked = True Then N2.InnerText = TextBox11.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kaina_Medziagos_Rodomas"


                                    If CheckBox11.Checked = True Then N2.InnerText = TextBox8.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Norma_Medziagos_Tikrasis"


                                    If CheckBox17.Checked = True Then N2.InnerText = TextBox14.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Norma_Medziagos_Rodomas"


                                    If CheckBox20.Checked = True Then N2.InnerText = TextBox18.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kiekis_Medziagos_Tikrasis"


                                    If CheckBox23.Checked = True Then N2.InnerText = TextBox20.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kiekis_Medziagos_Rodomas"


                                    If CheckBox26.Checked = True Then N2.InnerText = TextBox24.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Suma_Medziagos_Tikrasis"


                                    If CheckBox29.Checked = True Then N2.InnerText = TextBox26.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Suma_Medziagos_Rodomas"


                                    If CheckBox32.Checked = True Then N2.InnerText = TextBox30.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kaina_Mechanizmai_Tikrasis"


                                    If CheckBox13.Checked = True Then N2.InnerText = TextBox10.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kaina_Mechanizmai_Rodomas"


                                    If CheckBox10.Checked = True Then N2.InnerText = TextBox7.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Norma_Mechanizmai_Tikrasis"


                                    If CheckBox19.Checked = True Then N2.InnerText = TextBox15.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Norma_Mechanizmai_Rodomas"


                                    If CheckBox18.Checked = True Then N2.InnerText = TextBox16.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kiekis_Mechanizmai_Tikrasis"


                                    If CheckBox25.Checked = True Then N2.InnerText = TextBox21.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Kiekis_Mechanizmai_Rodomas"


                                    If CheckBox24.Checked = True Then N2.InnerText = TextBox22.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Suma_Mechanizmai_Tikrasis"


                                    If CheckBox31.Checked = True Then N2.InnerText = TextBox27.Text Else N2.InnerText = "-1"


                                Case "Apvalinimas_Suma_Mechanizmai_Rodomas"


                                    If CheckBox30.Checked = True Then N2.InnerText = TextBox28.Text Else N2.InnerText = "-1"

                                Case "KoeficientaiKainai_Kam"


                                    ' Only RadioButton7 is read, so the element holds 1 when it is
                                    ' checked and 0 whenever it is not.
                                    N2.InnerText = Math.Abs(CInt(RadioButton7.Checked))


                                Case "KoeficientaiKainai_Metodas"

                                    N2.InnerText = Math.Abs(CInt(RadioButton10.Checked))

                                Case "KoeficientaiSanaudoms_Kam"


                                    ' This is a three-way choice. RadioButton12 gives 0, otherwise
                                    ' RadioButton11 gives 1, otherwise 2, so 2 is also stored when
                                    ' neither button is checked. The integer is converted to text
                                    ' when assigned to InnerText.
                                    If RadioButton12.Checked = True Then
                                        N2.InnerText = 0
                                    Else
                                        If RadioButton11.Checked = True Then
                                            N2.InnerText = 1
                                        Else
                                            N2.InnerText = 2
                                        End If

                                    End If


                                Case "KoeficientaiSanaudoms_Metodas"


                                    N2.InnerText = Math.Abs(CInt(RadioButton14.Checked))

                            End Select

                        Next

                    Case "Ikainiai"

                        For Each N3 In N1.ChildNodes

                            Select Case N3.Name

                                Case "Apvalinimas_Kaina_Tikrasis"


                                    If CheckBox4.Checked = True Then N3.InnerText = TextBox4.Text Else N3.InnerText = "-1"


                                Case "Apvalinimas_Kaina_Rodomas"


                                    If CheckBox3.Checked = True Then N3.InnerText = TextBox3.Text Else N3.InnerText = "-1"


                                Case "Apvalinimas_Suma_Tikrasis"


                                    If CheckBox1.Checked = True Then N3.InnerText = TextBox1.Text Else N3.InnerText = "-1"


                                Case "Apvalinimas_Suma_Rodomas"


                                    If CheckBox2.Checked = True Then N3.InnerText = TextBox2.Text Else N3.InnerText = "-1"


                                Case "Suma_metodas"


                                    N3.InnerText = Math.Abs(CInt(RadioButton1.Checked))

                            End Select

                        Next

                    ' These element names repeat those under Ikainiai. Each loop walks only the
                    ' children of its own parent, so the two sets are written from different
                    ' controls.
                    Case "Skyriai"

                        For Each N4 In N1.ChildNodes

                            Select Case N4.Name

                                Case "Apvalinimas_Suma_Tikrasis"


                                    If CheckBox7.Checked = True Then N4.InnerText = TextBox44.Text Else N4.InnerText = "-1"


                                Case "Apvalinimas_Suma_Rodomas"


                                    If CheckBox6.Checked = True Then N4.InnerText = TextBox43.Text Else N4.InnerText = "-1"


                                Case "Suma_metodas"


                                    N4.InnerText = Math.Abs(CInt(RadioButton4.Checked))

                                Case "SumaS_metodas"


                                    N4.InnerText = Math.Abs(CInt(RadioButton6.Checked))

                            End Select

                        Next

                    Case "PapildomiStulpeliai"

                        For Each N5 In N1.ChildNodes

                            Select Case N5.Name

                                ' The extra column settings are copied as typed, with no check box
                                ' gating them and no "-1" substitute.
                                Case "Stulpelis1_NR"

                                    N5.InnerText = TextBox5.Text

                                Case "Stulpelis1_Reiksme"

                                    N5.InnerText = TextBox42.Text

                                Case "Stulpelis2_NR"

                                    N5.InnerText = TextBox6.Text

                                Case "Stulpelis2_Reiksme"

                                    N5.InnerText = TextBox41.Text

                                Case "Stulpelis3_NR"

                                    N5.InnerText = TextBox31.Text

                                Case "Stulpelis3_Reiksme"

                                    N5.InnerText = TextBox40.Text

                                Case "Stulpelis4_NR"

                                    N5.InnerText = TextBox32.Text

                                Case "Stulpelis4_Reiksme"

                                    N5.InnerText = TextBox39.Text

                                Case "Stulpelis5_NR"

                                    N5.InnerText = TextBox33.Text

                                Case "Stulpelis5_Reiksme"

                                    N5.InnerText = TextBox38.Text

                                Case "Stulpelis6_NR"

                                    N5.InnerText = TextBox34.Text

                                Case "Stulpelis6_Reiksme"

                                    N5.InnerText = TextBox37.Text

                                Case "Stulpelis7_NR"

                                    N5.InnerText = TextBox35.Text

                                Case "Stulpelis7_Reiksme"

                                    N5.InnerText = TextBox36.Text

                            End Select

                        Next

                End Select

            Next
        End If

        ' This block runs whether or not Node was found, so with no match the file is still backed
        ' up and rewritten with unchanged content.
        Try
            Dim apppath As String = ""

            apppath = Application.StartupPath & "\"


            ' The document is written only when metodikos.xml already exists; if it is missing,
            ' nothing is saved and the changes stay in memory only.
            If My.Computer.FileSystem.FileExists(apppath & "metodikos.xml") Then

                ' The current file is renamed first so its old content survives as "metodikos_"
                ' plus a timestamp of year, month, day, hour, minute and second. Each part after
                ' the year is padded to two digits: month 3 becomes "003", and Right keeps "03".
                My.Computer.FileSystem.RenameFile(apppath & "metodikos.xml", "metodikos_" & CStr(Year(Now)) & Strings.Right("00" & CStr(Month(Now)), 2) & Strings.Right("00" & CStr(DateAndTime.Day(Now)), 2) & Strings.Right("00" & CStr(Hour(Now)), 2) & Strings.Right("00" & CStr(Minute(Now)), 2) & Strings.Right("00" & CStr(Second(Now)), 2) & ".xml")

                ' Save writes the whole shared document, so any other pending changes in
                ' frmMain.Metodikos are written as well.
                frmMain.Metodikos.Save(apppath & "metodikos.xml")

            End If

        Catch ex As Exception

            ' If the rename throws, Save is not reached. The error text is shown and the edits
            ' remain only in memory.
            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Deep-copies the named method, gives the copy a free name and adds it to the document and to
    ''' ListBox1. It then backs up and rewrites the file as SaveMetodikos does.
    ''' </summary>
    Public Sub AddForm_metodikos(ByVal BaseForm As String)

        Dim ExistingNode As Xml.XmlNode = frmMain.Metodikos.SelectSingleNode("//Metodika[@Name=""" & BaseForm & """]")
        ' CloneNode(True) copies all attributes and descendants. The clone belongs to the same
        ' document but is not yet in the tree, so the name search below cannot match it.
        Dim ClonedNode As Xml.XmlNode = ExistingNode.CloneNode(True)

        ' The copy is named "<BaseForm>-N", N the lowest number from 1 not yet in use: "A" becomes
        ' "A-1", copying "A" again gives "A-2", and copying "A-1" gives "A-1-1".
        Dim NewName As String = BaseForm & "-1"
        Dim n As Integer = 1
        While frmMain.Metodikos.SelectSingleNode("//Metodika[@Name=""" & NewName & """]") IsNot Nothing
            n += 1
            NewName = BaseForm & "-" & n
        End While
        ClonedNode.Attributes("Name").Value = NewName

        ' The copy is appended as the last child of the root element, wherever the source element
        ' sits, and it is also added at the end of ListBox1.
        frmMain.Metodikos.DocumentElement.AppendChild(ClonedNode)

        Try

            ' The list entry is added before the file step, so it appears even if the rename or
            ' save then fails.
            ListBox1.Items.Add(NewName)

            Dim apppath As String = ""

            apppath = Application.StartupPath & "\"

            ' As in SaveMetodikos, nothing is written when the file is missing, although the copy
            ' is already in the document and the list.
            If My.Computer.FileSystem.FileExists(apppath & "metodikos.xml") Then

                ' The backup name carries seconds, as SaveMetodikos' does.
                My.Computer.FileSystem.RenameFile(apppath & "metodikos.xml", "metodikos_" & CStr(Year(Now)) & Strings.Right("00" & CStr(Month(Now)), 2) & Strings.Right("00" & CStr(DateAndTime.Day(Now)), 2) & Strings.Right("00" & CStr(Hour(Now)), 2) & Strings.Right("00" & CStr(Minute(Now)), 2) & Strings.Right("00" & CStr(Second(Now)), 2) & ".xml")

                frmMain.Metodikos.Save(apppath & "metodikos.xml")

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Renames a method through the shared frmFormEdit dialog; nothing changes unless the dialog
    ''' returns OK.
    ''' </summary>
    Public Sub EditForm_metodikos(ByVal BaseForm As String)

        Dim ExistingNode As Xml.XmlNode = frmMain.Metodikos.SelectSingleNode("//Metodika[@Name=""" & BaseForm & """]")

        ' frmFormEdit is shown only to edit the name, so its label and image list are hidden for
        ' this use and shown again after it (the print-form rename shares the dialog).
        frmFormEdit.TextBox1.Text = ExistingNode.Attributes("Name").Value
        frmFormEdit.Label2.Visible = False
        frmFormEdit.ImageListBoxControl1.Visible = False

        If frmFormEdit.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Only the Name attribute changes, in the document and in ListBox1. The new name is not
            ' checked for duplicates or emptiness.
            ExistingNode.Attributes("Name").Value = frmFormEdit.TextBox1.Text
            ' IndexOf finds the first entry equal to the old name, and that entry is replaced in
            ' place, so it keeps its position in the list.
            ListBox1.Items(ListBox1.Items.IndexOf(BaseForm)) = frmFormEdit.TextBox1.Text

            Dim apppath As String = ""

            apppath = Application.StartupPath & "\"

            ' This save is not wrapped in Try. A failing rename or save propagates to the caller
            ' after the name has already changed in memory and in the list.
            If My.Computer.FileSystem.FileExists(apppath & "metodikos.xml") Then

                My.Computer.FileSystem.RenameFile(apppath & "metodikos.xml", "metodikos_" & CStr(Year(Now)) & Strings.Right("00" & CStr(Month(Now)), 2) & Strings.Right("00" & CStr(DateAndTime.Day(Now)), 2) & Strings.Right("00" & CStr(Hour(Now)), 2) & Strings.Right("00" & CStr(Minute(Now)), 2) & Strings.Right("00" & CStr(Second(Now)), 2) & ".xml")

                frmMain.Metodikos.Save(apppath & "metodikos.xml")

            End If

        End If
        ' These are restored after both OK and cancel, so the next caller sees the dialog in its
        ' full layout.
        frmFormEdit.Label2.Visible = True
        frmFormEdit.ImageListBoxControl1.Visible = True

    End Sub

    ''' <summary>
    ''' Removes the named method from the document, backs up and rewrites the file, and only then
    ''' removes the name from ListBox1.
    ''' </summary>
    Public Sub DeleteForm_metodikos(ByVal BaseForm As String)

        Dim ExistingNode As Xml.XmlNode = frmMain.Metodikos.SelectSingleNode("//Metodika[@Name=""" & BaseForm & """]")
        ' The element is removed from whichever parent holds it, which need not be the root.
        ExistingNode.ParentNode.RemoveChild(ExistingNode)

        Dim apppath As String = ""

        apppath = Application.StartupPath & "\"

        ' There is no Try here either. If the rename or save throws, the name stays in ListBox1
        ' while the element is already gone from the document.
        If My.Computer.FileSystem.FileExists(apppath & "metodikos.xml") Then

            My.Computer.FileSystem.RenameFile(apppath & "metodikos.xml", "metodikos_" & CStr(Year(Now)) & Strings.Right("00" & CStr(Month(Now)), 2) & Strings.Right("00" & CStr(DateAndTime.Day(Now)), 2) & Strings.Right("00" & CStr(Hour(Now)), 2) & Strings.Right("00" & CStr(Minute(Now)), 2) & Strings.Right("00" & CStr(Second(Now)), 2) & ".xml")

            frmMain.Metodikos.Save(apppath & "metodikos.xml")

        End If

        ' Items.Remove takes out the first entry equal to the name; when no entry matches, the
        ' list is left unchanged.
        ListBox1.Items.Remove(BaseForm)

    End Sub


End Class
