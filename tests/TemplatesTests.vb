Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Templates

''' <summary>Templates.exe jobs on the shipped Templates/ folder; what a test writes there it takes away again.</summary>
Public Class TemplatesTests

    ''' <summary>
    ''' Each read sets the thread culture to lt-LT and then returns the shared default instance of
    ''' frmMain, so every test drives the same form and the number-format strings asserted below use
    ''' a comma as the decimal mark.
    ''' </summary>
    Private Shared ReadOnly Property Forma As frmMain
        Get
            Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
            Return Templates.My.MyProject.Forms.frmMain
        End Get
    End Property

    Private Shared ReadOnly Property Aplankas As String
        Get
            ' The trailing slash is trimmed so that GetParent goes up one level: "C:\app\bin\"
            ' becomes "C:\app\bin", its parent is "C:\app", and the result is "C:\app\Templates".
            Return Path.Combine(Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)).FullName, "Templates")
        End Get
    End Property

    Private Shared Sub Kviesti(ByVal vardas As String)
        ' Calls a private instance handler by name, with the form as sender and Nothing as the
        ' event args. GetMethod returns Nothing for an unknown name, so a misspelt handler ends in
        ' a NullReferenceException.
        GetType(frmMain).GetMethod(vardas, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forma, {Forma, Nothing})
    End Sub

    ''' <summary>Runs the job as Langai.Atsakant does; a dialog of type T that shows is handed to atsakyti.</summary>
    Private Shared Sub SuDialogu(Of T As Form)(ByVal atsakyti As Action(Of T), ByVal darbas As Action)
        ' The callback is given each form that shows. Only forms of type T reach atsakyti, and the
        ' rest are passed over here.
        Atsakant(darbas, Sub(f)
                             If TypeOf f Is T Then atsakyti(DirectCast(f, T))
                         End Sub)
    End Sub

    <Fact>
    Public Sub Sablono_Variantai()
        ' Variant files are named "<template>.<variant>.xls", so the template IsrankaMech and the
        ' variant Bandymas give IsrankaMech.Bandymas.xls.
        Dim naujas As String = Path.Combine(Aplankas, "IsrankaMech.Bandymas.xls")
        Dim vienas As String = Path.Combine(Aplankas, "Bandymas.Vienintelis.xls")
        Try
            Forma.OpenTemplate_("Mechanizmų išranka", "IsrankaMech")
            Assert.Equal("Standartinė", Forma.listVariantai.EditValue)
            Assert.Equal("IsrankaMech.Standartinė.xls", Forma.WorkbookView1.ActiveWorkbook.Name)

            ' New variant: the name asked in the input box, the open template saved under it.
            SuDialogu(Of myInputMessageBox)(Sub(d)
                                                d.ButtonEdit1.Text = "Bandymas"
                                                d.SimpleButton1.PerformClick()
                                            End Sub, Sub() Kviesti("bNaujasVariantas_ItemClick"))
            Assert.True(File.Exists(naujas))
            Assert.Equal("Bandymas", Forma.listVariantai.EditValue)
            Forma.WorkbookView1.ActiveWorksheet.Cells("B13").Value = "Pastaba"
            Kviesti("bSave_ItemClick")
            ' The workbook is read back from disk through the SpreadsheetGear factory, so the
            ' check sees what bSave wrote to the file and not the open view.
            Assert.Equal("Pastaba", SpreadsheetGear.Factory.GetWorkbook(naujas).ActiveWorksheet.Cells("B13").Text)

            ' The standard variant is never deleted; another one after "Taip".
            Forma.listVariantai.EditValue = "Standartinė"
            ' With the standard variant selected, no dialog is answered; the check below shows its
            ' file is still there.
            Kviesti("bPasalintiVarianta_ItemClick")
            Forma.listVariantai.EditValue = "Bandymas"
            SuDialogu(Of myYesNoBox)(Sub(d) d.SimpleButton1.PerformClick(), Sub() Kviesti("bPasalintiVarianta_ItemClick"))
            Assert.False(File.Exists(naujas))
            Assert.True(File.Exists(Path.Combine(Aplankas, "IsrankaMech.Standartinė.xls")))
            ' After the Bandymas variant is removed, the view falls back to the standard variant
            ' of the same template.
            Assert.Equal("IsrankaMech.Standartinė.xls", Forma.WorkbookView1.ActiveWorkbook.Name)

            ' A template's only variant, though not a standard one, stays, and stays open.
            File.Copy(Path.Combine(Aplankas, "IsrankaMech.Standartinė.xls"), vienas)
            Forma.OpenTemplate_("Bandymas", "Bandymas")
            SuDialogu(Of myYesNoBox)(Sub(d) d.SimpleButton1.PerformClick(), Sub() Kviesti("bPasalintiVarianta_ItemClick"))
            Assert.True(File.Exists(vienas))
            Assert.Equal("Bandymas.Vienintelis.xls", Forma.WorkbookView1.ActiveWorkbook.Name)
        Finally
            ' Closing every workbook leaves the shared form empty for the next test. The files
            ' this test may have created are then deleted whether the asserts passed or not.
            Forma.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
            If File.Exists(naujas) Then File.Delete(naujas)
            If File.Exists(vienas) Then File.Delete(vienas)
        End Try
    End Sub

    <Fact>
    Public Sub Naujas_Variantas_Esamu_Vardu()
        ' A new variant given the name of one that exists: the file stays as it was and the list keeps one entry.
        Dim failas As String = Path.Combine(Aplankas, "IsrankaMech.Standartinė.xls")
        ' The bytes are kept both for the equality check and for the restore in Finally.
        Dim buvo As Byte() = File.ReadAllBytes(failas)
        Try
            Forma.OpenTemplate_("Mechanizmų išranka", "IsrankaMech")
            Forma.WorkbookView1.ActiveWorksheet.Cells("B13").Value = "Pastaba"
            SuDialogu(Of myInputMessageBox)(Sub(d)
                                                d.ButtonEdit1.Text = "Standartinė"
                                                d.SimpleButton1.PerformClick()
                                            End Sub, Sub() Kviesti("bNaujasVariantas_ItemClick"))
            ' Identical bytes show that the edit to B13 was not saved over the existing variant.
            Assert.Equal(buvo, File.ReadAllBytes(failas))
            ' The combo items are counted by name, so a duplicate entry would make this 2.
            Assert.Equal(1, Forma.RepositoryItemComboBox4.Items.Cast(Of Object).Count(Function(i) CStr(i) = "Standartinė"))
        Finally
            Forma.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
            File.WriteAllBytes(failas, buvo)
        End Try
    End Sub

    <Fact>
    Public Sub Metodika_Atidaryti_Ir_Issaugoti()
        Dim failas As String = Path.Combine(Aplankas, "Metodika.M2 Standartinė Jalronex.xls")
        Dim buvo As Byte() = File.ReadAllBytes(failas)
        Try
            ' Unlike Kviesti, which passes Nothing, this builds real ItemClickEventArgs whose item
            ' is BarButtonItem3.
            GetType(frmMain).GetMethod("BarButtonItem2_ItemClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forma, {Forma, New DevExpress.XtraBars.ItemClickEventArgs(Forma.BarButtonItem3, Nothing)})
            ' In this mode the plain Save button is disabled, so saving goes through
            ' bMetodikaSave.
            Assert.False(Forma.bSave.Enabled)
            Forma.WorkbookView1.ActiveWorksheet.Cells("B4").Value = 1.15
            Kviesti("bMetodikaSave_ItemClick")
            Forma.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
            ' The value is read from the file on disk and compared to 6 decimal places.
            Assert.Equal(1.15, CDbl(SpreadsheetGear.Factory.GetWorkbook(failas).ActiveWorksheet.Cells("B4").Value), 6)
        Finally
            File.WriteAllBytes(failas, buvo)
        End Try
    End Sub

    <Fact>
    Public Sub Perziuros_Orientacija_Ir_Antraste()
        Forma.OpenTemplate_("Objektinė sąmata", "objektine")
        Try
            Dim p As New PrintPreview
            p.Workbook_Document = Forma.WorkbookView1
            p.Document = Forma.CreatePrintDocument(Forma.WorkbookView1.ActiveWorkbook)
            ' Checking RadioButton2 sets landscape orientation on the worksheet's page setup,
            ' which the next line checks at once.
            p.RadioButton2.Checked = True
            Assert.Equal(SpreadsheetGear.PageOrientation.Landscape, Forma.WorkbookView1.ActiveWorksheet.PageSetup.Orientation)
            SuDialogu(Of HeaderFooter)(Sub(d)
                                           d.CenterPanel.Text = "Antraštė"
                                           d.SimpleButton1.PerformClick()
                                       End Sub, Sub() GetType(PrintPreview).GetMethod("SimpleButton5_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p, {p, EventArgs.Empty}))
            Assert.Equal("Antraštė", Forma.WorkbookView1.ActiveWorksheet.PageSetup.CenterHeader)
        Finally
            Forma.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Redagavimas_Fiksuota_Sritis()
        Forma.OpenTemplate_("Turinys", "turinys")
        Try
            Dim ws = Forma.WorkbookView1.ActiveWorksheet
            ws.Cells("C5").Value = "x"
            ws.Cells("C5").Activate()
            Kviesti("bFreezePanes_ItemClick")
            Assert.True(ws.WindowInfo.FreezePanes)
            Kviesti("bInsertRow_ItemClick")
            ' Inserting a row at the active C5 moves "x" down to C6 and leaves C5 empty.
            Assert.Equal({"", "x"}, {ws.Cells("C5").Text, ws.Cells("C6").Text})
            ' One more decimal on a whole percentage and on a grouped integer; a date keeps its format.
            Dim gs As String = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
            ws.Cells("D5").Select()
            Kviesti("bPercent_ItemClick")
            Kviesti("bIncreaseDecimal_ItemClick")
            ' Percent on its own gives "0%". One more decimal, with the lt-LT decimal comma, gives
            ' "0,0%".
            Assert.Equal("0,0%", ws.Cells("D5").NumberFormat)
            ws.Cells("E5").NumberFormat = "#" & gs & "##0"
            ws.Cells("E5").Select()
            Kviesti("bIncreaseDecimal_ItemClick")
            ' For a grouped integer the added decimal comes after the "##0", so "#" plus separator
            ' plus "##0" becomes the same with ",0" appended.
            Assert.Equal("#" & gs & "##0,0", ws.Cells("E5").NumberFormat)
            ws.Cells("F5").NumberFormat = "yyyy-mm-dd"
            ws.Cells("F5").Select()
            Kviesti("bIncreaseDecimal_ItemClick")
            ' A date format has no digit part to extend, so it stays unchanged.
            Assert.Equal("yyyy-mm-dd", ws.Cells("F5").NumberFormat)
        Finally
            Forma.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
        End Try
    End Sub
End Class
