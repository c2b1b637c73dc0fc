''' <summary>
''' Labels: the retail labels dialog (diaDEPLabels) and the order screens' print labels form
''' (FrmDEPPrintLabels) write the label PDF, which pdftotext reads back; the Zebra dialog sends a
''' filled ZPL template to the spool folder that stands in for the raw printer. Under Mono the
''' PDF is written but not opened (Process.Start opens no document there), so the tests read the
''' file, not the dialogs' message.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class LabelsTests

    Private ReadOnly Property PdfFile As String
        Get
            Return Path.Combine(objSettings.strRetailLabelsPath, "clsPDFRetailLabels.pdf")
        End Get
    End Property

    ''' <summary>
    ''' Empty label tables (the dialogs write the built-in sheets and versions), two customers with
    ''' prices, items 100200 and 100300 with retail 4.99 and 7.25 for 204308 on its order 31, and
    ''' the sample item 001003 that the dialog previews when no item is chosen.
    ''' </summary>
    <SetUp>
    Public Sub MakeData()
        objSettings.strRetailLabelsPath = Path.Combine(TestEnv.Folder, "labels")
        Directory.CreateDirectory(objSettings.strRetailLabelsPath)
        File.Delete(PdfFile)
        File.Delete(Path.Combine(objSettings.strRetailLabelsPath, "xDEPLabels.xml"))
        For Each strTable As String In {"LabelVersionData", "LabelVersions", "LabelSheets", "CUSTS", "ITEMS", "PRICE", "CLASSES", "ORDERS", "ORDERLINES"}
            TestEnv.Sql("delete from " & strTable)
        Next
        TestEnv.Sql("insert into CUSTS (Num, Customer) values ('100001', 'Aardvark'), ('204308', 'Corner Store')")
        TestEnv.Sql("insert into CLASSES (ClassType, ClsNum, ClsName) values ('SC', '10', '10-TOOLS')")
        For Each astr As String() In {({"100200", "Hammer", "4.99"}), ({"100300", "Wrench", "7.25"}), ({"001003", "Sample Widget", "1.50"})}
            TestEnv.Sql("insert into ITEMS (Whse, ItemNum, Item, SCNum, UM1, QM1, UPC1, RtlPak) values ('1', @p0, @p1, '10', 'EA', '1', '', '1')", astr(0), astr(1))
            TestEnv.Sql("insert into PRICE (CustNum, ItemNum, U1Price, U1Retail) values ('204308', @p0, 1, @p1)", astr(0), CDec(astr(2)))
        Next
        TestEnv.Sql("insert into PRICE (CustNum, ItemNum, U1Price, U1Retail) values ('100001', '001003', 1, 1.5)")
        TestEnv.Sql("insert into ORDERS (OrderID, CustNum, Status, Type) values (31, '204308', 0, 2)")
        TestEnv.Sql("insert into ORDERLINES (OrderID, LineNum, ItemNum, Qty) values (31, 1, '100200', 3), (31, 2, '100300', 1)")
    End Sub

    Private Function PdfText() As String
        Dim psi As New ProcessStartInfo("pdftotext", """" & PdfFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using prc As Process = Process.Start(psi)
            Return prc.StandardOutput.ReadToEnd()
        End Using
    End Function

    ''' <summary>Picks the version of this name in a versions combo ("ID:Name" rows).</summary>
    Private Sub ChooseVersion(pcbo As ComboBox, pstrName As String)
        For i As Integer = 0 To pcbo.Items.Count - 1
            If CStr(CType(pcbo.Items(i), DataRowView)("IDName")).EndsWith(":" & pstrName) Then pcbo.SelectedIndex = i
        Next
    End Sub

    <Test>
    Public Sub RetailLabelsDialogWritesThePdfOfTheOrderItems()
        Using dia As New diaDEPLabels
            dia.Show()
            Application.DoEvents()
            Assert.That(TestEnv.Query("select count(*) from LabelVersions").Rows(0)(0), [Is].EqualTo(18), "built-in versions written")
            ChooseVersion(dia.cboVersions, "RSL Version 4")
            dia.cboCusts.SelectedIndex = 1
            Assert.That(dia.cboSalesOrder.Text, [Is].EqualTo("31"))
            dia.OK_Button.PerformClick()
            Assert.That(dia.picVersion.Image, [Is].Not.Null, "label preview drawn")
            Assert.That(dia.picSheet.Image, [Is].Not.Null, "sheet preview drawn")
        End Using

        Dim strText As String = PdfText()
        For Each strPart As String In {"100200", "Hammer", "4.99", "100300", "Wrench", "7.25"}
            Assert.That(strText, Does.Contain(strPart))
        Next
        Assert.That(strText, Does.Not.Contain("001003"))
    End Sub

    <Test>
    Public Sub PrintLabelsFormWritesTheSelectedOrdersLabels()
        Dim intRows As Integer = -1
        objSettings.objSelOrder.IntOrderID = 31
        objSettings.objSelOrder.StrCustNum = "204308"
        TestEnv.WhenShown("FrmDEPPrintLabels",
            Sub(frm)
                Dim frmLabels As FrmDEPPrintLabels = CType(frm, FrmDEPPrintLabels)
                intRows = frmLabels.dg.Rows.Count
                ChooseVersion(frmLabels.cboVersions, "RSL Version 8")
                frmLabels.btnPrint.PerformClick()
                frmLabels.btnCancel.PerformClick()
            End Sub)

        Call New FrmDEPPrintLabels().Dialog_Load()

        Assert.That(intRows, [Is].EqualTo(2), "the order's items listed")
        Dim strText As String = PdfText()
        For Each strPart As String In {"100200", "4.99", "100300", "7.25"}
            Assert.That(strText, Does.Contain(strPart))
        Next
    End Sub

    <Test>
    Public Sub ZebraSendsTheFilledTemplateToThePrinter()
        Dim strSpool As String = Path.Combine(TestEnv.Folder, "spool")
        Environment.SetEnvironmentVariable("ZALVERIA_SPOOL", strSpool)
        Dim strTemplate As String = Path.Combine(TestEnv.Folder, "shelf.prn")
        File.WriteAllText(strTemplate, "^XA^FO20,20^FD[ITEM]^FS^FO20,60^FD[PRICE]^FS^FO20,99^FD[ITEM]^FS^XZ")

        Using dia As New diaZALVERIAZebra
            ' The runner's folder has no Templates folder: the load reports it, and the test adds
            ' its template to the list as the load does with that folder's .prn files.
            TestEnv.AnswerMsgBox(DialogResult.OK)
            dia.Show()
            Application.DoEvents()
            dia.cboTemplate.Items.Add(strTemplate)
            dia.cboTemplate.SelectedIndex = dia.cboTemplate.Items.Count - 1
            dia.cboPrinterList.Text = "\\SHOP\Zebra1"
            dia.btnPrint.PerformClick()
        End Using

        Assert.That(File.ReadAllText(Path.Combine(strSpool, "__SHOP_Zebra1")), [Is].EqualTo("^XA^FO20,20^FD^FS^FO20,60^FD^FS^FO20,99^FD^FS^XZ"))
    End Sub

    ''' <summary>With no order or item chosen, OK warns and prints the previewed sample item.</summary>
    <Test>
    Public Sub RetailLabelsDialogWithNoItemsWarnsAndPrintsTheSample()
        Dim blnWarned As Boolean = False
        Using dia As New diaDEPLabels
            dia.Show()
            Application.DoEvents()
            ChooseVersion(dia.cboVersions, "RSL Version 4")
            TestEnv.WhenShown("MessageBoxForm", Sub(frm)
                                                    blnWarned = True
                                                    frm.DialogResult = DialogResult.OK
                                                End Sub)
            dia.OK_Button.PerformClick()
            Assert.That(blnWarned, "sample data warning")
            Dim strText As String = PdfText()
            Assert.That(strText, Does.Contain("001003").And.Contain("1.50"))
            Assert.That(strText, Does.Not.Contain("100200"))
        End Using
    End Sub

End Class
