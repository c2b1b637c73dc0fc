''' <summary>
''' The main window's orders grid and menus, and the screens they open (order screens, templates,
''' history, order view), through the window's own handlers; results read from ORDERS and the forms.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class MainWindowTests

    ''' <summary>
    ''' Every test starts with no orders and exactly one customer 004711, removed first so the
    ''' insert can't make a duplicate.
    ''' </summary>
    <SetUp>
    Public Sub CleanOrders()
        TestEnv.Sql("delete from ORDERS")
        TestEnv.Sql("delete from ORDERLINES")
        TestEnv.Sql("delete from CUSTS where Num = '004711'")
        TestEnv.Sql("insert into CUSTS (Num, Customer) values ('004711', 'Corner Shop')")
    End Sub

    ''' <summary>Puts in an order of customer 004711 at pintStatus with pintLines lines; gives its OrderID.</summary>
    Private Shared Function AddOrder(pintStatus As Integer, pintLines As Integer) As Integer
        ' OrderID is not given, so the database assigns it.
        TestEnv.Sql("insert into ORDERS (Whse, CustNum, Status, Type) values ('1', '004711', @p0, 0)", pintStatus)
        ' The new order's ID is read back as the largest OrderID in the table.
        Dim intID As Integer = CInt(TestEnv.Query("select max(OrderID) from ORDERS").Rows(0)(0))
        ' The lines are numbered from 1, with items "101", "102", and so on, each with quantity 2.
        ' pintLines 0 gives an order with no lines.
        For i As Integer = 1 To pintLines
            TestEnv.Sql("insert into ORDERLINES (OrderID, LineNum, ItemNum, Qty, Unit) values (@p0, @p1, @p2, 2, 1)", intID, i, "10" & i)
        Next
        Return intID
    End Function

    Private Shared Function Status(pintOrderID As Integer) As Integer
        Return CInt(TestEnv.Query("select Status from ORDERS where OrderID = @p0", pintOrderID).Rows(0)(0))
    End Function

    Private Shared Function ShowMain() As frmDEPmain
        Dim frm As New frmDEPmain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Makes the grid row of pintOrderID the current one, as a click on it does.</summary>
    Private Shared Sub SelectRow(pfrm As frmDEPmain, pintOrderID As Integer)
        ' First throws when no grid row holds that OrderID, so a missing order fails the test
        ' here.
        Dim objRow As DataGridViewRow = pfrm.dgOrders.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("OrderID").Value) = pintOrderID)
        ' Setting CurrentCell moves the current row to it.
        pfrm.dgOrders.CurrentCell = objRow.Cells("OrderID")
    End Sub

    ''' <summary>Answers the next message boxes in turn, each once the one before has closed.</summary>
    Private Shared Sub AnswerMsgBoxes(ParamArray presults() As DialogResult)
        ' An empty list ends the chain, so no handler is left waiting for a box.
        If presults.Length = 0 Then Return
        TestEnv.WhenShown("MessageBoxForm", Sub(frm)
                                                frm.DialogResult = presults(0)
                                                ' The handler for the next box is registered only
                                                ' after this one is answered. The nth box therefore
                                                ' gets the nth result.
                                                AnswerMsgBoxes(presults.Skip(1).ToArray)
                                            End Sub)
    End Sub

    <Test>
    Public Sub SelectAllReadiesOrdersWithLinesAndClearAllHoldsAll()
        Dim intFull As Integer = AddOrder(0, 1)
        Dim intEmpty As Integer = AddOrder(0, 0)
        Using frm As frmDEPmain = ShowMain()
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(2))
            ' The order with no lines can't be readied, and its warning box is answered with OK.
            TestEnv.AnswerMsgBox(DialogResult.OK) ' "Add items to order before sending" for the empty one
            frm.RdoSelectAll.PerformClick()
            ' Select All moves an order with lines from 0 to 1 and leaves the empty one at 0.
            Assert.That(Status(intFull), [Is].EqualTo(1))
            Assert.That(Status(intEmpty), [Is].EqualTo(0))
            ' The Send cells hold the strings "true" and "false". EquivalentTo ignores the row
            ' order.
            Assert.That(frm.dgOrders.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Send").Value)), [Is].EquivalentTo({"true", "false"}))

            frm.RdoClearAll.PerformClick()
            ' Clear All returns the readied order to status 0.
            Assert.That(Status(intFull), [Is].EqualTo(0))
            Assert.That(frm.dgOrders.Rows.Cast(Of DataGridViewRow).All(Function(r) CStr(r.Cells("Send").Value) = "false"))
        End Using
    End Sub

    <Test>
    Public Sub DeleteRemovesTheSelectedOrderOnlyWhenConfirmed()
        Dim intKeep As Integer = AddOrder(0, 1)
        Dim intDelete As Integer = AddOrder(0, 1)
        Using frm As frmDEPmain = ShowMain()
            SelectRow(frm, intDelete)
            ' The confirmation is answered with Cancel, so nothing is deleted.
            TestEnv.AnswerMsgBox(DialogResult.Cancel)
            frm.DeleteToolStripMenuItem.PerformClick()
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(2))

            ' The row is selected again before the second delete, because the first attempt's
            ' handling may have changed the current row.
            SelectRow(frm, intDelete)
            TestEnv.AnswerMsgBox(DialogResult.OK)
            frm.DeleteToolStripMenuItem.PerformClick()
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(1))
            Assert.That(CInt(frm.dgOrders.Rows(0).Cells("OrderID").Value), [Is].EqualTo(intKeep))
            ' A deleted order stays in ORDERS with status 9 and is left out of the grid.
            Assert.That(Status(intDelete), [Is].EqualTo(9))
        End Using
    End Sub

    <Test>
    Public Sub EditOpensTheSelectedOrderInTheChosenOrderScreen()
        AddOrder(0, 1)
        Dim intEdit As Integer = AddOrder(0, 2)
        Dim blnV2 As Boolean = objSettings.blnOrdEntryV2
        Dim intMode As Integer = objSettings.intModeIndex
        ' In mode 0 the customer list is not narrowed to one customer. Both order screens are
        ' checked in this mode.
        objSettings.intModeIndex = 0 ' salesman mode: the customer list is not narrowed to one customer
        Try
            For Each strScreen As String In {"frmDEPOrderEdit", "FrmZALVERIAOrderEdit"}
                ' blnOrdEntryV2 chooses which of the two order screens Edit opens.
                objSettings.blnOrdEntryV2 = (strScreen = "FrmZALVERIAOrderEdit")
                Using frm As frmDEPmain = ShowMain()
                    SelectRow(frm, intEdit)
                    Dim intShown As Integer = 0
                    Dim intLines As Integer = -1
                    TestEnv.WhenShown(strScreen, Sub(f)
                                                     ' The selected order's ID is read while the screen
                                                     ' is open, and the lines grid is found by name
                                                     ' anywhere in its controls.
                                                     intShown = objSettings.objSelOrder.intOrderID
                                                     intLines = CType(f.Controls.Find("dgLines", True)(0), DataGridView).Rows.Count
                                                     f.Close()
                                                 End Sub)
                    frm.btnEdit.PerformClick()
                    Assert.That(intShown, [Is].EqualTo(intEdit), strScreen)
                    Assert.That(intLines, [Is].EqualTo(2), strScreen)
                End Using
            Next
        Finally
            objSettings.blnOrdEntryV2 = blnV2
            objSettings.intModeIndex = intMode
        End Try
    End Sub

    <Test>
    Public Sub TemplateCopiesToNewOrderWithItsLinesAndDeletes()
        ' Status 3 marks templates. This one has two lines and a total set, so the copy can be
        ' checked against both.
        Dim intTemplate As Integer = AddOrder(3, 2)
        TestEnv.Sql("update ORDERS set Total = 12.5 where OrderID = @p0", intTemplate)
        Dim intOther As Integer = AddOrder(3, 1)
        Using frm As frmDEPmain = ShowMain()
            TestEnv.WhenShown("frmDEPTemplates", Sub(f)
                                                     Dim frmT As frmDEPTemplates = CType(f, frmDEPTemplates)
                                                     ' The template's first cell is ticked as the copy
                                                     ' choice. The two message boxes the copy raises are
                                                     ' answered next.
                                                     frmT.dgOrders.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("OrderID").Value) = intTemplate).Cells(0).Value = "True"
                                                     AnswerMsgBoxes(DialogResult.OK, DialogResult.OK)
                                                     frmT.btnCopy.PerformClick()
                                                     ' A failed copy leaves the templates form open, so
                                                     ' it is closed here to let the menu click return.
                                                     If f.Visible Then f.Close() ' a failed copy keeps it open
                                                 End Sub)
            frm.ViewTemplatesToolStripMenuItem.PerformClick()

            ' Both seeded orders are templates, so the only order at status 0 is the copy.
            Dim dtCopy As DataTable = TestEnv.Query("select OrderID from ORDERS where Status = 0")
            Assert.That(dtCopy.Rows.Count, [Is].EqualTo(1))
            Dim intCopy As Integer = CInt(dtCopy.Rows(0)(0))
            Assert.That(TestEnv.Query("select count(*) from ORDERLINES where OrderID = @p0", intCopy).Rows(0)(0), [Is].EqualTo(2))
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(1), "the copy is listed with the orders")
            Dim objCopy As New ClsSQLOrder
            Assert.That(objCopy.LoadOrder(intCopy), [Is].True, "the copy loads as an order")
            ' The copy keeps the template's total of 12.5.
            Assert.That(objCopy.DblTotal, [Is].EqualTo(12.5), "with the template's total")

            TestEnv.WhenShown("frmDEPTemplates", Sub(f)
                                                     Dim frmT As frmDEPTemplates = CType(f, frmDEPTemplates)
                                                     frmT.dgOrders.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("OrderID").Value) = intOther).Cells(0).Value = "True"
                                                     AnswerMsgBoxes(DialogResult.OK, DialogResult.OK)
                                                     frmT.btnDelete.PerformClick()
                                                     f.Close()
                                                 End Sub)
            frm.ViewTemplatesToolStripMenuItem.PerformClick()
            ' Deleting a template marks only the ticked one with status 9. The copied template
            ' stays at 3.
            Assert.That(Status(intOther), [Is].EqualTo(9))
            Assert.That(Status(intTemplate), [Is].EqualTo(3))
        End Using
    End Sub

    <Test>
    Public Sub HistoryListsOnlySentOrdersAndViewsOneReadOnly()
        AddOrder(0, 1)
        ' Status 2 is a sent order. The orders at 0 and 3 must not appear in history.
        Dim intSent As Integer = AddOrder(2, 2)
        AddOrder(3, 1)
        Dim lstListed As New List(Of Integer)
        Dim intLines As Integer = -1
        Dim strPieces As String = ""
        Dim blnReadOnly As Boolean = False
        Using frm As frmDEPmain = ShowMain()
            TestEnv.WhenShown("frmDEPTemplates", Sub(f)
                                                     Dim frmH As frmDEPTemplates = CType(f, frmDEPTemplates)
                                                     lstListed.AddRange(frmH.dgOrders.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("OrderID").Value)))
                                                     ' This is registered inside the history handler,
                                                     ' before View is clicked, so it catches the order
                                                     ' view opened from history.
                                                     TestEnv.WhenShown("frmDEPOrderView", Sub(v)
                                                                                              Dim frmV As frmDEPOrderView = CType(v, frmDEPOrderView)
                                                                                              intLines = frmV.dgLines.Rows.Count
                                                                                              strPieces = frmV.lblPieceCnt.Text
                                                                                              blnReadOnly = frmV.dgLines.ReadOnly
                                                                                              v.Close()
                                                                                          End Sub)
                                                     frmH.btnView.PerformClick()
                                                     f.Close()
                                                 End Sub)
            frm.ViewHistoryToolStripMenuItem.PerformClick()
        End Using
        Assert.That(lstListed, [Is].EqualTo({intSent}))
        Assert.That(intLines, [Is].EqualTo(2))
        ' The two lines of quantity 2 give 4 pieces.
        Assert.That(strPieces, [Is].EqualTo("4"))
        Assert.That(blnReadOnly)
    End Sub

    <Test>
    Public Sub ClearOnLogTabMakesOrderLineIndexesAndFillsNotes()
        ' The index is dropped first, so finding it afterwards shows that Clear on the log tab
        ' made it.
        TestEnv.Sql("drop index if exists IDX_ORDERLINES_OrderID_LineNum")
        Using frm As frmDEPmain = ShowMain()
            frm.TabControl1.SelectedTab = frm.TabPage2
            frm.btnClear.PerformClick()
            Assert.That(frm.rtbNotes.Text, Does.Contain("Order Instances:"))
        End Using
        Assert.That(TestEnv.Query("select count(*) from sqlite_master where name = 'IDX_ORDERLINES_OrderID_LineNum'").Rows(0)(0), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub NothingSelectedOrEmptyDatabaseOnlySaysSo()
        ' No orders at all: each action only sets the instruction label.
        Using frm As frmDEPmain = ShowMain()
            frm.btnEdit.PerformClick()
            Assert.That(frm.lblInst.Text, [Is].EqualTo("There are no orders to select."))
            frm.DeleteToolStripMenuItem.PerformClick()
            Assert.That(frm.lblInst.Text, [Is].EqualTo("There are no orders to select."))
            frm.ViewHistoryToolStripMenuItem.PerformClick()
            Assert.That(frm.lblInst.Text, [Is].EqualTo("There are no sent orders."))
        End Using

        AddOrder(0, 1)
        Using frm As frmDEPmain = ShowMain()
            ' With one order listed but no current cell, Edit asks for a selection instead.
            frm.dgOrders.CurrentCell = Nothing
            frm.btnEdit.PerformClick()
            Assert.That(frm.lblInst.Text, [Is].EqualTo("Select an order."))
        End Using

        AddOrder(3, 1)
        Using frm As frmDEPmain = ShowMain()
            Dim strMessage As String = ""
            TestEnv.WhenShown("frmDEPTemplates", Sub(f)
                                                     Dim frmT As frmDEPTemplates = CType(f, frmDEPTemplates)
                                                     ' Copy is clicked with no template ticked.
                                                     frmT.btnCopy.PerformClick()
                                                     strMessage = frmT.lblMessage.Text
                                                     f.Close()
                                                 End Sub)
            frm.ViewTemplatesToolStripMenuItem.PerformClick()
            Assert.That(strMessage, [Is].EqualTo("Error : No orders selected for copy."))
        End Using
        ' Only the two seeded orders exist, so the failed copy added none.
        Assert.That(TestEnv.Query("select count(*) from ORDERS").Rows(0)(0), [Is].EqualTo(2))
    End Sub

    ''' <summary>Initial Settings (Cancel) and Host Connect (OK) close as dialogs and give the main window back.</summary>
    <Test>
    Public Sub InitialSettingsAndHostConnectDialogsCloseBackToTheMainWindow()
        Using frm As frmDEPmain = ShowMain()
            ' Each menu item is paired with the name of the button that closes its dialog, Cancel
            ' for Initial Settings and OK for Host Connect.
            For Each objCase As KeyValuePair(Of ToolStripMenuItem, String) In New Dictionary(Of ToolStripMenuItem, String) From {
                    {frm.InitialSettingsToolStripMenuItem, "btnCancel"}, {frm.HostConnectToolStripMenuItem, "btnOK"}}
                Dim blnReturned As Boolean = False, blnStuck As Boolean = False
                TestEnv.WhenShown("frmDEPInitialSettings",
                    Sub(f)
                        ' The button is found by name through the dialog's non-public property and
                        ' clicked.
                        CType(f.GetType().GetProperty(objCase.Value, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Button).PerformClick()
                        ' A dialog that is only hidden keeps ShowDialog waiting: closed here after 2 s so the test can fail.
                        Dim tmr As New Timer With {.Interval = 2000}
                        AddHandler tmr.Tick, Sub()
                                                 tmr.Dispose()
                                                 ' blnReturned is set only after the menu click
                                                 ' returns. A tick that finds it still False means
                                                 ' the dialog had kept ShowDialog waiting.
                                                 If Not blnReturned Then blnStuck = True : f.Close()
                                             End Sub
                        tmr.Start()
                    End Sub)
                objCase.Key.PerformClick()
                blnReturned = True
                Assert.That(blnStuck, [Is].False, objCase.Key.Text)
                ' The main window must be enabled again once the dialog has closed.
                Assert.That(frm.Enabled, objCase.Key.Text)
            Next
        End Using
    End Sub

End Class
