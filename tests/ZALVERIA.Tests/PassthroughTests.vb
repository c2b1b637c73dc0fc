Imports System.Reflection

''' <summary>
''' The pass-through screen (Maintenance → Passthrough): scans from the Opticon stand-in on port 7
''' become order lines, are saved to ORDERS/ORDERLINES, sent as the RCV file, and Print writes the
''' quantity scan sheet. The customer-mode settings are put back after each test.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PassthroughTests

    ''' <summary>
    ''' SetUp stores the mode, customer number and salesman number here before switching to customer
    ''' mode, and TearDown writes these three back.
    ''' </summary>
    Private mintMode As Integer
    Private mstrCustNo As String
    Private mstrSlsmnNo As String
    ''' <summary>
    ''' Retrieve writes the scans into this file, one per line, and the tests read it back to see
    ''' whether the clear emptied it. Its folder is published as ZALVERIA_DEVICES, and the name
    ''' carries the port 7 set below.
    ''' </summary>
    Private ReadOnly mstrDevice As String = Path.Combine(TestEnv.Folder, "devices", "opticon7.txt")

    <SetUp>
    Public Sub SetUp()
        mintMode = objSettings.intModeIndex
        mstrCustNo = objSettings.strCustNo
        mstrSlsmnNo = objSettings.strSlsmnNo
        ' Customer mode: no salesman number (the save derives the mode from it).
        objSettings.intModeIndex = 1
        objSettings.strSlsmnNo = ""
        objSettings.strCustNo = "000777"
        ' The port matches the number in the device file name. When ClearThatFailsIsReported
        ' switches it to 8, the clear no longer reaches this file.
        objSettings.strColDevPort = "7"
        objSettings.intScanType = 0
        objSettings.SaveCollectionDeviceSettings()
        Directory.CreateDirectory(Path.GetDirectoryName(mstrDevice))
        Environment.SetEnvironmentVariable("ZALVERIA_DEVICES", Path.GetDirectoryName(mstrDevice))
        ' Emptying these tables means each test starts with no orders and with only the rows
        ' inserted below, so the row counts and row orders the tests assert are fixed.
        For Each strTable As String In {"ORDERS", "ORDERLINES", "ITEMS", "SCANS"}
            TestEnv.Sql("delete from " & strTable)
        Next
        TestEnv.Sql("insert into ITEMS (Whse, ItemNum, Item) values ('1', '000111', 'WIDGET'), ('1', '000222', 'GADGET')")
        ' The UPC is stored padded to 15 characters. The 12-digit scans in the tests are still
        ' found as item 000111.
        TestEnv.Sql("insert into SCANS (UPC, ItemNum, Unit) values (@p0, '000111', '1')", "012345678905".PadRight(15))
    End Sub

    <TearDown>
    Public Sub TearDown()
        objSettings.intModeIndex = mintMode
        objSettings.strCustNo = mstrCustNo
        objSettings.strSlsmnNo = mstrSlsmnNo
    End Sub

    ''' <summary>Writes the scans to the device, then clicks Retrieve (save only, no send).</summary>
    Private Function Retrieve(frm As frmDEPPassthrough, ParamArray pstrScans() As String) As DataTable
        ' Each argument becomes one "symbology,data" line. With no arguments the file is written
        ' empty, as NoScansSavesNothing needs.
        File.WriteAllLines(mstrDevice, pstrScans)
        ' Unchecked so the click only saves. The send is tested on its own by calling SendData.
        frm.chkSend.Checked = False
        frm.btnRetrieve.PerformClick()
        ' Sorting by ItemNum lets the tests address rows by index. For example, 000111 comes
        ' before 000222 and before 099999999993.
        Return TestEnv.Query("select L.ItemNum, L.Qty, O.CustNum from ORDERLINES L join ORDERS O on O.OrderID = L.OrderID order by L.ItemNum")
    End Function

    <Test>
    Public Sub RetrieveFromMainWindowMakesLinesAndSavesOrder()
        Dim dt As DataTable = Nothing
        Dim strCounts As String = ""
        Using frmMain As New frmDEPmain
            frmMain.Show()
            ' The handler is registered before the menu click because that click shows the form
            ' modally and does not return until the form closes. The results are therefore kept in
            ' outer variables and asserted afterwards.
            TestEnv.WhenShown("frmDEPPassthrough",
                Sub(f)
                    Dim frm = DirectCast(f, frmDEPPassthrough)
                    ' The UPC twice (found through SCANS) and item 000222 as a DAC number.
                    dt = Retrieve(frm, "UPC-A,012345678905", "UPC-A,012345678905", "CODE 128,00022207")
                    strCounts = frm.lblItemCnt.Text & "/" & frm.lblPieceCnt.Text
                    ' Closing ends the modal loop, so the menu click below returns and the Using
                    ' can dispose the main window.
                    frm.Close()
                End Sub)
            frmMain.PassthroughToolStripMenuItem.PerformClick()
        End Using
        ' Two items and three pieces: 000111 scanned twice plus 000222 once.
        Assert.That(strCounts, [Is].EqualTo("2/3"))
        Assert.That(dt.Rows.Count, [Is].EqualTo(2))
        Assert.That(dt.Rows(0)("ItemNum") & "=" & dt.Rows(0)("Qty"), [Is].EqualTo("000111=2"))
        Assert.That(dt.Rows(1)("ItemNum") & "=" & dt.Rows(1)("Qty"), [Is].EqualTo("000222=1"))
        Assert.That(dt.Rows(0)("CustNum"), [Is].EqualTo("000777"))
        Assert.That(File.ReadAllText(mstrDevice), [Is].Empty, "Clear empties the device after the save")
    End Sub

    <Test>
    Public Sub QuantityScansAddUpOnTheItemScannedBefore()
        Using frm As New frmDEPPassthrough
            frm.Show()
            ' As the scan sheet says: item, 20, 4 orders 24; a Q before any item is skipped.
            Dim dt As DataTable = Retrieve(frm, "CODE 39,Q5", "UPC-A,012345678905", "CODE 39,Q20", "CODE 39,Q4")
            Assert.That(dt.Rows.Count, [Is].EqualTo(1))
            ' Tracing the scans: Q5 comes before any item and adds nothing, then 000111 is scanned
            ' and followed by Q20 and Q4. The line ends at 24, so the item's own single count is
            ' not added to 20 + 4.
            Assert.That(dt.Rows(0)("Qty"), [Is].EqualTo(24))
            Assert.That(frm.lblPieceCnt.Text, [Is].EqualTo("24"))
        End Using
    End Sub

    <Test>
    Public Sub SendPutsSavedOrderInRcvFileAndMovesItToHistory()
        Using frm As New frmDEPPassthrough
            frm.Show()
            Retrieve(frm, "UPC-A,012345678905")
            ' The send puts the RCV file into IN under the host DAC folder. That path is made
            ' here, upper-cased and without its leading slash, below the FTP root.
            Directory.CreateDirectory(Path.Combine(TestEnv.FtpRoot, objSettings.strHostDACFolder.ToUpper.TrimStart("/"c), "IN"))
            Dim strRCV As String = objSettings.strRCVFilename
            ' The send step as the form runs it once the activation check has passed.
            Assert.That(GetType(frmDEPPassthrough).GetMethod("SendData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing), [Is].True, frm.lblMessage.Text)
            ' Single fails when the RCV file is missing or appears more than once anywhere under
            ' the FTP root.
            Dim strFile As String = Directory.GetFiles(TestEnv.FtpRoot, strRCV, SearchOption.AllDirectories).Single()
            Assert.That(Path.GetFileName(Path.GetDirectoryName(strFile)), [Is].EqualTo("IN"))
            Assert.That(File.ReadAllText(strFile), Does.Contain("000777  Pass-through").And.Contain("I000111"))
            ' Status 2 is the value the order must have after a successful send.
            Assert.That(TestEnv.Query("select Status from ORDERS").Rows(0)(0), [Is].EqualTo(2))
        End Using
    End Sub

    <Test>
    Public Sub NoScansSavesNothing()
        Using frm As New frmDEPPassthrough
            frm.Show()
            Dim dt As DataTable = Retrieve(frm)
            Assert.That(frm.lblMessage.Text, [Is].EqualTo("Error : No data exists on scanner."))
            ' ORDERS is checked directly because the joined result would be empty even if an order
            ' without lines had been saved.
            Assert.That(TestEnv.Query("select * from ORDERS").Rows.Count, [Is].EqualTo(0))
        End Using
    End Sub

    ''' <summary>The clear after the save finds no device on the settings' port: that is the message shown.</summary>
    <Test>
    Public Sub ClearThatFailsIsReported()
        Using frm As New frmDEPPassthrough
            frm.Show()
            ' The port is changed only after Show. The saved row below shows the scans were still
            ' read, while the clear afterwards reports no scanner.
            objSettings.strColDevPort = "8"
            Dim dt As DataTable = Retrieve(frm, "UPC-A,012345678905")
            Assert.That(dt.Rows.Count, [Is].EqualTo(1), "saved")
            Assert.That(frm.lblMessage.Text, Does.StartWith("Error : Scanner is not connected"))
            Assert.That(File.ReadAllText(mstrDevice), [Is].Not.Empty, "the scans stay on the device")
        End Using
    End Sub

    <Test>
    Public Sub UnknownBarcodeStaysAsScanned()
        Using frm As New frmDEPPassthrough
            frm.Show()
            ' 099999999993 has no SCANS row. It is saved under the barcode itself, with both of
            ' its scans giving quantity 2.
            Dim dt As DataTable = Retrieve(frm, "UPC-A,099999999993", "UPC-A,099999999993", "UPC-A,012345678905")
            Assert.That(frm.lblItemCnt.Text & "/" & frm.lblPieceCnt.Text, [Is].EqualTo("2/3"))
            Assert.That(dt.Rows(0)("ItemNum") & "=" & dt.Rows(0)("Qty"), [Is].EqualTo("000111=1"))
            Assert.That(dt.Rows(1)("ItemNum") & "=" & dt.Rows(1)("Qty"), [Is].EqualTo("099999999993=2"))
        End Using
    End Sub

    <Test>
    Public Sub PrintWritesQuantityScanSheet()
        Dim strPDF As String = Path.Combine(TestEnv.Folder, "QtyScans.pdf")
        ' The settings keep the PDF path in a private field. It is pointed at the test folder so
        ' the file can be opened after the print, and the Finally block puts the old path back.
        Dim fld As FieldInfo = objSettings.GetType().GetField("mstrPDFFilename", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim strOld As String = fld.GetValue(objSettings)
        fld.SetValue(objSettings, strPDF)
        ' Opening the PDF in a viewer may fail here and show a message: close it.
        Dim tmr As New Timer With {.Interval = 100}
        ' Unlike WhenShown, this timer keeps running until it is disposed. Every 100 ms it closes
        ' any open message box with OK, however many appear while Print blocks.
        AddHandler tmr.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(f) f.DialogResult = DialogResult.OK)
        Try
            Using frm As New frmDEPPassthrough
                frm.Show()
                frm.chkDeleteAndRecreate.Checked = True
                tmr.Start()
                frm.btnPrint.PerformClick()
            End Using
        Finally
            tmr.Dispose()
            fld.SetValue(objSettings, strOld)
        End Try
        ' The PDF is opened only to count its pages, and the sheet must fit on one.
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(strPDF, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.That(doc.PageCount, [Is].EqualTo(1))
        End Using
    End Sub

End Class
