Imports System.IO.Compression

''' <summary>
''' The host server exchange against the local FTP server: the main window's update
''' buttons load the files put in the host's OUT folder, the DO reports come from DACOFF, orders
''' go to IN, and the device file in DEVICES answers the connection and activation checks.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class HostTests

    ''' <summary>
    ''' Field widths for an ITEMS.DAT record, as Rec reads them. ItemLine passes 35 values to match
    ''' these 35 widths. The category value is the 31st field, with a width of 2.
    ''' </summary>
    Private Const ItemWidths As String = "2,6,6,35,3,3,3,3,1,1,1,1,5,5,5,5,15,15,15,15,10,1,6,7,7,7,7,1,1,8,2,5,5,10,4"
    Private ReadOnly Host As String = Path.Combine(TestEnv.FtpRoot, "DACEXP")

    <SetUp>
    Public Sub SetUp()
        ' This points the host folder setting at DACEXP, so downloads and uploads go through the
        ' Host folder above.
        objSettings.strHostDACFolder = "/DACEXP"
        ' Each exchange folder is deleted and made again empty. Files left by an earlier test
        ' can't then be loaded or counted by this one.
        For Each strDir As String In {"OUT", "IN", "DEVICES", "COPY", "DACOFF"}
            If Directory.Exists(Path.Combine(Host, strDir)) Then Directory.Delete(Path.Combine(Host, strDir), True)
            Directory.CreateDirectory(Path.Combine(Host, strDir))
        Next
        ' Shared settings are reset to a baseline before each test. The host file names used below
        ' (S12.PRC, S12A.DAT, S12A.41) match salesman "12" and device code "A" set here.
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = "12"
        objSettings.strCustNo = "000100"
        objSettings.strDeviceCode = "A"
        objSettings.strAltSRNos = ""
        objSettings.strCatsToExclude = ""
        objSettings.blnZipDACFiles = False
        objSettings.blnZipDOFiles = False
        objSettings.blnAutoUpdateFiles = False
        objSettings.blnDACClasses = False
        objSettings.blnShowPricing = False
        objSettings.blnDACOffice = False
        ' The settings' own office folder (C:/DAC/DACOffice under the working folder here), made as the README says.
        Directory.CreateDirectory(objSettings.strDACOfficePath)
        ' This empties the local export folder, so the create-file test finds only the file it
        ' makes.
        For Each strFile As String In Directory.GetFiles(objSettings.strLocalExportPath)
            File.Delete(strFile)
        Next
        ' Main windows of other tests stay subscribed to the one host object: only this test's window listens.
        For Each fi As Reflection.FieldInfo In GetType(clsCDRHostServer).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' VB stores each event's handlers in a non-public field named after the event plus
            ' "Event". Setting these fields to Nothing on the shared host server object drops the
            ' handlers that earlier tests' windows added.
            If fi.Name.EndsWith("Event") Then fi.SetValue(objSettings.objHostServer, Nothing)
        Next
    End Sub

    ''' <summary>The file records made here would show in other tests' main windows.</summary>
    <TearDown>
    Public Sub TearDown()
        ' This runs after each test, including failed ones.
        TestEnv.Sql("delete from FILES")
    End Sub

    ''' <summary>
    ''' The folder is made first, so nested paths such as "DACOFF/S12" also work. The lines are
    ''' joined with CRLF and the last one also ends in CRLF.
    ''' </summary>
    Private Sub PutOnHost(pstrFolder As String, pstrName As String, ParamArray pastrLines() As String)
        Directory.CreateDirectory(Path.Combine(Host, pstrFolder))
        File.WriteAllText(Path.Combine(Host, pstrFolder, pstrName), String.Join(vbCrLf, pastrLines) & vbCrLf)
    End Sub

    ''' <summary>
    ''' This builds a zip on the host holding one entry, pstrName, with pstrText as its content.
    ''' </summary>
    Private Sub ZipOnHost(pstrFolder As String, pstrZip As String, pstrName As String, pstrText As String)
        Using objZip As ZipArchive = System.IO.Compression.ZipFile.Open(Path.Combine(Host, pstrFolder, pstrZip), ZipArchiveMode.Create)
            ' The inner Using disposes the writer, which flushes the text into the entry before
            ' the outer Using closes the archive.
            Using objWriter As New StreamWriter(objZip.CreateEntry(pstrName).Open())
                objWriter.Write(pstrText)
            End Using
        End Using
    End Sub

    ''' <summary>A fixed-width record: each value padded to its width from the comma list.</summary>
    Private Shared Function Rec(pstrWidths As String, ParamArray pastrValues() As String) As String
        ' There is one field per width. Values beyond the last width are dropped.
        Dim astrWidths() As String = pstrWidths.Split(","c)
        ' A missing value becomes all spaces. PadRight never cuts, so a value longer than its
        ' width pushes later fields along. For example, Rec("15,6,1", "012345678905", "100200")
        ' gives the 12 digits plus 3 spaces, then "100200", then one space: 22 characters.
        Return String.Concat(astrWidths.Select(Function(w, i) If(i < pastrValues.Length, pastrValues(i), "").PadRight(CInt(w))))
    End Function

    ''' <summary>
    ''' This gives the first column of every row, trimmed, so fixed-width padding stored in the
    ''' tables doesn't affect the comparisons.
    ''' </summary>
    Private Shared Function Column(pstrSQL As String) As String()
        Return TestEnv.Query(pstrSQL).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim).ToArray
    End Function

    Private Shared Function CustLine(pstrNum As String, pstrName As String) As String
        ' A customer record: type "CU", number (6), name (35), two 30-wide address fields, then
        ' the remaining fixed fields.
        Return Rec("2,6,35,30,30,2,6,6", "CU", pstrNum, pstrName, "1 MAIN ST", "SPRINGFIELD", "IL", "B1", "12")
    End Function

    Private Shared Function ItemLine(pstrItem As String, pstrDesc As String, pstrCat As String) As String
        ' Item number and description fill fields 3 and 4, and pstrCat fills field 31. The other
        ' values stay fixed for every item.
        Return Rec(ItemWidths, "IB", "1", pstrItem, pstrDesc, "CS", "EA", "", "", "1", "0", "0", "0", "1", "12", "", "", "", "", "", "", "", "N", "", "", "", "", "", "A", "Y", "", pstrCat, "100", "200", "ACME", "10")
    End Function

    ''' <summary>Opens the main window and clicks one of its buttons; the caller disposes it.</summary>
    Private Function Click(pstrButton As String) As frmDEPmain
        ' Show followed by DoEvents lets the window's load and shown handlers run before the
        ' button is clicked.
        Dim frm As New frmDEPmain
        frm.Show()
        Application.DoEvents()
        ' The button is found by name through the window's non-public instance property of that
        ' name and clicked.
        CType(frm.GetType.GetProperty(pstrButton, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Button).PerformClick()
        ' This processes the messages posted while the click was handled, so labels and notes are
        ' up to date for the asserts.
        Application.DoEvents()
        Return frm
    End Function

    <Test>
    Public Sub UpdateCustomersLoadsCustsFromOutAndShowsCount()
        TestEnv.Sql("delete from CUSTS")
        PutOnHost("OUT", "CUSTS.DAT", CustLine("000100", "CORNER MARKET"), CustLine("000200", "HILLTOP GROCERY"))
        Using frm As frmDEPmain = Click("btnCustUpdate")
            ' The names come back in the order of their numbers, 000100 then 000200.
            Assert.That(Column("select Customer from CUSTS order by Num"), [Is].EqualTo({"CORNER MARKET", "HILLTOP GROCERY"}))
            Assert.That(frm.lblCustCnt.Text, [Is].EqualTo("2"))
            ' Green marks the customer file date as current after a successful load.
            Assert.That(frm.lblCustDate.ForeColor, [Is].EqualTo(Drawing.Color.Green))
        End Using
    End Sub

    <Test>
    Public Sub UpdateProductsLoadsItemsAndTheirClasses()
        ' With classes on, the product update also loads CLASSES.DAT.
        objSettings.blnDACClasses = True
        TestEnv.Sql("delete from ITEMS")
        TestEnv.Sql("delete from CLASSES")
        PutOnHost("OUT", "ITEMS.DAT", ItemLine("100200", "COLA 12PK", "10"), ItemLine("100300", "LEMONADE", "20"))
        ' A hand-built class record: "IC" starts at offset 48, class number "10" at offset 68, and
        ' the name padded to 35 from offset 70. The assert below reads back exactly these three
        ' values.
        PutOnHost("OUT", "CLASSES.DAT", Space(48) & "IC" & Space(18) & "10" & "BEVERAGES".PadRight(35))
        Using frm As frmDEPmain = Click("btnItemUpdate")
            Assert.That(Column("select Item from ITEMS order by ItemNum"), [Is].EqualTo({"COLA 12PK", "LEMONADE"}))
            Assert.That(Column("select ClsName from CLASSES where ClassType = 'IC' and ClsNum = '10'"), [Is].EqualTo({"BEVERAGES"}))
            Assert.That(frm.lblItemCnt.Text, [Is].EqualTo("2"))
        End Using
    End Sub

    <Test>
    Public Sub UpdateUPCsLoadsScans()
        TestEnv.Sql("delete from SCANS")
        ' A short line is skipped and the records after it still load.
        PutOnHost("OUT", "SCANS.DAT", "SHORT", Rec("15,6,1,8,3,1", "012345678905", "100200", "1", "20240101", "001", "A"))
        Using frm As frmDEPmain = Click("btnScanUpdate")
            Assert.That(Column("select trim(UPC) || '/' || ItemNum || '/' || Unit from SCANS"), [Is].EqualTo({"012345678905/100200/1"}))
            ' The label counts lines read, skipped ones included, so it shows 2 while SCANS holds
            ' 1 row.
            Assert.That(frm.lblScanCnt.Text, [Is].EqualTo("2"), "lines in the file")
        End Using
    End Sub

    ''' <summary>The price file S12.PRC comes zipped as S12.ZIP when blnZipDACFiles says so.</summary>
    <TestCase(False), TestCase(True)>
    Public Sub UpdatePricesLoadsPriceFile(pblnZipped As Boolean)
        objSettings.blnShowPricing = True
        objSettings.blnZipDACFiles = pblnZipped
        TestEnv.Sql("delete from PRICE")
        ' Customer, item, unit and unit price come first, and the retail price is last. Both cases
        ' use this same text.
        Dim strPrices As String = "000100,100200,1,12.50,1.10,0,0,19.99" & vbCrLf
        ' The unzipped file gets the trimmed text, and PutOnHost adds a CRLF back. The plain file
        ' therefore ends like the zipped entry.
        If pblnZipped Then ZipOnHost("OUT", "S12.ZIP", "S12.PRC", strPrices) Else PutOnHost("OUT", "S12.PRC", strPrices.TrimEnd)
        Using frm As frmDEPmain = Click("btnPriceUpdate")
            ' The stored price is numeric, so SQLite's concatenation gives 12.5 rather than 12.50.
            Assert.That(Column("select ItemNum || '/' || U1Price || '/' || U1Retail from PRICE where CustNum = '000100'"), [Is].EqualTo({"100200/12.5/19.99"}))
            ' The second count is 0 because strAltSRNos is empty, so no alternate price file is
            ' fetched.
            Assert.That(frm.lblPriceCnt.Text, [Is].EqualTo("1/0"), "price/alt price lines")
        End Using
    End Sub

    <Test>
    Public Sub UpdatePricesAlsoFetchesAltPriceFile()
        objSettings.blnShowPricing = True
        ' Rep number "34" makes the update also fetch S34.PRC.
        objSettings.strAltSRNos = "34"
        TestEnv.Sql("delete from PRICE")
        PutOnHost("OUT", "S12.PRC", "000100,100200,1,12.50,0,0,0,19.99")
        PutOnHost("OUT", "S34.PRC", "000100,100300,1,7.25,0,0,0,9.99", "000200,100300,1,7.00,0,0,0,9.99")
        Using frm As frmDEPmain = Click("btnPriceUpdate")
            ' PRICE holds the one line from S12.PRC plus the two from S34.PRC, so the label below
            ' reads "1/2".
            Assert.That(Column("select CustNum || '/' || ItemNum from PRICE order by CustNum, ItemNum"), [Is].EqualTo({"000100/100200", "000100/100300", "000200/100300"}))
            Assert.That(frm.lblPriceCnt.Text, [Is].EqualTo("1/2"))
        End Using
    End Sub

    <Test>
    Public Sub UpdateAllLoadsEveryFile()
        objSettings.blnShowPricing = True
        For Each strTable As String In {"CUSTS", "ITEMS", "SCANS", "PRICE"}
            TestEnv.Sql("delete from " & strTable)
        Next
        PutOnHost("OUT", "CUSTS.DAT", CustLine("000100", "CORNER MARKET"))
        PutOnHost("OUT", "ITEMS.DAT", ItemLine("100200", "COLA 12PK", "10"))
        PutOnHost("OUT", "SCANS.DAT", Rec("15,6,1,8,3,1", "012345678905", "100200", "1"))
        PutOnHost("OUT", "S12.PRC", "000100,100200,1,12.50,0,0,0,19.99")
        ' Update All fetches all four files in one click.
        Using frm As frmDEPmain = Click("btnUpdateAll")
            For Each strTable As String In {"CUSTS", "ITEMS", "SCANS", "PRICE"}
                Assert.That(TestEnv.Query("select count(*) from " & strTable).Rows(0)(0), [Is].EqualTo(1), strTable)
            Next
            ' With no alternate reps, the price label's second count is 0.
            Assert.That({frm.lblCustCnt.Text, frm.lblItemCnt.Text, frm.lblScanCnt.Text, frm.lblPriceCnt.Text}, [Is].EqualTo({"1", "1", "1", "1/0"}))
        End Using
    End Sub

    <Test>
    Public Sub UpdateDOReportsLoadsHotListsHistoryAndVoids()
        ' The DO update only fetches the office reports when blnDACOffice is on.
        objSettings.blnDACOffice = True
        TestEnv.Sql("delete from ITEMS")
        ' Item 100200 is put in ITEMS first, because the hot list, history and void lines below
        ' all refer to it.
        TestEnv.Sql("insert into ITEMS (Whse, ItemNum, Item) values ('1', '100200', 'COLA 12PK')")
        PutOnHost("DACOFF", "DOOG.PDF", "%PDF-1.4")
        PutOnHost("DACOFF", "HOTLST.CSV", "ID,HOTLIST", "7,SUMMER DRINKS")
        PutOnHost("DACOFF", "HL7.CSV", "WHSE,CAT", "1,10,100,200,ACME,10,100200,COLA 12PK")
        PutOnHost("DACOFF", "VOIDS.CSV", "MFG,PROGRAM", "ACME,SPRING DEAL,P1,BUY 2,COLA,012345678905,100200,CH1,ST1,CORNER MARKET,1 MAIN ST,SPRINGFIELD,IL,62701,PAT")
        ' Customer history and the DO file sit in the salesman's own subfolder S12 under DACOFF.
        PutOnHost("DACOFF/S12", "C000100.OSH", "WHSE,CAT", "1,10,100,200,ACME,10,100200,COLA 12PK,1,1,Y,24,3,1,4,2")
        PutOnHost("DACOFF/S12", "S12.DOR", "000100")
        Using frm As frmDEPmain = Click("btnDOUpdate")
            Assert.That(Column("select HotList from HOTLISTS"), [Is].EqualTo({"SUMMER DRINKS"}))
            Assert.That(Column("select ID || '/' || ItemNo from HOTLISTITEMS"), [Is].EqualTo({"7/100200"}))
            Assert.That(Column("select CUSTNUM || '/' || ITEMNO from CUSTHIST"), [Is].EqualTo({"000100/100200"}))
            Assert.That(Column("select StoreName from VOIDS"), [Is].EqualTo({"CORNER MARKET"}))
            ' The DO count shows 1, and a date other than "Never" shows the reports were loaded.
            Assert.That(frm.lblDOCnt.Text, [Is].EqualTo("1"))
            Assert.That(frm.lblDODate.Text, [Is].Not.EqualTo("Never"))
        End Using
    End Sub

    ''' <summary>
    ''' Auto-load on, and neither the price file nor the history file on the host: the main window
    ''' loads each once at its start and shows them still not current, instead of loading again and
    ''' again. A guard turns auto-load off after 30 seconds.
    ''' </summary>
    <Test>
    Public Sub AutoLoadAtTheStartLoadsFilesNotCurrentOnce()
        ' The price file and the history file in DACOFF/S12 are left off the host, so auto-load
        ' can't make either current.
        objSettings.blnDACOffice = True
        objSettings.blnShowPricing = True
        objSettings.blnAutoUpdateFiles = True
        TestEnv.Sql("delete from FILES")
        PutOnHost("DACOFF", "DOOG.PDF", "%PDF-1.4")
        PutOnHost("DACOFF", "HOTLST.CSV", "ID,HOTLIST", "7,SUMMER DRINKS")
        PutOnHost("DACOFF", "VOIDS.CSV", "MFG,PROGRAM")
        Directory.CreateDirectory(Path.Combine(Host, "DACOFF", "S12"))
        Dim blnLooped As Boolean = False
        Try
            Using frm As New frmDEPmain
                ' A one-shot timer on a thread-pool thread fires after 30000 ms and never repeats
                ' (Timeout.Infinite). If it fires, it records the loop and clears the window's
                ' mblnAutoLoadFiles flag by reflection, so a window that keeps reloading can still
                ' stop.
                Using tmrGuard As New Threading.Timer(Sub()
                                                          blnLooped = True
                                                          GetType(frmDEPmain).GetField("mblnAutoLoadFiles", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, False)
                                                      End Sub, Nothing, 30000, Threading.Timeout.Infinite)
                    ' Auto-load runs from showing the window. A window that reloads without end
                    ' returns here only after the guard clears the flag.
                    frm.Show()
                    Application.DoEvents()
                End Using
                ' If the guard fired, the window needed it to stop, so the test fails.
                Assert.That(blnLooped, [Is].False, "loaded again and again")
                ' Both files still count as never loaded and show red, after a single attempt.
                Assert.That({frm.lblPriceDate.Text, frm.lblDODate.Text}, [Is].EqualTo({"Never", "Never"}))
                Assert.That({frm.lblPriceDate.ForeColor, frm.lblDODate.ForeColor}, [Is].EqualTo({Drawing.Color.Red, Drawing.Color.Red}))
            End Using
        Finally
            ' objSettings is shared by all tests, so auto-load is turned off even when an assert
            ' fails.
            objSettings.blnAutoUpdateFiles = False
        End Try
    End Sub

    ''' <summary>A failed office download shows the FTP object's download log, not an empty box.</summary>
    <Test>
    Public Sub UpdateDOReportsShowsTheDownloadLogWhenTheOfficeFolderIsMissing()
        objSettings.blnDACOffice = True
        ' With DACOFF gone, changing to the remote office folder fails.
        Directory.Delete(Path.Combine(Host, "DACOFF"), True)
        ' This answers the error message box with OK, so the click can return.
        TestEnv.AnswerMsgBox(DialogResult.OK)
        Using frm As frmDEPmain = Click("btnDOUpdate")
            Assert.That(frm.rtbNotes.Text, Does.Contain("Error : Couldn't Change to Remote Directory: /DACEXP/DACOFF"))
        End Using
    End Sub

    ''' <summary>Verify connection reads the device file from DEVICES and sends it back with a test line.</summary>
    <Test>
    Public Sub VerifyConnectionSendsTestLineToDeviceFile()
        ' The device file must exist in DEVICES for verify connection to succeed.
        PutOnHost("DEVICES", "S12A.DAT", "Activated")
        Using frm As frmDEPmain = Click("btnTestCnn")
            ' The original content stays at the start, and the test line is added after it.
            Assert.That(File.ReadAllText(Path.Combine(Host, "DEVICES", "S12A.DAT")), Does.StartWith("Activated").And.Contains("Test file sent"))
            Assert.That(frm.picCnnOnline.Visible, [Is].True)
        End Using
    End Sub

    ''' <summary>Host Connect on an activated device: the FTP, device record and upload tests run on the host.</summary>
    <Test>
    Public Sub HostConnectMenuRunsTheHostTests()
        PutOnHost("DEVICES", "S12A.DAT", "Activated")
        Using frm As New frmDEPmain
            frm.Show()
            ' Registered before the menu click: the initial settings form that Host Connect opens
            ' is closed as soon as it shows.
            TestEnv.WhenShown("frmDEPInitialSettings", Sub(f) f.Close())
            frm.HostConnectToolStripMenuItem.PerformClick()
            Application.DoEvents()
            ' COPY/Test.DAT is the file left by the upload test.
            Assert.That(File.Exists(Path.Combine(Host, "COPY", "Test.DAT")), "upload test")
            Assert.That(File.ReadAllText(Path.Combine(Host, "DEVICES", "S12A.DAT")), Does.Contain("Test file sent"), "device test")
            Assert.That(frm.rtbNotes.Text, Does.Contain("Order folder: OK"))
            Assert.That(frm.picCnnOnline.Visible, [Is].True)
        End Using
    End Sub

    ''' <summary>
    ''' ORDERS and ORDERLINES are emptied first, so the order added here is the only current one.
    ''' </summary>
    Private Sub PutOrder(pintOrderID As Integer)
        TestEnv.Sql("delete from ORDERS")
        TestEnv.Sql("delete from ORDERLINES")
        ' Status 1 and type 0 make this a plain order ready to send, for salesman 12 and customer
        ' 000100.
        TestEnv.Sql("insert into ORDERS (OrderID, Whse, Slsrep, CustNum, CreateDt, Status, Type) values (@p0, '1', '12', '000100', '010224', 1, 0)", pintOrderID)
        TestEnv.Sql("insert into ORDERLINES (OrderID, LineNum, Whse, ItemNum, Qty, Unit) values (@p0, 1, '1', '100200', 3, 1)", pintOrderID)
    End Sub

    ''' <summary>The send behind the expiry and activation checks: the RCV file goes to IN and the order to history.</summary>
    <Test>
    Public Sub SendOrdersPutsRCVFileIntoInAndMarksOrdersSent()
        ' The RCV code becomes the extension of the sent file: S12A.41.
        objSettings.strRCVCode = "41"
        PutOrder(9001)
        Dim objOrders As New clsSQLOrders
        Assert.That(objOrders.LoadCurrentOrders, [Is].True)
        Assert.That(objOrders.SendCurrentOrders, [Is].True, objOrders.strError)
        Dim strSent As String = File.ReadAllText(Path.Combine(Host, "IN", "S12A.41"))
        ' The file starts with the header record for salesman 12 and customer 000100, and an item
        ' line for 100200 follows.
        Assert.That(strSent, Does.StartWith("H12    00000100"))
        Assert.That(strSent, Does.Contain(vbCrLf & "I100200"))
        ' A successful send moves the order from status 1 to 2.
        Assert.That(TestEnv.Query("select Status from ORDERS where OrderID = 9001").Rows(0)(0), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub CreateFileOnlyWritesRCVFileAndKeepsOrdersCurrent()
        ' Code 42 gives the local file S12A.42, which is kept apart from the other tests' files.
        objSettings.strRCVCode = "42"
        PutOrder(9002)
        Dim objOrders As New clsSQLOrders
        objOrders.LoadCurrentOrders()
        Assert.That(objOrders.CreateFileForCurrentOrders, [Is].True, objOrders.strError)
        Assert.That(File.ReadAllText(Path.Combine(objSettings.strLocalExportPath, "S12A.42")), Does.StartWith("H12    00000100"))
        ' Create-file only writes locally: nothing is uploaded to IN.
        Assert.That(Directory.GetFiles(Path.Combine(Host, "IN")), [Is].Empty)
        ' The order stays at status 1, still current.
        Assert.That(TestEnv.Query("select Status from ORDERS where OrderID = 9002").Rows(0)(0), [Is].EqualTo(1))
    End Sub

    ''' <summary>Server down: updates leave the tables, the send fails and keeps the order current.</summary>
    <Test>
    Public Sub ServerDownKeepsDataAndOrders()
        ' The real port is kept so the Finally can put it back for later tests.
        Dim strPort As String = objSettings.strHostFTPPort
        TestEnv.Sql("delete from CUSTS")
        ' This row proves that a failed update leaves the existing customers in place.
        TestEnv.Sql("insert into CUSTS (Num, Customer) values ('000900', 'KEPT')")
        PutOnHost("OUT", "CUSTS.DAT", CustLine("000100", "CORNER MARKET"))
        PutOrder(9003)
        Try
            ' Port 1 has no FTP server listening, so every connection attempt fails.
            objSettings.strHostFTPPort = "1"
            Using frm As frmDEPmain = Click("btnCustUpdate")
                Assert.That(Column("select Customer from CUSTS"), [Is].EqualTo({"KEPT"}))
                Assert.That(frm.rtbNotes.Text, Does.Contain("Connection could not be established."))
                Assert.That(frm.picCnnOffline.Visible, [Is].True)
            End Using
            Dim objOrders As New clsSQLOrders
            objOrders.LoadCurrentOrders()
            ' This answers the send failure's message box.
            TestEnv.AnswerMsgBox(DialogResult.OK)
            Assert.That(objOrders.SendCurrentOrders, [Is].False)
            ' The failed send leaves the order at status 1.
            Assert.That(TestEnv.Query("select Status from ORDERS where OrderID = 9003").Rows(0)(0), [Is].EqualTo(1))
        Finally
            objSettings.strHostFTPPort = strPort
        End Try
    End Sub

    ''' <summary>A pre-book sent again after the server was down: its message gets the ship prefix once.</summary>
    <Test>
    Public Sub PrebookSentAgainKeepsItsMessage()
        Dim strPort As String = objSettings.strHostFTPPort
        objSettings.strRCVCode = "43"
        PutOrder(9004)
        ' Type 3 with a message gives the pre-book case whose message gets the ship prefix when
        ' sent.
        TestEnv.Sql("update ORDERS set Type = 3, Message = 'BACK DOOR' where OrderID = 9004")
        Dim objOrder As New ClsSQLOrder
        ' AndAlso loads the lines only when the order itself loaded. StrError carries the reason
        ' when either fails.
        Assert.That(objOrder.LoadOrder(9004) AndAlso objOrder.LoadLines(), objOrder.StrError)
        Try
            objSettings.strHostFTPPort = "1"
            ' This first send fails on the bad port. The port is restored in Finally so the second
            ' send can reach the host.
            Assert.That(objOrder.SendCurrentOrder, [Is].False)
        Finally
            objSettings.strHostFTPPort = strPort
        End Try
        Assert.That(objOrder.SendCurrentOrder, [Is].True, objOrder.StrError)
        ' The sent file carries the prefixed message once, even though the order was sent twice.
        Assert.That(File.ReadAllText(Path.Combine(Host, "IN", "S12A.43")), Does.Contain("SHIP 000000BACK DOOR"))
        ' The order object's own message is still the bare text, so a third send would not prefix
        ' it again.
        Assert.That(objOrder.StrMessage, [Is].EqualTo("BACK DOOR"))
    End Sub

    ''' <summary>No device file on the host: verify connection shows offline and activation is refused.</summary>
    <Test>
    Public Sub MissingDeviceFileFailsVerifyAndActivation()
        Using frm As frmDEPmain = Click("btnTestCnn")
            Assert.That(frm.picCnnOffline.Visible, [Is].True)
        End Using
        ' Without a device file the activation download fails, so ActivateAccount returns False
        ' with the reason in strError.
        Assert.That(objSettings.objHostServer.ActivateAccount(False), [Is].False)
        Assert.That(objSettings.objHostServer.strError, Does.Contain("Could not download"))
        ' Activation did not leave a local RCV data file behind.
        Assert.That(File.Exists(objSettings.strRCVDataPathFile), [Is].False)
    End Sub

    ''' <summary>Mode Settings → Activate: the device record and then the settings file the host holds for it.</summary>
    <Test>
    Public Sub ActivateReadsTheDownloadedSettingsFile()
        PutOnHost("DEVICES", "S12A.DAT", "Device record")
        ' The settings file uses "^" between key and value. Port 5 and scan type 2 are the values
        ' checked below.
        PutOnHost("DEVICES", "S12A.INI", "[Mode]", "[Collection Device Settings]", "Port^5", "ScanType^2")
        objSettings.SaveModeSettings()
        Dim strShown As String = ""
        ' The current scan type and port are kept so the Finally can restore and save them.
        Dim intPrevType As Integer = objSettings.intScanType, strPrevPort As String = objSettings.strColDevPort
        Try
            Using frm As New frmDEPMode
                frm.Show()
                ' The message's text is captured, then the box is closed with OK so the Activate
                ' click can return.
                TestEnv.WhenShown("MessageBoxForm", Sub(f)
                                                        strShown = TestEnv.MsgBoxText(f)
                                                        f.DialogResult = DialogResult.OK
                                                    End Sub)
                frm.btnActivate.PerformClick()
            End Using
            Assert.That(strShown, [Is].EqualTo("Account activated and settings initialized."))
            ' Activation deletes the downloaded settings file once it has read it.
            Assert.That(File.Exists(objSettings.strRCVINIPathFile), [Is].False, "the settings file read is removed")
            Assert.That({objSettings.strColDevPort, CStr(objSettings.intScanType)}, [Is].EqualTo({"5", "2"}), "device port and scan type")
        Finally
            objSettings.intScanType = intPrevType
            objSettings.strColDevPort = strPrevPort
            ' The restored values are saved too, or later tests would read port 5 and scan type 2.
            objSettings.SaveCollectionDeviceSettings()
        End Try
    End Sub

    ''' <summary>A bad zip on the host: the unzip failure is shown and nothing is loaded from it.</summary>
    <Test>
    Public Sub BadPriceZipIsReportedAndLoadsNothing()
        objSettings.blnShowPricing = True
        objSettings.blnZipDACFiles = True
        TestEnv.Sql("delete from PRICE")
        ' A plain text file named S12.ZIP makes the unzip fail.
        PutOnHost("OUT", "S12.ZIP", "not a zip")
        Dim blnShown As Boolean = False
        ' The failure's message box is answered here, and its showing is recorded.
        TestEnv.WhenShown("MessageBoxForm", Sub(f)
                                                blnShown = True
                                                f.DialogResult = DialogResult.OK
                                            End Sub)
        Using frm As frmDEPmain = Click("btnPriceUpdate")
            Assert.That(blnShown, "unzip failure shown")
            Assert.That(TestEnv.Query("select count(*) from PRICE").Rows(0)(0), [Is].EqualTo(0))
            ' The date stays "Never" because nothing was loaded.
            Assert.That(frm.lblPriceDate.Text, [Is].EqualTo("Never"))
        End Using
    End Sub

End Class
