''' <summary>
''' Order entry version 1: frmDEPmain's New opens frmDEPOrderEdit, where a customer and items are
''' keyed into ORDERS and ORDERLINES, the header is saved, the receipt printed and the lookups hand
''' an item back.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class OrderEntryV1Tests

    ''' <summary>
    ''' Puts in customer 001234 with two items priced for it, then clicks frmDEPmain's New and runs
    ''' pAction on the order screen once it shows; the screen is closed after.
    ''' </summary>
    Private Shared Sub NewOrder(pAction As Action(Of frmDEPOrderEdit))
        Dim exFailed As Exception = Nothing

        ' objSettings is one shared object for every test, so these flags are set on each call
        ' rather than left from an earlier test. blnOrdEntryV2 False keeps New on frmDEPOrderEdit,
        ' the screen that WhenShown below waits for.
        objSettings.blnOrdEntryV2 = False
        objSettings.intModeIndex = 0
        objSettings.blnQtyEntry = True
        ' No customer chosen yet, as the order screen leaves it on Exit.
        objSettings.objCustomers.objSelCustomer = Nothing
        ' Every table the asserts read or count is emptied first, so row counts such as the single
        ' ORDERS row and Lines() start from nothing. SCANS is not cleared here; the tests that use
        ' it delete it themselves.
        For Each strTable As String In {"ORDERS", "ORDERLINES", "CUSTS", "ITEMS", "PRICE", "Voids"}
            TestEnv.Sql("delete from " & strTable)
        Next
        ' The customer is stored as '001234' with its leading zeros while the tests key "1234".
        ' The asserts expect the screen to find this row from the short form and to save the full
        ' number on the order.
        TestEnv.Sql("insert into CUSTS (Num, Customer, Address, City, State) values ('001234', 'Corner Store', '1 Main', 'Town', 'TX')")
        ' Both items are in warehouse '1' with unit 'EA'. 654321 is the item most tests order, and
        ' 111222 is the one the Voids row names by SKU.
        TestEnv.Sql("insert into ITEMS (Whse, ItemNum, Item, UM1, U1SS, Status, StdSell, SSUQOH) values ('1', '654321', 'Blue Pens', 'EA', 'Y', 'A', '1', '40')")
        TestEnv.Sql("insert into ITEMS (Whse, ItemNum, Item, UM1, U1SS, Status, StdSell, SSUQOH) values ('1', '111222', 'Red Pens', 'EA', 'Y', 'A', '1', '40')")
        ' One multi-row insert prices both items, for customer 001234 only.
        TestEnv.Sql("insert into PRICE (CustNum, ItemNum, SSU, U1Price) values ('001234', '654321', 1, 2.5), ('001234', '111222', 1, 3)")

        ' The handler is registered before btnNew is clicked so it is already waiting when the
        ' screen shows. Close runs even after pAction fails, because the Catch only stores the
        ' error, so the click can still return and the Using block can end.
        TestEnv.WhenShown("frmDEPOrderEdit",
            Sub(frm)
                Try
                    ' A failure here is stored in exFailed rather than thrown from inside the
                    ' form's callback. It is thrown at the end of NewOrder, after the main window
                    ' is disposed.
                    pAction(CType(frm, frmDEPOrderEdit))
                Catch ex As Exception
                    exFailed = ex
                End Try
                frm.Close()
            End Sub)
        ' The main window is shown and DoEvents is pumped once before New is clicked. The Using
        ' block disposes the window at the end of every test, including one that fails.
        Using frmMain As New frmDEPmain
            frmMain.Show()
            Application.DoEvents()
            frmMain.btnNew.PerformClick()
        End Using
        If exFailed IsNot Nothing Then Throw exFailed
    End Sub

    ''' <summary>Types pstrText into the box and presses Enter on it.</summary>
    Private Shared Sub KeyIn(ptxt As TextBox, pstrText As String)
        ptxt.Text = pstrText
        ' Setting Text alone raises no KeyDown. OnKeyDown is protected on Control, so it is
        ' invoked by reflection with Enter to run the box's Enter handling as a real key press
        ' would.
        ptxt.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ptxt, {New KeyEventArgs(Keys.Enter)})
    End Sub

    Private Shared Function Lines() As String
        ' Gives ORDERLINES as "ItemNum:Qty" pairs joined by spaces, taken from a subquery ordered
        ' by LineNum. For example, 654321 with qty 3 then 111222 with qty 2 gives "654321:3
        ' 111222:2". ifnull turns the null group_concat of an empty table into "", which the
        ' refusal test checks as empty.
        Return CStr(TestEnv.Query("select ifnull(group_concat(ItemNum || ':' || Qty, ' '), '') from (select * from ORDERLINES order by LineNum)").Rows(0)(0))
    End Function

    <Test>
    Public Sub KeyedCustomerAndItemsEndUpInOrdersAndOrderLines()
        Dim strCustomer As String = ""

        ' The customer is keyed first, and its name is read at once from lblCustomer. Then each
        ' item number is followed by its quantity, one pair per line.
        NewOrder(Sub(frm)
                     KeyIn(frm.txtCustNo, "1234")
                     strCustomer = frm.lblCustomer.Text
                     KeyIn(frm.txtItemNo, "654321")
                     KeyIn(frm.txtQty, "3")
                     KeyIn(frm.txtItemNo, "111222")
                     KeyIn(frm.txtQty, "2")
                 End Sub)

        Assert.That(strCustomer, [Is].EqualTo("Corner Store"))
        Dim dtOrders As DataTable = TestEnv.Query("select OrderID, CustNum from ORDERS")
        Assert.That(dtOrders.Rows.Count, [Is].EqualTo(1))
        Assert.That(dtOrders.Rows(0)("CustNum"), [Is].EqualTo("001234"))
        ' Counts lines whose OrderID differs from the one saved order; zero means every line
        ' belongs to that order.
        Assert.That(TestEnv.Query("select count(*) from ORDERLINES where OrderID <> @p0", dtOrders.Rows(0)("OrderID")).Rows(0)(0), [Is].EqualTo(0))
        Assert.That(Lines(), [Is].EqualTo("654321:3 111222:2"))
    End Sub

    <Test>
    Public Sub TypedPOAndMessageAreSavedOnExit()
        ' Turned on before New so the PO entry is available for this order. objSettings keeps the
        ' value for the rest of the run.
        objSettings.blnAllowPOs = True
        NewOrder(Sub(frm)
                     KeyIn(frm.txtCustNo, "1234")
                     ' The PO and message are set directly, with no Enter, so the test expects
                     ' only the Exit click to write them to the ORDERS row.
                     frm.txtPO.Text = "PO-77"
                     frm.txtMessage.Text = "Back door"
                     frm.btnExit.PerformClick()
                 End Sub)

        Dim dtOrders As DataTable = TestEnv.Query("select PONum, Message from ORDERS")
        Assert.That(dtOrders.Rows(0)("PONum"), [Is].EqualTo("PO-77"))
        Assert.That(dtOrders.Rows(0)("Message"), [Is].EqualTo("Back door"))
    End Sub

    <Test>
    Public Sub PrintWritesReceiptPdfWithTheOrdersItems()
        Dim strPDF As String = Path.Combine(TestEnv.Folder, "receipt.pdf")
        ' The receipt path is the private field mstrPDFOrder, set by reflection to a file in the
        ' test folder. The old copy is deleted so that File.Exists proves this print wrote the
        ' file.
        GetType(clsDEPSettings).GetField("mstrPDFOrder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objSettings, strPDF)
        File.Delete(strPDF)

        NewOrder(Sub(frm)
                     KeyIn(frm.txtCustNo, "1234")
                     KeyIn(frm.txtItemNo, "654321")
                     KeyIn(frm.txtQty, "3")
                     ' TabPage4 is selected before btnPrint is clicked; the catalog, voids, labels
                     ' and history tests select the same tab before their buttons.
                     frm.TabControl1.SelectedTab = frm.TabPage4
                     frm.btnPrint.PerformClick()
                 End Sub)

        Assert.That(File.Exists(strPDF), "receipt written to objSettings.strPDFOrder")
        ' pdftotext with "-" as its output writes the text to standard output, which is read to
        ' the end before WaitForExit. With UseShellExecute False the program must be found on the
        ' path.
        Dim psi As New ProcessStartInfo("pdftotext", """" & strPDF & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim strText As String
        Using prc As Process = Process.Start(psi)
            strText = prc.StandardOutput.ReadToEnd()
            prc.WaitForExit()
        End Using
        Assert.That(strText, Does.Contain("Corner Store"))
        Assert.That(strText, Does.Contain("Blue Pens"))
        Assert.That(strText, Does.Contain("654321"))
        ' The file is opened in Import mode only to read the first page's size. 612 by 792 points
        ' is 8.5 by 11 inches at 72 points per inch.
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(strPDF, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.That({doc.Pages(0).Width.Point, doc.Pages(0).Height.Point}, [Is].EqualTo({612, 792}), "letter size")
        End Using
    End Sub

    <Test>
    Public Sub CatalogHandsChosenItemBackToTheOrder()
        Dim strItemNo As String = ""
        Dim strDesc As String = ""

        objSettings.blnProductCatalog = True
        NewOrder(Sub(frm)
                     KeyIn(frm.txtCustNo, "1234")
                     frm.TabControl1.SelectedTab = frm.TabPage4
                     ' The first row, sorted by description, is Blue Pens.
                     TestEnv.WhenShown("frmDEPProductSearch", Sub(frmSearch) CType(frmSearch, frmDEPProductSearch).btnSelect.PerformClick())
                     ' The search form's select handler is already registered, so the catalog
                     ' click is expected to return with the chosen item's number and description
                     ' in the order screen's fields.
                     frm.BtnCatalog.PerformClick()
                     strItemNo = frm.txtItemNo.Text
                     strDesc = frm.lblItemDescription.Text
                     frm.TabControl1.SelectedTab = frm.TabPage1
                     KeyIn(frm.txtQty, "4")
                 End Sub)

        Assert.That(strItemNo, [Is].EqualTo("654321"))
        Assert.That(strDesc, [Is].EqualTo("Blue Pens"))
        Assert.That(Lines(), [Is].EqualTo("654321:4"))
    End Sub

    <Test>
    Public Sub VoidsReportListsTheStoresVoidsByNumber()
        ' The voids file names the store without the customer number's leading zeros.
        Dim strItemNo As String = ""
        Dim intRows As Integer = -1

        objSettings.blnVoidsReport = True
        NewOrder(Sub(frm)
                     ' The Voids row is inserted inside the callback, after NewOrder has emptied
                     ' the table. StoreID '1234' and SKU '111222' tie it to the customer and to
                     ' Red Pens.
                     TestEnv.Sql("insert into Voids (MFG, ProgramName, ProgramNum, Qualification, Product, UPC, SKU, ChainID, StoreID, StoreName, Address, City, State, Zip, Rep) " &
                                 "values ('M', 'P', '1', 'Q', 'Red Pens', '1', '111222', '1', '1234', 'Corner Store', 'A', 'C', 'TX', '1', 'R')")
                     KeyIn(frm.txtCustNo, "1234")
                     frm.TabControl1.SelectedTab = frm.TabPage4
                     TestEnv.WhenShown("frmDEPVoidsReport",
                         Sub(frmVoids)
                             ' The grid's row count is read before Select, and the select click is
                             ' expected to put the row's SKU, 111222, into txtItemNo.
                             intRows = CType(frmVoids, frmDEPVoidsReport).dgItems.Rows.Count
                             CType(frmVoids, frmDEPVoidsReport).btnSelect.PerformClick()
                             frmVoids.Close()
                         End Sub)
                     frm.btnVoids.PerformClick()
                     strItemNo = frm.txtItemNo.Text
                 End Sub)

        Assert.That(intRows, [Is].EqualTo(1))
        Assert.That(strItemNo, [Is].EqualTo("111222"))
    End Sub

    <Test>
    Public Sub LabelsButtonOpensPrintLabels()
        Dim blnShown As Boolean = False

        objSettings.blnLabelPrinting = True
        ' This only checks that btnLabels opens FrmDEPPrintLabels with blnLabelPrinting on; the
        ' labels form is closed as soon as it shows.
        NewOrder(Sub(frm)
                     frm.TabControl1.SelectedTab = frm.TabPage4
                     TestEnv.WhenShown("FrmDEPPrintLabels",
                         Sub(frmLabels)
                             blnShown = True
                             frmLabels.Close()
                         End Sub)
                     frm.btnLabels.PerformClick()
                 End Sub)

        Assert.That(blnShown)
    End Sub

    <Test>
    Public Sub UnknownCustomerUnknownItemAndEmptyQuantityAreRefused()
        Dim strCustMsg As String = ""
        Dim blnItemEntry As Boolean = True
        Dim intOrders As Integer = -1
        Dim strItemMsg As String = ""
        Dim strItemBox As String = Nothing
        Dim strQtyMsg As String = ""

        NewOrder(Sub(frm)
                     ' 999999 matches no CUSTS row. The message, the item group's Enabled state
                     ' and the ORDERS count are all read before a good customer is keyed.
                     KeyIn(frm.txtCustNo, "999999")
                     strCustMsg = frm.lblMessage.Text
                     blnItemEntry = frm.grpItemEntry.Enabled
                     intOrders = CInt(TestEnv.Query("select count(*) from ORDERS").Rows(0)(0))

                     KeyIn(frm.txtCustNo, "1234")
                     ' "Item not on file, Add anyway?" is answered No.
                     TestEnv.AnswerMsgBox(DialogResult.No)
                     ' 111111 is not in ITEMS. With the queued No, the test expects a not-found
                     ' message and an emptied item box.
                     KeyIn(frm.txtItemNo, "111111")
                     strItemMsg = frm.lblMessage.Text
                     strItemBox = frm.txtItemNo.Text

                     ' A valid item followed by an empty quantity must be refused, leaving
                     ' ORDERLINES empty for the final Lines() assert.
                     KeyIn(frm.txtItemNo, "654321")
                     KeyIn(frm.txtQty, "")
                     strQtyMsg = frm.lblMessage.Text
                 End Sub)

        Assert.That(strCustMsg, Does.Contain("couldn't load customer"))
        Assert.That(blnItemEntry, [Is].False)
        Assert.That(intOrders, [Is].EqualTo(0))
        Assert.That(strItemMsg, Does.Contain("Item not found."))
        Assert.That(strItemBox, [Is].Empty)
        Assert.That(strQtyMsg, Does.Contain("Enter a valid quantity."))
        Assert.That(Lines(), [Is].Empty)
    End Sub

    ''' <summary>Credit reasons from the settings are listed whole, and the one chosen is saved on the line.</summary>
    <Test>
    Public Sub CreditReasonsAreListedAndTheChosenOneIsSavedOnTheLine()
        ' strReasons and blnAllowCR are saved here and restored in Finally, so the following tests
        ' see the old values even if this one fails.
        Dim strOldReasons As String = objSettings.strReasons
        Dim astrListed() As String = Nothing
        Dim blnOldAllowCR As Boolean = objSettings.blnAllowCR
        ' Comma-separated reasons. The list is expected to show each one whole, while only the
        ' code before the dash is saved in CR.
        objSettings.strReasons = "D-Damaged,S-Short,E-Expired"
        objSettings.blnAllowCR = True
        Try
            NewOrder(Sub(frm)
                         KeyIn(frm.txtCustNo, "1234")
                         ' Reasons are changed only on a credit.
                         frm.cboOrderType.SelectedIndex = frm.cboOrderType.FindString("1")
                         KeyIn(frm.txtItemNo, "654321")
                         KeyIn(frm.txtQty, "3")
                         TestEnv.WhenShown("frmDEPLineReason",
                             Sub(f)
                                 Dim frmReason As frmDEPLineReason = CType(f, frmDEPLineReason)
                                 astrListed = frmReason.cboReason.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray
                                 ' Index 1 is "S-Short" in the list above, so the saved CR must be
                                 ' "S".
                                 frmReason.cboReason.SelectedIndex = 1
                                 frmReason.btnSave.PerformClick()
                                 ' btnSave may already have closed the form; Close is called only
                                 ' if it is still visible.
                                 If f.Visible Then f.Close()
                             End Sub)
                         ' dgLines_CellClick is private, so it is invoked by reflection on row 0
                         ' of the CR column, the one line just keyed. This is expected to open
                         ' frmDEPLineReason.
                         frm.GetType().GetMethod("dgLines_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm.dgLines, New DataGridViewCellEventArgs(frm.dgLines.Columns("CR").Index, 0)})
                     End Sub)
        Finally
            objSettings.strReasons = strOldReasons
            objSettings.blnAllowCR = blnOldAllowCR
        End Try

        Assert.That(astrListed, [Is].EqualTo({"D-Damaged", "S-Short", "E-Expired"}))
        Assert.That(TestEnv.Query("select CR from ORDERLINES").Rows(0)(0), [Is].EqualTo("S"))
    End Sub

    ''' <summary>
    ''' An unknown UPC added as a new item keeps the scanned number, and a UPC is zero-suppressed
    ''' only into a form that expands back to the same UPC.
    ''' </summary>
    <Test>
    Public Sub UnknownUpcKeepsItsNumberAndZeroSuppressionRoundTrips()
        Dim blnOldAdd As Boolean = objSettings.blnAddItemsNotInFile
        ' With ITEMS and SCANS emptied, the UPC cannot be found, and with blnAddItemsNotInFile on
        ' it is expected to be added under the same 12-digit number. The flag is restored in
        ' Finally.
        objSettings.blnAddItemsNotInFile = True
        TestEnv.Sql("delete from ITEMS")
        TestEnv.Sql("delete from SCANS")
        Try
            Dim objItem As New clsSQLItem
            objItem.FindViaDACLogic("012345678905")
            Assert.That(objItem.strItemNum, [Is].EqualTo("012345678905"))
        Finally
            objSettings.blnAddItemsNotInFile = blnOldAdd
        End Try
        ' Eleven digits are expected to suppress to the six-digit "012344".
        Assert.That(ZeroSuppressUPC("00123000004"), [Is].EqualTo("012344"))
    End Sub

    ''' <summary>Device history: the customer's sent order shows its quantity under its entry date.</summary>
    <Test>
    Public Sub DeviceHistoryShowsTheSentQuantityUnderItsDate()
        Dim dt As DataTable = Nothing
        NewOrder(Sub(frm)
                     ' The sent order is written inside the callback because NewOrder empties
                     ' ORDERS and ORDERLINES before the screen opens.
                     TestEnv.Sql("insert into ORDERS (OrderID, EntryDt, Whse, CustNum, Status, Type) values (500, '2026-11-30', '1', '001234', 2, 0)")
                     TestEnv.Sql("insert into ORDERLINES (OrderID, LineNum, Whse, ItemNum, Qty, Unit) values (500, 1, '1', '654321', 4, 1)")
                     KeyIn(frm.txtCustNo, "1234")
                     TestEnv.WhenShown("frmDEPDeviceHistory",
                         Sub(f)
                             dt = CType(CType(f, frmDEPDeviceHistory).dgItems.DataSource, DataTable)
                             f.Close()
                         End Sub)
                     frm.TabControl1.SelectedTab = frm.TabPage4
                     frm.btnHistory.PerformClick()
                 End Sub)

        ' Columns 0 to 31 are the line and item; one date column follows.
        Assert.That(dt.Columns.Count, [Is].EqualTo(33))
        Assert.That(dt.Rows(0)("ItemNum"), [Is].EqualTo("654321"))
        ' Column 32, the only date column, must hold quantity 4 from order 500's line.
        Assert.That(CInt(dt.Rows(0)(32)), [Is].EqualTo(4))
    End Sub

    ''' <summary>
    ''' Load From Scanner with a CSV file at the settings' own path: the known UPC is added with its
    ''' quantity, the unknown code is reported and adds nothing, and Clear deletes the file read.
    ''' </summary>
    <Test>
    Public Sub ScannerCsvAddsKnownCodesReportsUnknownOnesAndClearDeletesIt()
        ' The test writes to the settings' own CSV path and creates its folder first, since the
        ' dump reads only that path.
        Dim strFile As String = objSettings.strPathFileLoadCSV
        Dim intPrevType As Integer = objSettings.intScanType
        Dim strShown As String = ""
        Dim strSecond As String = ""
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(strFile)))
        ' The row without a comma is skipped and the row after it is still read.
        File.WriteAllLines(strFile, {"012345678905,3", "BADROW", "099999999991,5"})
        ' intScanType is restored in Finally.
        objSettings.intScanType = ScanType.CSVFile
        Try
            NewOrder(Sub(frm)
                         TestEnv.Sql("delete from SCANS")
                         ' SCANS holds the UPC padded with spaces to 15 characters, and the
                         ' 12-digit code read from the file is expected to match it and give item
                         ' 654321.
                         TestEnv.Sql("insert into SCANS (UPC, ItemNum, Unit) values (@p0, '654321', '1')", "012345678905".PadRight(15))
                         KeyIn(frm.txtCustNo, "1234")
                         ' The first dump's report box is captured and answered OK. The unknown
                         ' 099999999991 must be listed both as invalid and as not added.
                         TestEnv.WhenShown("MessageBoxForm", Sub(f)
                                                                 strShown = TestEnv.MsgBoxText(f)
                                                                 f.DialogResult = DialogResult.OK
                                                             End Sub)
                         frm.btnScannerDump.PerformClick()
                         ' Yes is queued for Clear's confirmation. The second dump then finds no
                         ' file and leaves the not-found text in lblMessage.
                         TestEnv.AnswerMsgBox(DialogResult.Yes)
                         frm.btnScannerClear.PerformClick()
                         frm.btnScannerDump.PerformClick()
                         strSecond = frm.lblMessage.Text
                     End Sub)
        Finally
            objSettings.intScanType = intPrevType
        End Try

        Assert.That(strShown, Does.Contain("Invalid UPC: 099999999991").And.Contain("Didn't Add: 099999999991"))
        Assert.That(Lines(), [Is].EqualTo("654321:3"))
        ' No Scanner row may exist for the unknown code.
        Assert.That(TestEnv.Query("select count(*) from Scanner where Barcode like '0999%'").Rows(0)(0), [Is].EqualTo(0))
        Assert.That(File.Exists(strFile), [Is].False, "Clear deletes the file that was read")
        Assert.That(strSecond, [Is].EqualTo("Error : The scanner or scan file could not be found."))
    End Sub

End Class
