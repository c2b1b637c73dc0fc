''' <summary>
''' Mode settings (frmDEPMode and its login), the collection devices read and cleared through
''' frmDEPCollection, and the Telxon import from the main window. The devices are the stand-ins'
''' files &lt;device&gt;&lt;port&gt;.txt in the folder ZALVERIA_DEVICES, here under the test folder.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class DevicesTests

    ''' <summary>
    ''' Each test points ZALVERIA_DEVICES at this folder, so DevicePort.Open looks for its
    ''' &lt;device&gt;&lt;port&gt;.txt files here and not under the temp folder.
    ''' </summary>
    Private ReadOnly mstrDevices As String = Path.Combine(TestEnv.Folder, "devices")

    <SetUp>
    Public Sub SetUp()
        Directory.CreateDirectory(mstrDevices)
        ' DevicePort.strFolder reads the variable on every Open, so setting it before each test
        ' takes effect at once.
        Environment.SetEnvironmentVariable("ZALVERIA_DEVICES", mstrDevices)
    End Sub

    ''' <summary>Shows the Collection Device screen in edit mode on a scan type and port.</summary>
    Private Function OpenCollection(pintScanType As Integer, pstrPort As String) As frmDEPCollection
        Dim frm As New frmDEPCollection
        frm.Show()
        frm.btnEdit.PerformClick()
        ' The scan type index picks the device: 0 goes with opticon<port>.txt, 3 with
        ' symbol<port>.txt, and 7 with a file named in txtFilename. For example, OpenCollection(0,
        ' "3") reads opticon3.txt.
        frm.cboScanTypes.SelectedIndex = pintScanType
        frm.txtCommPort.Text = pstrPort
        Return frm
    End Function

    Private Function Messages(frm As frmDEPCollection) As String
        ' The list box lines are joined with line feeds so that Does.Contain can match any single
        ' message inside the whole text.
        Return String.Join(vbLf, frm.lbxCommMessages.Items.Cast(Of Object).Select(Function(o) CStr(o)))
    End Function

    <Test>
    Public Sub ModeSettingsSavedAndReadBack()
        ' The settings object is shared by every test, so the old values are kept here and written
        ' back at the end.
        Dim strOld() As String = {objSettings.strCustNo, objSettings.strSlsmnNo, objSettings.strRCVCode}
        Dim blnUnit2 As Boolean = objSettings.blnAllowUnit2, blnSaved As Boolean = False
        ' With admin mode on, no login form is handled here. LoginRefusedKeepsGroupsLocked turns
        ' it off and gets a login form.
        objSettings.blnAdminMode = True
        Using frmMain As New frmDEPmain
            frmMain.Show()
            ' The handler is registered before the menu click, because that click is what opens
            ' frmDEPMode.
            TestEnv.WhenShown("frmDEPMode",
                Sub(f)
                    Dim frm As frmDEPMode = CType(f, frmDEPMode)
                    frm.btnEdit.PerformClick()
                    frm.txtCustNo.Text = "4711"
                    frm.txtSlsmnNo.Text = "520007"
                    ' A sequence of 123 comes back below as strRCVCode "123", so this field stores
                    ' the receive code.
                    frm.nudSeq.Value = 123
                    frm.chkUnit2.Checked = Not blnUnit2
                    ' Queues OK for the message box the save brings up, so that the save click
                    ' returns.
                    TestEnv.AnswerMsgBox(DialogResult.OK)
                    frm.btnSave.PerformClick()
                    ' Edit being enabled again means the form went back to view mode, which the
                    ' test takes as a finished save.
                    blnSaved = frm.btnEdit.Enabled
                    frm.btnCancel.PerformClick()
                End Sub)
            frmMain.ModeSettingsToolStripMenuItem.PerformClick()
        End Using
        objSettings.blnAdminMode = False
        ' The in-memory values are blanked, with the receive code set to "100", so the asserts
        ' below pass only if LoadModeSettings reads the saved values back.
        objSettings.strCustNo = "" : objSettings.strSlsmnNo = "" : objSettings.strRCVCode = "100" : objSettings.blnAllowUnit2 = blnUnit2

        Assert.That(blnSaved, "back in view mode after the save")
        Assert.That(objSettings.LoadModeSettings(), objSettings.strError)
        Assert.That(objSettings.strCustNo, [Is].EqualTo("4711"))
        Assert.That(objSettings.strSlsmnNo, [Is].EqualTo("520007"))
        Assert.That(objSettings.strRCVCode, [Is].EqualTo("123"))
        Assert.That(objSettings.blnAllowUnit2, [Is].EqualTo(Not blnUnit2))

        ' Restores the old values and saves them, so the stored mode settings are as they were for
        ' the other tests.
        objSettings.strCustNo = strOld(0) : objSettings.strSlsmnNo = strOld(1) : objSettings.strRCVCode = strOld(2) : objSettings.blnAllowUnit2 = blnUnit2
        objSettings.SaveModeSettings()
    End Sub

    <Test>
    Public Sub LoginRefusedKeepsGroupsLocked()
        objSettings.blnAdminMode = False
        Dim strLogin As String = ""
        Using frm As New frmDEPMode
            frm.Show()
            TestEnv.WhenShown("frmDEPLogin",
                Sub(f)
                    Dim frmLogin As frmDEPLogin = CType(f, frmDEPLogin)
                    frmLogin.txtUser.Text = "admin"
                    ' No ZALVERIA_ADMIN_USER or ZALVERIA_ADMIN_PASSWORD is set in this test.
                    ' LoadAuthenticationSettings therefore fails, and any user name is refused.
                    frmLogin.txtPassword.Text = "admin"
                    frmLogin.btnOK.PerformClick()
                    strLogin = frmLogin.lblMessage.Text
                    ' Cancel closes the login so that btnEdit.PerformClick can return and the
                    ' checks below can run.
                    frmLogin.btnCancel.PerformClick()
                End Sub)
            frm.btnEdit.PerformClick()
            Assert.That(strLogin, Does.StartWith("Error"))
            Assert.That(objSettings.blnAdminMode, [Is].False)
            ' After a refused login both groups stay disabled and Save stays off.
            Assert.That(frm.grpMode.Enabled, [Is].False)
            Assert.That(frm.grpLicense.Enabled, [Is].False)
            Assert.That(frm.btnSave.Enabled, [Is].False)
        End Using
    End Sub

    ''' <summary>Mode Settings → Edit with the administrator the sign-in stand-in takes from the environment.</summary>
    <Test>
    Public Sub EnvironmentAdministratorSignsInAndTheSavedChangeIsKept()
        Dim strOld As String = objSettings.strSlsmnNo
        Dim strRefused As String = ""
        objSettings.blnAdminMode = False
        ' clsSELTAVOAuthServer.LoadAuthenticationSettings reads these two variables. With both
        ' set, it succeeds, and "boss" with "s3cret" is the pair the form can accept.
        Environment.SetEnvironmentVariable("ZALVERIA_ADMIN_USER", "boss")
        Environment.SetEnvironmentVariable("ZALVERIA_ADMIN_PASSWORD", "s3cret")
        Try
            ' Writes the current mode settings before the form opens, so the form starts from
            ' stored values.
            objSettings.SaveModeSettings()
            Using frm As New frmDEPMode
                frm.Show()
                TestEnv.WhenShown("frmDEPLogin",
                    Sub(f)
                        Dim frmLogin As frmDEPLogin = CType(f, frmDEPLogin)
                        frmLogin.txtUser.Text = "boss"
                        ' A wrong password comes first. It must give "Error : Login refused." and
                        ' leave the dialog open for the second try.
                        frmLogin.txtPassword.Text = "wrong"
                        frmLogin.btnOK.PerformClick()
                        strRefused = frmLogin.lblMessage.Text
                        frmLogin.txtPassword.Text = "s3cret"
                        frmLogin.btnOK.PerformClick()
                        ' Cancel is clicked only when the right password did not close the dialog
                        ' with OK, so a failed sign-in cannot leave the Edit click waiting.
                        If frmLogin.DialogResult <> DialogResult.OK Then frmLogin.btnCancel.PerformClick()
                    End Sub)
                frm.btnEdit.PerformClick()
                Assert.That(strRefused, [Is].EqualTo("Error : Login refused."))
                Assert.That(frm.btnSave.Enabled, "signed in: edit mode")
                frm.txtSlsmnNo.Text = "520008"
                TestEnv.AnswerMsgBox(DialogResult.OK) ' the customer file is out of date
                frm.btnSave.PerformClick()
                frm.btnCancel.PerformClick()
            End Using
            ' A new form loads the stored settings, so it shows 520008 only if the save wrote it.
            Using frm As New frmDEPMode
                frm.Show()
                Assert.That(frm.txtSlsmnNo.Text, [Is].EqualTo("520008"))
            End Using
        Finally
            ' The variables are cleared in Finally, even on failure, so later tests such as the
            ' refused login get no administrator.
            Environment.SetEnvironmentVariable("ZALVERIA_ADMIN_USER", Nothing)
            Environment.SetEnvironmentVariable("ZALVERIA_ADMIN_PASSWORD", Nothing)
            objSettings.blnAdminMode = False
            objSettings.strSlsmnNo = strOld
            objSettings.SaveModeSettings()
        End Try
    End Sub

    ''' <summary>Collection Device: EAN8 unticked and saved stays unticked when the screen opens again.</summary>
    <Test>
    Public Sub UntickedEan8IsKeptAfterReopening()
        Try
            Using frm As New frmDEPCollection
                frm.Show()
                frm.btnEdit.PerformClick()
                frm.chkCDREAN8.Checked = False
                frm.btnSave.PerformClick()
            End Using
            ' The second form reads the settings again, so the unticked box shows that the save
            ' stored it.
            Using frm As New frmDEPCollection
                frm.Show()
                Assert.That(frm.chkCDREAN8.Checked, [Is].False)
            End Using
            Assert.That(objSettings.blnCDREAN8enabled, [Is].False)
        Finally
            ' Puts EAN8 back on in memory for the other tests.
            objSettings.blnCDREAN8enabled = True
        End Try
    End Sub

    <Test>
    Public Sub TestConnectionSendsTestFileOrReportsHostError()
        Using frm As New frmDEPMode
            frm.Show()
            Dim strFile As String = Path.Combine(TestEnv.FtpRoot, objSettings.strHostDACFolder.ToUpper.Trim("/"c), "DEVICES", objSettings.strRCVDataFilename)
            Directory.CreateDirectory(Path.GetDirectoryName(strFile))
            ' With no file on the host, the test button must report "Could not download test
            ' file."
            File.Delete(strFile)
            TestEnv.AnswerMsgBox(DialogResult.OK)
            frm.btnTest.PerformClick()
            Assert.That(frm.lblMessage.Text, [Is].EqualTo("Error : Could not download test file."))

            ' An empty file lets the download succeed. The send then replaces it with text
            ' starting "Test file sent on ".
            File.WriteAllText(strFile, "")
            TestEnv.AnswerMsgBox(DialogResult.OK)
            frm.btnTest.PerformClick()
            Assert.That(frm.lblMessage.Text, [Is].EqualTo("Test file sent."))
            Assert.That(File.ReadAllText(strFile), Does.StartWith("Test file sent on "))
        End Using
    End Sub

    <Test>
    Public Sub OpticonReadAndCleared()
        Dim strFile As String = Path.Combine(mstrDevices, "opticon3.txt")
        ' Each line is "symbology,barcode", and the messages show them reversed as the barcode,
        ' two spaces, then the symbology.
        File.WriteAllLines(strFile, {"UPC-A,012345678905", "EAN-13,4006381333931"})
        Using frm As frmDEPCollection = OpenCollection(0, "3")
            frm.btnTest.PerformClick()
            Assert.That(Messages(frm), Does.Contain("012345678905  UPC-A").And.Contain("4006381333931  EAN-13"))
            Assert.That(frm.lblMessage.Text, [Is].EqualTo("Test successful."))
            frm.btnClear.PerformClick()
            Assert.That(frm.lblMessage.Text, [Is].EqualTo("Data cleared successfully!"))
        End Using
        ' The file is emptied and not deleted, since DevicePort.Clear writes empty text.
        Assert.That(File.ReadAllText(strFile), [Is].Empty)
        ' Reloads the collection device settings from storage, so the scan type and port set on
        ' the form do not carry over into the other tests.
        objSettings.LoadCollectionDeviceSettings()
    End Sub

    <Test>
    Public Sub OpticonBadPortAndEmptyDeviceReported()
        ' opticon4.txt exists but is empty, so port 4 opens yet yields no scans. Port 9 has no
        ' file, so no reader answers there.
        File.WriteAllText(Path.Combine(mstrDevices, "opticon4.txt"), "")
        Using frm As frmDEPCollection = OpenCollection(0, "9")
            frm.btnTest.PerformClick()
            Assert.That(Messages(frm), Does.Contain("Could not initialize the device at comm port 9"))
            frm.btnClear.PerformClick()
            ' Clear on the port with no device reports the same initialisation error as the test
            ' does.
            Assert.That(frm.lblMessage.Text, Does.Contain("Could not initialize the device at comm port 9"))
            frm.txtCommPort.Text = "4"
            frm.btnTest.PerformClick()
            Assert.That(frm.lblMessage.Text, Does.Contain("No data was found on the device at comm port 4"))
        End Using
        objSettings.LoadCollectionDeviceSettings()
    End Sub

    <Test>
    Public Sub SymbolReadAndCleared()
        ' symbol5.txt matches scan type 3 on port 5 below.
        Dim strFile As String = Path.Combine(mstrDevices, "symbol5.txt")
        File.WriteAllLines(strFile, {"UPC-A,012345678905", "CODE 39,ABC123"})
        Using frm As frmDEPCollection = OpenCollection(3, "5")
            frm.btnTest.PerformClick()
            Assert.That(Messages(frm), Does.Contain("2 barcodes read."))
            frm.btnClear.PerformClick()
            Assert.That(Messages(frm), Does.Contain("Barcodes cleared."))
        End Using
        Assert.That(File.ReadAllText(strFile), [Is].Empty)
        objSettings.LoadCollectionDeviceSettings()
    End Sub

    <Test>
    Public Sub MotorolaReadAndCleared()
        ' Scan type 7 needs no port and takes its data from the file in txtFilename. Its clear
        ' removes the file instead of emptying it.
        Dim strFile As String = Path.Combine(mstrDevices, "cs3070.txt")
        File.WriteAllLines(strFile, {"UPC-A,012345678905"})
        Using frm As frmDEPCollection = OpenCollection(7, "")
            frm.txtFilename.Text = strFile
            frm.btnTest.PerformClick()
            Assert.That(Messages(frm), Does.Contain("012345678905  UPC-A").And.Contain("...data received."))
            frm.btnClear.PerformClick()
            Assert.That(Messages(frm), Does.Contain("...scanner cleared."))
        End Using
        Assert.That(File.Exists(strFile), [Is].False)
        objSettings.LoadCollectionDeviceSettings()
    End Sub

    <Test>
    Public Sub TelxonImportAddsOrder()
        ' The lines are deleted before the orders because they point at orders by OrderID, as the
        ' join below shows.
        TestEnv.Sql("delete from ORDERLINES")
        TestEnv.Sql("delete from ORDERS")
        ' One "#H,customer,PO!" header is followed by "#I,item,qty,unit!" lines, each record
        ' ending in "!". The asserts read 100200/3/1 back as item, quantity and unit.
        File.WriteAllLines(Path.Combine(mstrDevices, "telxon6.txt"), {"#H,4711,PO9!", "#I,100200,3,1!", "#I,100300,1,2!"})
        Dim strResult As String = ""
        Using frm As New frmDEPmain
            frm.Show()
            TestEnv.WhenShown("frmDEPTelxonImport",
                Sub(f)
                    Dim frmImport As frmDEPTelxonImport = CType(f, frmDEPTelxonImport)
                    frmImport.txtCommPort.Text = "6"
                    frmImport.btnImport.PerformClick()
                    strResult = frmImport.lblMessage.Text
                    frmImport.btnClose.PerformClick()
                End Sub)
            frm.btnTelxon.PerformClick()
            ' One header gives one order, which appears as a single grid row.
            Assert.That(strResult, [Is].EqualTo("1 orders imported."))
            Assert.That(frm.dgOrders.Rows.Count, [Is].EqualTo(1))
        End Using
        ' The rows are ordered by LineNum so they follow the order of the records in the file.
        Dim dt As DataTable = TestEnv.Query("select o.CustNum, o.PONum, l.ItemNum, l.Qty, l.Unit from ORDERS o join ORDERLINES l on l.OrderID = o.OrderID order by l.LineNum")
        Assert.That(dt.Rows.Count, [Is].EqualTo(2))
        ' Trim lets values from padded columns compare with the plain text.
        Assert.That(CStr(dt.Rows(0)("CustNum")).Trim, [Is].EqualTo("4711"))
        Assert.That(CStr(dt.Rows(0)("PONum")).Trim, [Is].EqualTo("PO9"))
        Assert.That(CStr(dt.Rows(0)("ItemNum")).Trim & "/" & CStr(dt.Rows(0)("Qty")) & "/" & CStr(dt.Rows(0)("Unit")).Trim, [Is].EqualTo("100200/3/1"))
        Assert.That(CStr(dt.Rows(1)("ItemNum")).Trim, [Is].EqualTo("100300"))
    End Sub

End Class
