Imports System.Reflection

''' <summary>
''' Order entry version 2 (FrmZALVERIAOrderEdit) as the main window's New button opens it, on a
''' customer, two items (one by UPC in SCANS) and the customer's prices put in by each test.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class OrderEntryV2Tests

    ''' <summary>
    ''' In SCANS this UPC stands for item 100002 with unit '2'. The first test expects scanning it
    ''' to add 100002 with quantity 1.
    ''' </summary>
    Private Const UPC As String = "012345678905"

    ''' <summary>
    ''' Clears the selected customer and each table the tests touch. It then loads customer 001001
    ''' under the current strSlsmnNo, items 100001 Widget and 100002 Gadget with units EA and CTN,
    ''' and the customer's prices.
    ''' </summary>
    Private Sub LoadData()
        objSettings.objCustomers.objSelCustomer = Nothing
        For Each strTable As String In {"ORDERS", "ORDERLINES", "CUSTS", "ITEMS", "SCANS", "PRICE", "Scanner"}
            TestEnv.Sql("delete from " & strTable)
        Next
        ' Slsrep comes from objSettings.strSlsmnNo, which puts this customer under the current
        ' salesman. CustomerMissingFromTheListStillStartsAnOrder adds one under 'ZZ' for contrast.
        TestEnv.Sql("insert into CUSTS (Num, Customer, Branch, Slsrep) values ('001001', 'Corner Grocer', '1', @p0)", objSettings.strSlsmnNo)
        For Each strItem As String In {"100001", "100002"}
            TestEnv.Sql("insert into ITEMS (Whse, ItemNum, Item, UM1, UM2, U1SS, U2SS, StdSell, Status, RtlPak, SSUQOH) " &
                        "values ('1', @p0, @p1, 'EA', 'CTN', 'Y', 'Y', '2', 'A', '12', '50')", strItem, If(strItem = "100001", "Widget", "Gadget"))
        Next
        TestEnv.Sql("insert into SCANS (UPC, ItemNum, Unit) values (@p0, '100002', '2')", UPC.PadRight(15))
        ' These prices give the first test's total: 100001 qty 3 at 15.00 plus 100002 qty 1 at
        ' 30.00 gives 45.00 + 30.00 = 75.00.
        TestEnv.Sql("insert into PRICE (CustNum, ItemNum, SSU, U1Price, U2Price) values ('001001', '100001', 2, 1.25, 15.00)")
        TestEnv.Sql("insert into PRICE (CustNum, ItemNum, SSU, U1Price, U2Price) values ('001001', '100002', 2, 2.50, 30.00)")
    End Sub

    ''' <summary>
    ''' Holds the first exception raised in any dialog callback or by the message-box guard.
    ''' NewOrder clears it at the start and throws it at the end.
    ''' </summary>
    Private mexDialog As Exception

    ''' <summary>
    ''' Runs pAction on the modal form pstrForm once it shows, then closes it if still open; a
    ''' failure in pAction is kept for the test to throw.
    ''' </summary>
    Private Sub WhenDialog(pstrForm As String, pAction As Action(Of Form))
        TestEnv.WhenShown(pstrForm,
            Sub(frm)
                Try
                    pAction(frm)
                Catch ex As Exception
                    ' Only the first failure is kept, so a later error in an outer dialog does not
                    ' hide the one that came before it.
                    If mexDialog Is Nothing Then mexDialog = ex
                Finally
                    ' Runs after success or failure, so the code that opened the form can carry on
                    ' and the test does not hang.
                    If frm.Visible Then frm.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the main window's New button with order entry version 2 on and runs pAction on the
    ''' order screen it shows.
    ''' </summary>
    Private Sub NewOrder(pAction As Action(Of FrmZALVERIAOrderEdit))
        ' The error from a previous test is cleared, and version 2 is turned on so New opens
        ' FrmZALVERIAOrderEdit, the form WhenDialog waits for.
        mexDialog = Nothing
        objSettings.blnOrdEntryV2 = True
        objSettings.intModeIndex = 0
        WhenDialog("FrmZALVERIAOrderEdit", Sub(frm) pAction(DirectCast(frm, FrmZALVERIAOrderEdit)))
        ' A message box nobody answers within 5 seconds fails the test instead of hanging it.
        Dim dicBoxes As New Dictionary(Of Form, Date)
        ' Every 500 ms the guard notes when it first saw each visible message box. A box still
        ' open more than 5 seconds later is cancelled at the next tick, so it closes after about 5
        ' to 5.5 seconds.
        Dim tmrGuard As New Timer With {.Interval = 500}
        AddHandler tmrGuard.Tick,
            Sub()
                ' OpenForms is copied with ToList because setting DialogResult can close a form
                ' and change the collection during the loop.
                For Each frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible).ToList()
                    If Not dicBoxes.ContainsKey(frm) Then
                        dicBoxes(frm) = Now
                    ElseIf Now > dicBoxes(frm).AddSeconds(5) Then
                        ' The failure is recorded before the box is cancelled, and only if no
                        ' earlier failure is held.
                        If mexDialog Is Nothing Then mexDialog = New AssertionException("Unanswered message box")
                        frm.DialogResult = DialogResult.Cancel
                    End If
                Next
            End Sub
        tmrGuard.Start()
        Using frmMain As New frmDEPmain
            frmMain.Show()
            frmMain.btnNew.PerformClick()
        End Using
        ' The guard is disposed only after the Using block ends, so it covers the whole New click,
        ' including nested dialogs.
        tmrGuard.Dispose()
        If mexDialog IsNot Nothing Then Throw mexDialog
    End Sub

    ''' <summary>Runs a private handler of the form, as its control's event would.</summary>
    Private Shared Sub Raise(pfrm As Form, pstrHandler As String, pe As EventArgs)
        ' The handler is found by name and invoked with the form as sender. A wrong name makes
        ' GetMethod return Nothing, and the call then fails.
        pfrm.GetType().GetMethod(pstrHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pfrm, {pfrm, pe})
    End Sub

    ''' <summary>Types the customer number into its box and leaves the box.</summary>
    Private Shared Sub TypeCustomer(pfrm As FrmZALVERIAOrderEdit, pstrNum As String)
        pfrm.TxtCustNo.Text = pstrNum
        ' Setting Text raises no Validated event, so the handler is run directly, as leaving the
        ' box would run it.
        Raise(pfrm, "TxtCustNo_Validated", EventArgs.Empty)
    End Sub

    ''' <summary>Clicks the cell of the line's column in the lines grid (mouse down, then click).</summary>
    Private Shared Sub ClickLine(pfrm As FrmZALVERIAOrderEdit, pstrItem As String, pstrColumn As String)
        ' Finds the first row whose Item cell equals pstrItem; First throws if the order has no
        ' such line.
        Dim intRow As Integer = pfrm.DgLines.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Item").Value) = pstrItem).Index
        Dim intCol As Integer = pfrm.DgLines.Columns(pstrColumn).Index
        ' The mouse-down point is 2 pixels inside the cell's top-left corner, in grid coordinates.
        ' It is raised before CellClick, the order a real click gives.
        Dim rect As Drawing.Rectangle = pfrm.DgLines.GetCellDisplayRectangle(intCol, intRow, False)
        Raise(pfrm, "DgLines_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, rect.X + 2, rect.Y + 2, 0))
        Raise(pfrm, "DgLines_CellClick", New DataGridViewCellEventArgs(intCol, intRow))
    End Sub

    ''' <summary>Answers the next pintCount message boxes, one after the other, with presult.</summary>
    Private Shared Sub AnswerBoxes(pintCount As Integer, presult As DialogResult)
        ' Each tick answers at most one newly seen box and then stops the loop. After the
        ' pintCount-th answer the timer is disposed, so three boxes take at least three ticks,
        ' about 300 ms.
        Dim lstAnswered As New List(Of Form)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                    ' lstAnswered stops a box that is still visible after its answer from being
                    ' counted twice.
                    If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible AndAlso Not lstAnswered.Contains(frm) Then
                        lstAnswered.Add(frm)
                        frm.DialogResult = presult
                        If lstAnswered.Count = pintCount Then tmr.Dispose()
                        Exit For
                    End If
                Next
            End Sub
        tmr.Start()
    End Sub

    Private Shared Function Lines() As DataTable
        ' Ordered by Item, so 100001 is always row 0 and 100002 row 1 in the asserts.
        Return TestEnv.Query("select Item, Qty, Price from SOLinesGrid order by Item")
    End Function

    <Test>
    Public Sub CustomerFromSearchAndLinesByItemAndUpcAreSavedWithPrices()
        LoadData()
        Dim strTotal As String = ""
        NewOrder(Sub(frm)
                     WhenDialog("frmDEPCustSearch", Sub(dia)
                         Dim search As frmDEPCustSearch = DirectCast(dia, frmDEPCustSearch)
                         search.TxtSearch.Text = "Corner"
                         search.DgCustomers.CurrentCell = search.DgCustomers.Rows(0).Cells("Num")
                         search.BtnSelect.PerformClick()
                     End Sub)
                     ' The search handler is registered before the button, so the dialog selects
                     ' the first "Corner" row when it opens.
                     frm.BtnCustSearch.PerformClick()
                     Assert.That(frm.TxtCustNo.Text, [Is].EqualTo("001001"))
                     ' The one entry point takes item numbers, quantities and UPCs. "3" is
                     ' expected to be the quantity of 100001, and the UPC to add 100002 with
                     ' quantity 1.
                     Assert.That(frm.ProcessEnteredData("100001"))
                     Assert.That(frm.ProcessEnteredData("3"))
                     Assert.That(frm.ProcessEnteredData(UPC))
                     strTotal = frm.LblOrdTot.Text
                     frm.BtnExit.PerformClick()
                 End Sub)

        Dim dtOrders As DataTable = TestEnv.Query("select CustNum, Status from ORDERS")
        Assert.That(dtOrders.Rows.Count, [Is].EqualTo(1))
        Assert.That(dtOrders.Rows(0)("CustNum"), [Is].EqualTo("001001"))
        Assert.That(dtOrders.Rows(0)("Status"), [Is].EqualTo(1), "lines on the order tick it for export")
        Dim dt As DataTable = Lines()
        Assert.That({dt.Rows.Count, dt.Rows(0)("Item"), dt.Rows(0)("Qty"), dt.Rows(1)("Item"), dt.Rows(1)("Qty")}, [Is].EqualTo({2, "100001", 3, "100002", 1}))
        ' Unit 0 is the item's standard sell unit (2 here), so each line takes the customer's unit 2 price.
        Assert.That({dt.Rows(0)("Price"), dt.Rows(1)("Price"), strTotal}, [Is].EqualTo({15.0, 30.0, "75.00"}))
    End Sub

    <Test>
    Public Sub QuantityChangeAndLineDeleteShowInOrderLines()
        LoadData()
        NewOrder(Sub(frm)
                     TypeCustomer(frm, "1001")
                     WhenDialog("frmDEPItemSearch2", Sub(dia)
                         Dim search As frmDEPItemSearch2 = DirectCast(dia, frmDEPItemSearch2)
                         search.TxtSearch.Text = "Gadget"
                         search.DgItems.CurrentCell = search.DgItems.Rows(0).Cells("ItemNum")
                         search.BtnSelect.PerformClick()
                     End Sub)
                     frm.BtnItemSearch.PerformClick()
                     frm.ProcessEnteredData("100001")
                     ' Gadget from the search and 100001 keyed make two lines.
                     Assert.That(Lines().Rows.Count, [Is].EqualTo(2))

                     ' The Qty cell of 100001 is expected to open the keypad dialog. 7 then Enter
                     ' sets its quantity to 7.
                     WhenDialog("DiaZALVERIAQty", Sub(dia)
                         DirectCast(dia, DiaZALVERIAQty).Btn7.PerformClick()
                         DirectCast(dia, DiaZALVERIAQty).BtnEnter.PerformClick()
                     End Sub)
                     ClickLine(frm, "100001", "Qty")
                     ' Clicking the Item cell of 100002 picks that line for BtnLineDel, which
                     ' leaves only 100001:7.
                     ClickLine(frm, "100002", "Item")
                     frm.BtnLineDel.PerformClick()
                 End Sub)

        Dim dt As DataTable = Lines()
        Assert.That(dt.Rows.Count, [Is].EqualTo(1))
        Assert.That({dt.Rows(0)("Item"), dt.Rows(0)("Qty")}, [Is].EqualTo({"100001", 7}))
    End Sub

    <Test>
    Public Sub HeaderChangesAreKeptAtSaveAndExit()
        LoadData()
        NewOrder(Sub(frm)
                     TypeCustomer(frm, "1001")
                     ' The header dialog is registered before BtnHeader. An item is added before
                     ' Exit, and Exit is expected to save the PO, message and route on ORDERS.
                     WhenDialog("DiaZALVERIAOrderHeader", Sub(dia)
                         Dim hdr As DiaZALVERIAOrderHeader = DirectCast(dia, DiaZALVERIAOrderHeader)
                         hdr.TxtPONum.Text = "PO-77"
                         hdr.TxtMessage.Text = "Back door"
                         hdr.TxtRoute.Text = "R12"
                         hdr.BtnSave.PerformClick()
                     End Sub)
                     frm.BtnHeader.PerformClick()
                     frm.ProcessEnteredData("100001")
                     frm.BtnExit.PerformClick()
                 End Sub)

        Dim dr As DataRow = TestEnv.Query("select PONum, Message, Route from ORDERS").Rows(0)
        Assert.That({dr("PONum"), dr("Message"), dr("Route")}, [Is].EqualTo({"PO-77", "Back door", "R12"}))
    End Sub

    ''' <summary>
    ''' Load From Scanner with a text file at the settings' own path: known codes are added with their
    ''' quantities, an unknown code is reported and adds nothing, and Clear deletes the file read.
    ''' </summary>
    <Test>
    Public Sub TextFileDumpAddsKnownCodesReportsUnknownOnesAndClearDeletesTheFile()
        LoadData()
        Dim strFile As String = objSettings.strPathFileLoadText
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(strFile)))
        ' The row that cannot be read is skipped and the rows after it still count.
        File.WriteAllText(strFile, "100001" & vbTab & "4" & vbCrLf & "BADROW" & vbCrLf & UPC & vbTab & "2" & vbCrLf & "099999999991" & vbTab & "5" & vbCrLf)
        Dim intPrevType As Integer = objSettings.intScanType
        Dim strShown As String = ""
        ' The file holds tab-separated code and quantity pairs: 100001 gives 4 by item number, the
        ' UPC gives 100002 with 2, and the unknown code carries 5. intScanType is restored in
        ' Finally.
        objSettings.intScanType = ScanType.TextFile
        Try
            NewOrder(Sub(frm)
                         TypeCustomer(frm, "1001")
                         TestEnv.WhenShown("MessageBoxForm", Sub(f)
                                                                 strShown = TestEnv.MsgBoxText(f)
                                                                 f.DialogResult = DialogResult.OK
                                                             End Sub)
                         frm.BtnScannerDump.PerformClick()
                         Dim dt As DataTable = Lines()
                         Assert.That(dt.Rows.Count, [Is].EqualTo(2), frm.LblMessage.Text)
                         ' The lines must be 100001:4 and 100002:2.
                         Assert.That({dt.Rows(0)("Item"), dt.Rows(0)("Qty"), dt.Rows(1)("Item"), dt.Rows(1)("Qty")}, [Is].EqualTo({"100001", 4, "100002", 2}))
                         Assert.That(frm.DgLines.Rows.Count, [Is].EqualTo(2))
                         Assert.That(strShown, Does.Contain("Invalid UPC: 099999999991").And.Contain("Didn't Add: 099999999991"))
                         Assert.That(TestEnv.Query("select count(*) from Scanner where Barcode like '0999%'").Rows(0)(0), [Is].EqualTo(0))

                         ' Yes is queued for Clear's confirmation before the button is clicked.
                         TestEnv.AnswerMsgBox(DialogResult.Yes)
                         frm.BtnScannerClear.PerformClick()
                         Assert.That(File.Exists(strFile), [Is].False, "clear deletes the file the dump read")
                         TestEnv.AnswerMsgBox(DialogResult.OK) ' File NOT Found
                         frm.BtnScannerDump.PerformClick()
                         Assert.That(frm.LblMessage.Text, Does.Contain("could not be found"))
                         ' A dump that finds no file must leave the two lines as they were.
                         Assert.That(Lines().Rows.Count, [Is].EqualTo(2))
                     End Sub)
        Finally
            objSettings.intScanType = intPrevType
        End Try
    End Sub

    <Test>
    Public Sub SaveAsTemplateCopiesTheOrderAndItsLines()
        LoadData()
        NewOrder(Sub(frm)
                     TypeCustomer(frm, "1001")
                     frm.ProcessEnteredData("100001")
                     frm.BtnSaveAsTemplate.PerformClick()
                 End Sub)

        ' The template copy is the order with Status 3. It is expected to hold one line with
        ' quantity 1, the quantity a lone item number gets.
        Dim dt As DataTable = TestEnv.Query("select O.CustNum, L.ItemNum, L.Qty from ORDERS O join ORDERLINES L on L.OrderID = O.OrderID where O.Status = 3")
        Assert.That(dt.Rows.Count, [Is].EqualTo(1))
        Assert.That({dt.Rows(0)("CustNum"), dt.Rows(0)("ItemNum"), dt.Rows(0)("Qty")}, [Is].EqualTo({"001001", "100001", 1}))
    End Sub

    <Test>
    Public Sub DeleteOrderAfterThreeConfirmations()
        LoadData()
        Dim blnClosed As Boolean
        NewOrder(Sub(frm)
                     TypeCustomer(frm, "1001")
                     frm.ProcessEnteredData("100001")
                     ' Three OK answers are queued before Delete. The test expects the screen to
                     ' close and the order's Status to become 9.
                     AnswerBoxes(3, DialogResult.OK)
                     frm.BtnDelete.PerformClick()
                     blnClosed = Not frm.Visible
                 End Sub)

        Assert.That(blnClosed, "the order screen closes")
        Assert.That(TestEnv.Query("select Status from ORDERS").Rows(0)("Status"), [Is].EqualTo(9))
    End Sub

    <Test>
    Public Sub SendRefusesAnOrderNotSavedOrWhileTheAccountIsNotActivated()
        LoadData()
        Dim intPrevMode As Integer = objSettings.intModeIndex
        Dim strPrevFolder As String = objSettings.strHostDACFolder
        Dim strAsked As String = ""
        ' A host folder with no device file in it: the device is not activated there.
        objSettings.strHostDACFolder = "/NOTACTIVATED"
        Try
            NewOrder(Sub(frm)
                         TypeCustomer(frm, "1001")
                         frm.ProcessEnteredData("100001")
                         TestEnv.WhenShown("MessageBoxForm", Sub(box)
                             strAsked = box.Text
                             box.DialogResult = DialogResult.Cancel
                         End Sub)
                         ' An order that could not be saved is not sent: nothing is asked.
                         Dim strOrderNo As String = frm.TxtRemoteOrderNo.Text
                         frm.TxtRemoteOrderNo.Text = "X"
                         frm.BtnSend.PerformClick()
                         Assert.That(strAsked, [Is].Empty, "sent without the save")
                         ' With the real order number back, the second send must stop at the
                         ' activation check, whose box caption is recorded and then cancelled.
                         frm.TxtRemoteOrderNo.Text = strOrderNo
                         frm.BtnSend.PerformClick()
                     End Sub)
        Finally
            ' intModeIndex is restored along with the folder, since NewOrder sets it to 0.
            objSettings.intModeIndex = intPrevMode
            objSettings.strHostDACFolder = strPrevFolder
        End Try

        Assert.That(strAsked, [Is].EqualTo("Verify Internet Connection"), "the activation refused")
        Assert.That(TestEnv.Query("select Status from ORDERS").Rows(0)("Status"), [Is].LessThan(2), "not moved to history")
        ' No receive file may be written to the local export path.
        Assert.That(File.Exists(Path.Combine(objSettings.strLocalExportPath, objSettings.strRCVFilename)), [Is].False)
    End Sub

    <Test>
    Public Sub UnknownCustomerStartsNoOrder()
        LoadData()
        NewOrder(Sub(frm)
                     ' 999999 matches no CUSTS row, so item entry must stay disabled and no ORDERS
                     ' row may be written.
                     TypeCustomer(frm, "999999")
                     Assert.That(frm.grpItemEntry.Enabled, [Is].False)
                     Assert.That(frm.LblMessage.Text, Does.Contain("couldn't load customer"))
                 End Sub)
        Assert.That(TestEnv.Query("select * from ORDERS").Rows.Count, [Is].EqualTo(0))
    End Sub

    ''' <summary>A customer on file but not in the list (another salesman's, no prices) still starts an order.</summary>
    <Test>
    Public Sub CustomerMissingFromTheListStillStartsAnOrder()
        LoadData()
        ' Slsrep 'ZZ' differs from strSlsmnNo, and no PRICE rows exist for 001002.
        TestEnv.Sql("insert into CUSTS (Num, Customer, Branch, Slsrep) values ('001002', 'Hill Market', '1', 'ZZ')")
        NewOrder(Sub(frm)
                     TypeCustomer(frm, "1002")
                     Assert.That(frm.grpItemEntry.Enabled, [Is].True, frm.LblMessage.Text)
                     Assert.That(frm.CboCustomer.Text, Does.Contain("Hill Market"))
                 End Sub)
    End Sub

    <Test>
    Public Sub UnknownItemAndZeroOrEmptyQuantityAddNothing()
        LoadData()
        NewOrder(Sub(frm)
                     TypeCustomer(frm, "1001")
                     ' Empty input must return False and ask for an item or UPC.
                     Assert.That(frm.ProcessEnteredData(""), [Is].False)
                     Assert.That(frm.LblMessage.Text, Does.Contain("Enter item/upc number"))
                     ' No is queued for the box that the unknown 999999 raises.
                     TestEnv.AnswerMsgBox(DialogResult.No)
                     frm.ProcessEnteredData("999999")
                     Assert.That(frm.LblMessage.Text, Does.Contain("Item not found."))
                     Assert.That(Lines().Rows.Count, [Is].EqualTo(0), "unknown item")
                     frm.ProcessEnteredData("100001")
                     ' OK is queued for the box after quantity 0. The 0 is refused, so the line
                     ' keeps the quantity 1 it got when 100001 was entered.
                     TestEnv.AnswerMsgBox(DialogResult.OK)
                     frm.ProcessEnteredData("0")
                     Assert.That(frm.LblMessage.Text, Does.Contain("Enter a valid quantity."))
                 End Sub)
        Dim dt As DataTable = Lines()
        Assert.That(dt.Rows.Count, [Is].EqualTo(1))
        Assert.That({dt.Rows(0)("Item"), dt.Rows(0)("Qty")}, [Is].EqualTo({"100001", 1}))
    End Sub

End Class
