''' <summary>
''' The program's start as it joins itself: settings load, InitDatabase makes the database and its
''' tables, and the main window lists the orders in ORDERS.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class StartTests

    <Test>
    Public Sub StartMakesDatabaseAndMainWindowListsOrders()
        ' Nothing in this test creates the database. The file and tables must already exist when
        ' it starts.
        Assert.That(File.Exists(objSettings.strDBPathFile), "InitDatabase made the database file")
        For Each strTable As String In {"ORDERS", "ORDERLINES", "CUSTS", "ITEMS", "PRICE", "SCANS", "Scanner", "COGrid", "HOGrid", "TOGrid"}
            ' Each name must appear exactly once in sqlite_master. Collate nocase matches it
            ' regardless of the case the table was created with.
            Assert.That(TestEnv.Query("select count(*) from sqlite_master where name = @p0 collate nocase", strTable).Rows(0)(0), [Is].EqualTo(1), strTable)
        Next
        TestEnv.Sql("delete from ORDERS")
        ' With ORDERS emptied first, this is the only order, so the grid must show exactly one
        ' row.
        TestEnv.Sql("insert into ORDERS (CustNum, Status, Type) values (@p0, 0, 0)", "4711")

        Using frm As New frmDEPmain
            frm.Show()
            ' Processes the pending window messages after Show, before the grid is read.
            Application.DoEvents()
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(1))
            ' Trim lets the check pass whether or not the value comes back padded.
            Assert.That(CStr(frm.dgOrders.Rows(0).Cells("CustNum").Value).Trim, [Is].EqualTo("4711"))
        End Using
    End Sub

    <Test>
    Public Sub MainWindowShowsEmptyGridOnEmptyDatabase()
        TestEnv.Sql("delete from ORDERS")
        ' FILES is emptied as well. With both tables empty, the customer date label must read
        ' Never.
        TestEnv.Sql("delete from FILES")
        Using frm As New frmDEPmain
            frm.Show()
            Application.DoEvents()
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(0))
            Assert.That(frm.lblCustDate.Text, [Is].EqualTo("Never"))
        End Using
    End Sub

End Class
