''' <summary>
''' A Windows form for viewing and editing the mode, license, connection and functionality settings
''' held in the shared objSettings object. LoadUI first resets both tabs to defaults. It then loads
''' the stored settings, copies them into the controls and leaves the form read-only. btnEdit
''' unlocks the form after an admin login, and SaveUI copies every control back into objSettings,
''' persisting only when asked. Some change handlers also write into objSettings while the user
''' edits, and mblnInitialLoad stops the mode-related handlers from doing so while LoadUI is filling
''' the controls. Helpers return False and leave the reason in mstrError; callers rethrow it so
''' strMessage or strMessageBox can show it in lblMessage and message boxes.
''' </summary>
Public Class frmDEPMode
    ''' <summary>
    ''' Holds the message of the most recent failure. Functions that return False leave their reason
    ''' here, and callers such as the Load handler and PerformSave rethrow it so the user sees it.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Set when the mode, customer number or salesman number is edited after loading. PerformSave
    ''' reads it to warn that a fresh customer file is needed, and SetButtons(False) clears it.
    ''' </summary>
    Private mblnModeChanged As Boolean = False
    ''' <summary>
    ''' Set by most functionality-tab change handlers. SetButtons(False) clears it, so the handlers
    ''' that fire while LoadUI fills the checkboxes leave it False once loading ends.
    ''' </summary>
    Private mblnChanged As Boolean = False
    ''' <summary>
    ''' Starts True so that change events raised while controls are first filled are ignored by the
    ''' handlers that check it. LoadUI sets it True again before refilling and back to False at the
    ''' end, on success or failure.
    ''' </summary>
    Private mblnInitialLoad As Boolean = True


    Private Sub frmDEPMode_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            ' The two Try blocks are separate so that a failure while setting up controls or
            ' tablet events is reported but does not stop LoadUI from running.
            Dim objControls As New clsCDRControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            ' Errors in this first block go only to the status label in red, not to a message box.
            strMessage(mstrError, 1)
        End Try

        Try
            strMessage("")

            ' LoadUI leaves its reason in mstrError, which is rethrown here so the success message
            ' below is skipped.
            If LoadUI() = False Then Throw New Exception(mstrError)

            strMessage("Mode settings loaded.")

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the mode tab to empty defaults. The three combo boxes are refilled from objSettings
    ''' first, so the license and distributor type values selected at the end have items to match
    ''' against. The mode, customer, salesman, device and sequence controls are not touched here. A
    ''' failing combo loader makes the method return False with its text in mstrError.
    ''' </summary>
    Private Function InitModeTab() As Boolean
        Try
            If objSettings.LoadModeCBO(Me.cboMode) = False Then Throw New Exception(objSettings.strError)
            If objSettings.LoadLicenseTypeCBO(Me.cboLicenseType) = False Then Throw New Exception(objSettings.strError)
            If objSettings.LoadDistTypeCBO(Me.cboDistType) = False Then Throw New Exception(objSettings.strError)
            Me.lblDistributorName.Text = ""
            Me.txtAltSRNos.Text = ""
            Me.chkDACConnect.Checked = False
            Me.txtDCSite.Text = ""
            Me.chkCompanyWeb.Checked = False
            Me.txtCompanyWeb.Text = ""
            Me.chkCompanyEmail.Checked = False
            Me.txtCompanyEmail.Text = ""
            Me.chkInfobatePortal.Checked = False
            Me.txtInfobatePortal.Text = ""
            Me.chkDOReporting.Checked = False
            Me.txtDOSRPath.Text = ""
            Me.chkVoidsReport.Checked = False
            Me.ChkProdCat.Checked = False
            Me.txtCorpCustNos.Text = ""
            Me.cboLicenseType.SelectedItem = objSettings.strLicenseType
            Me.cboDistType.SelectedItem = objSettings.strDistType
            Me.txtLicenseKey.Text = ""
            Me.txtLicenseUser.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies objSettings into the mode tab controls and expects InitModeTab to have filled the
    ''' combo boxes first, because the stored indexes and strings select from their items. The first
    ''' statement that throws ends the copy, for example an index outside the items or a non-numeric
    ''' sequence code. The controls after it keep their defaults, and the method returns False with
    ''' mstrError set.
    ''' </summary>
    Private Function DisplayModeTab() As Boolean
        Try
            Me.lblDistributorName.Text = objSettings.strDistributorName
            Me.cboMode.SelectedIndex = objSettings.intModeIndex
            Me.txtCustNo.Text = objSettings.strCustNo
            Me.txtSlsmnNo.Text = objSettings.strSlsmnNo
            Me.cboDevice.SelectedIndex = objSettings.intDeviceIndex
            ' The sequence is stored as a string and converted with CDec, so "7" shows as 7. A
            ' value outside the NumericUpDown's Minimum to Maximum range throws.
            Me.nudSeq.Value = CDec(objSettings.strRCVCode)
            Me.txtAltSRNos.Text = objSettings.strAltSRNos.Trim
            Me.chkDACConnect.Checked = objSettings.blnDACConnect
            ' When a DC user is stored, it is shown in brackets after the site: site "hub" with
            ' user "ops" reads "hub(ops)". With a blank user only the site is shown.
            If objSettings.strDCUser.Trim <> "" Then
                Me.txtDCSite.Text = objSettings.strDCSite & "(" & objSettings.strDCUser & ")"
            Else
                Me.txtDCSite.Text = objSettings.strDCSite
            End If
            Me.chkCompanyWeb.Checked = objSettings.blnCompanyWeb
            Me.txtCompanyWeb.Text = objSettings.strCompanySite
            Me.chkCompanyEmail.Checked = objSettings.blnCompanyEmail
            Me.txtCompanyEmail.Text = objSettings.strCompanyEmail
            Me.chkInfobatePortal.Checked = objSettings.blnInfobate
            Me.txtInfobatePortal.Text = objSettings.strInfobateSite
            Me.chkDOReporting.Checked = objSettings.blnDACOffice
            Me.txtDOSRPath.Text = objSettings.strDOSRPath
            Me.chkVoidsReport.Checked = objSettings.blnVoidsReport
            Me.ChkProdCat.Checked = objSettings.blnProductCatalog
            Me.txtCorpCustNos.Text = objSettings.strCorpCustNos
            Me.cboLicenseType.SelectedItem = objSettings.strLicenseType
            Me.cboDistType.SelectedItem = objSettings.strDistType
            Me.txtLicenseKey.Text = objSettings.strLicenseKey
            Me.txtLicenseUser.Text = objSettings.strLicenseUser

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Ignored while mblnInitialLoad is True so that LoadUI selecting the stored mode is not taken
    ''' as a user edit. After loading, the new index goes straight into objSettings and marks the
    ''' mode as changed.
    ''' </summary>
    Private Sub cboMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        Try
            If mblnInitialLoad = True Then Exit Sub

            mblnModeChanged = True
            objSettings.intModeIndex = Me.cboMode.SelectedIndex

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as cboMode: after loading, each keystroke writes the text into
    ''' objSettings.strCustNo and sets mblnModeChanged, which later triggers the customer file
    ''' warning on save.
    ''' </summary>
    Private Sub txtCustNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCustNo.TextChanged
        Try
            If mblnInitialLoad = True Then Exit Sub

            mblnModeChanged = True
            objSettings.strCustNo = Me.txtCustNo.Text

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors txtCustNo_TextChanged for the salesman number, with the same load guard and flag.
    ''' </summary>
    Private Sub txtSlsmnNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSlsmnNo.TextChanged
        Try
            If mblnInitialLoad = True Then Exit Sub

            mblnModeChanged = True
            objSettings.strSlsmnNo = Me.txtSlsmnNo.Text

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every functionality-tab control to off or empty. The list boxes get a new DataTable
    ''' with no columns, so they show nothing until DisplayFunctionalityTab binds tables that have
    ''' one. When mblnInitialLoad is False, these unchecks fire the change handlers and set
    ''' mblnChanged.
    ''' </summary>
    Private Function InitFunctionalityTab() As Boolean
        Try
            chkMultipleWarehouse.Checked = False
            lbxWarehouses.DataSource = New DataTable
            txtDefWhse.Text = ""
            txtWhseFile.Text = ""

            chkAllowedCR.Checked = False
            lbxCreditReasons.DataSource = New DataTable
            chkDefaultCreditToUM1.Checked = False

            chkClearScanner.Checked = False
            chkUnit1.Checked = False
            chkUnit2.Checked = False
            chkUnit3.Checked = False
            chkUnit4.Checked = False

            chkAllowPriceChg.Checked = False
            chkAllowLabels.Checked = False
            chkAllowRoutes.Checked = False
            chkAutoUpdateFiles.Checked = False
            chkAllowRetailInv.Checked = False
            chkAllowPrebooks.Checked = False
            chkAllowPO.Checked = False
            Me.chkScreenRotate.Checked = False
            Me.chkShowPricing.Checked = False
            Me.ChkOrdEntryV2.Checked = False
            chkLabelPrinting.Checked = False
            chkAllowAutoLabels.Checked = False
            txtSheets.Text = ""
            txtVersions.Text = ""

            txtCatsToExclude.Text = ""
            chkUseClasses.Checked = False

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies objSettings into the functionality tab. LoadWarehouses and LoadCreditReasons turn the
    ''' comma-separated lists into one-column tables, and DisplayMember names that column so each
    ''' row shows its text.
    ''' </summary>
    Private Function DisplayFunctionalityTab() As Boolean
        Try
            chkMultipleWarehouse.Checked = objSettings.blnMultipleWarehouse
            ' LoadWarehouses checks objSettings.blnMultipleWarehouse, so the list comes out empty
            ' when that setting is off, even if warehouses are stored.
            lbxWarehouses.DataSource = LoadWarehouses(objSettings.strWarehouses.Trim)
            lbxWarehouses.DisplayMember = "Warehouse"
            txtDefWhse.Text = objSettings.strDefaultWarehouse
            txtWhseFile.Text = objSettings.strItemFile

            chkAllowedCR.Checked = objSettings.blnAllowCR
            chkDefaultCreditToUM1.Checked = objSettings.blnDefaultCreditsToUM1
            ' Likewise, the reasons list is empty unless objSettings.blnAllowCR is True.
            lbxCreditReasons.DataSource = LoadCreditReasons(objSettings.strReasons.Trim)
            lbxCreditReasons.DisplayMember = "Reason"

            chkClearScanner.Checked = objSettings.blnClearScanner
            chkUnit1.Checked = objSettings.blnAllowUnit1
            chkUnit2.Checked = objSettings.blnAllowUnit2
            chkUnit3.Checked = objSettings.blnAllowUnit3
            chkUnit4.Checked = objSettings.blnAllowUnit4

            chkAllowLabels.Checked = objSettings.blnAllowLabels
            chkAllowRetailInv.Checked = objSettings.blnAllowRetailInv
            chkAllowPrebooks.Checked = objSettings.blnAllowPrebooks
            chkAllowPriceChg.Checked = objSettings.blnAllowPriceChg
            chkAllowRoutes.Checked = objSettings.blnAllowRoutes
            chkAllowPO.Checked = objSettings.blnAllowPOs
            chkAutoUpdateFiles.Checked = objSettings.blnAutoUpdateFiles
            chkScreenRotate.Checked = objSettings.blnScreenRotate
            chkShowPricing.Checked = objSettings.blnShowPricing
            ChkOrdEntryV2.Checked = objSettings.blnOrdEntryV2
            chkLabelPrinting.Checked = objSettings.blnLabelPrinting
            chkAllowAutoLabels.Checked = objSettings.blnAllowAutoLabels
            txtSheets.Text = objSettings.strSheets
            txtVersions.Text = objSettings.strVersions

            txtCatsToExclude.Text = objSettings.strCatsToExclude
            chkUseClasses.Checked = objSettings.blnDACClasses

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a one-column table with one row per comma-separated reason. Items are not trimmed and
    ''' empty items are kept, so "A, B,,C" gives four rows: "A", " B", "" and "C". Nothing is added
    ''' when credit reasons are off in objSettings or the string is empty. On an error, the table
    ''' built so far is returned and the message is kept in mstrError.
    ''' </summary>
    Private Function LoadCreditReasons(ByVal pstrReasons As String) As DataTable
        Dim dtReasons As New DataTable
        Try
            ' The table is always new here, so the column is always added.
            If dtReasons.Columns.Count = 0 Then dtReasons.Columns.Add("Reason")

            If objSettings.blnAllowCR = True AndAlso pstrReasons.Length > 0 Then
                Dim strReasons() As String = pstrReasons.Split(CChar(","))
                For intINdex As Integer = 0 To strReasons.Length - 1
                    dtReasons.Rows.Add()("Reason") = strReasons(intINdex)
                Next
            End If
            Return dtReasons
        Catch ex As Exception
            mstrError = ex.Message
            Return dtReasons
        End Try
    End Function

    ''' <summary>
    ''' Splits the list the same way as LoadCreditReasons, but gated by blnMultipleWarehouse. For
    ''' example, "01,02" yields the rows "01" and "02", and an empty string yields an empty table.
    ''' </summary>
    Private Function LoadWarehouses(ByVal pstrWarehouses As String) As DataTable
        Dim dtWarehouses As New DataTable
        Try
            If dtWarehouses.Columns.Count = 0 Then dtWarehouses.Columns.Add("Warehouse")

            If objSettings.blnMultipleWarehouse = True AndAlso pstrWarehouses.Length > 0 Then
                Dim strWarehouses() As String = pstrWarehouses.Split(CChar(","))
                For intINdex As Integer = 0 To strWarehouses.Length - 1
                    dtWarehouses.Rows.Add()("Warehouse") = strWarehouses(intINdex)
                Next
            End If
            Return dtWarehouses
        Catch ex As Exception
            mstrError = ex.Message
            Return dtWarehouses
        End Try
    End Function


    ''' <summary>
    ''' Switches the form between editing (True) and read-only (False). In edit mode a super admin
    ''' gets the whole mode group and the license group. Other users keep grpMode enabled but with
    ''' cboMode disabled, and the license group locked. The cancel button's caption is the state
    ''' marker PerformCancel reads: "&amp;Cancel" while editing, "E&amp;xit" when read-only.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try
            If pblnChange = True Then
                grpMode.Enabled = True
                grpLicense.Enabled = True
                If objSettings.blnSuperAdmin = True Then
                    grpMode.Enabled = True
                    grpLicense.Enabled = True
                Else
                    cboMode.Enabled = False
                    grpLicense.Enabled = False
                End If
                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                btnCancel.Text = "&Cancel"
            Else
                ' Leaving edit mode also clears both change flags. This is why LoadUI and
                ' PerformSave call this method after their updates rather than before.
                grpMode.Enabled = False
                grpLicense.Enabled = False
                grpOtherFunc.Enabled = False
                grpScanning.Enabled = False
                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                btnCancel.Text = "E&xit"
                mblnModeChanged = False
                mblnChanged = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the next three also raise objSettings.blnOrderTypesChanged, for the credit,
    ''' label, retail inventory and prebook options. Unlike the mode handlers they do not check
    ''' mblnInitialLoad, so loading or clearing the tab raises the flag too. Errors are only
    ''' recorded, never shown.
    ''' </summary>
    Private Sub chkAllowedCR_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowedCR.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowLabels_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowLabels.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowRetailInv_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowRetailInv.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPrebooks_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowPrebooks.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The unit, price change, route, PO, warehouse, scanner and auto-update handlers only mark the
    ''' form as changed. Their checkbox values reach objSettings later, through SaveUI.
    ''' </summary>
    Private Sub chkUnit1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit1.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit2.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit3.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUnit4.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPriceChg_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowPriceChg.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowRoutes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowRoutes.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowPO.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkMultipleWarehouse_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMultipleWarehouse.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkClearScanner_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkClearScanner.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAutoUpdateFiles_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoUpdateFiles.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes both the index and the visible text of the device selection straight into
    ''' objSettings; SaveUI writes the same two values again.
    ''' </summary>
    Private Sub cboDevice_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDevice.SelectedIndexChanged
        Try
            mblnChanged = True
            objSettings.intDeviceIndex = Me.cboDevice.SelectedIndex
            objSettings.strDeviceCode = Me.cboDevice.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the sequence as text, so a value of 12 becomes "12"; DisplayModeTab turns it back
    ''' into a number with CDec.
    ''' </summary>
    Private Sub nudSeq_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudSeq.ValueChanged
        Try
            mblnChanged = True
            objSettings.strRCVCode = CStr(nudSeq.Value)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other checkbox handlers, this one writes its value into objSettings at once.
    ''' </summary>
    Private Sub chkAllowAutoLabels_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllowAutoLabels.CheckedChanged
        Try
            mblnChanged = True
            objSettings.blnAllowAutoLabels = chkAllowAutoLabels.Checked
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' SaveUI(False) copies the on-screen values into objSettings without persisting them, so the
    ''' device test uses what is currently shown even if it is never saved. The cursor is reset on
    ''' both the success and the error path.
    ''' </summary>
    Private Sub btnTest_Click(sender As System.Object, e As System.EventArgs) Handles btnTest.Click
        Try
            strMessage("")
            Cursor = Cursors.WaitCursor
            If SaveUI(False) = False Then Throw New Exception(mstrError)
            If objSettings.objHostServer.TestDeviceCnn = False Then Throw New Exception(objSettings.objHostServer.strError)

            strMessageBox("Test file sent.")
            Cursor = Cursors.Arrow
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Persists the form through SaveUI(True), warns when mode fields changed, then returns to
    ''' read-only. A failed save leaves the form in edit mode, because SetButtons is only reached
    ''' after a successful save.
    ''' </summary>
    Private Sub PerformSave()
        Try
            strMessage("")

            If SaveUI(True) = False Then Throw New Exception(mstrError)
            ' The flag is checked before SetButtons(False) resets it; reversing the order would
            ' stop the warning from ever showing.
            If mblnModeChanged = True Then MsgBox("If you made changes to the customer or salesman number, you'll need to download a fresh customer file. ", MsgBoxStyle.OkOnly, "Customer File Out-Of-Date")

            strMessage(objSettings.strMessage)
            SetButtons(False)
            mblnModeChanged = False
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub


    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the button caption set by SetButtons to decide what to do. "E&amp;xit" closes the form;
    ''' otherwise the form only leaves edit mode.
    ''' </summary>
    Private Sub PerformCancel()
        Try
            strMessage("")

            If btnCancel.Text = "E&xit" Then
                Me.Close()
            Else
                SetButtons(False)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every control into objSettings, trimming most text values. It persists through
    ''' SaveModeSettings only when pblnSaveToRegistry is True; btnTest passes False to stage values
    ''' for a test. Errors are shown here and also returned as False with mstrError set.
    ''' </summary>
    Private Function SaveUI(pblnSaveToRegistry As Boolean) As Boolean
        Try
            strMessage("")

            objSettings.intModeIndex = Me.cboMode.SelectedIndex
            objSettings.strCustNo = Me.txtCustNo.Text
            objSettings.strSlsmnNo = Me.txtSlsmnNo.Text
            objSettings.intDeviceIndex = Me.cboDevice.SelectedIndex
            objSettings.strDeviceCode = Me.cboDevice.Text
            objSettings.strRCVCode = CStr(nudSeq.Value)
            objSettings.strLicenseKey = Me.txtLicenseKey.Text.Trim
            objSettings.strLicenseUser = Me.txtLicenseUser.Text.ToString
            objSettings.strAltSRNos = Me.txtAltSRNos.Text.Trim
            objSettings.blnDACConnect = Me.chkDACConnect.Checked
            objSettings.strDCSite = Me.txtDCSite.Text.Trim
            ' An empty DC site also clears the stored DC user and password, so no user or password
            ' is kept without a site.
            If objSettings.strDCSite.Trim = "" Then objSettings.strDCUser = "" : objSettings.strDCPass = ""
            objSettings.blnCompanyWeb = Me.chkCompanyWeb.Checked
            objSettings.strCompanySite = Me.txtCompanyWeb.Text.Trim
            objSettings.blnCompanyEmail = Me.chkCompanyEmail.Checked
            objSettings.strCompanyEmail = Me.txtCompanyEmail.Text.Trim
            objSettings.blnInfobate = Me.chkInfobatePortal.Checked
            objSettings.strInfobateSite = Me.txtInfobatePortal.Text.Trim
            objSettings.blnDACOffice = Me.chkDOReporting.Checked
            objSettings.blnVoidsReport = Me.chkVoidsReport.Checked
            objSettings.blnProductCatalog = Me.ChkProdCat.Checked
            objSettings.strCorpCustNos = Me.txtCorpCustNos.Text.Trim

            objSettings.blnMultipleWarehouse = chkMultipleWarehouse.Checked
            objSettings.strWarehouses = ""
            objSettings.blnAllowCR = chkAllowedCR.Checked
            objSettings.strReasons = ""
            objSettings.blnDefaultCreditsToUM1 = chkDefaultCreditToUM1.Checked
            objSettings.blnAllowPriceChg = chkAllowPriceChg.Checked
            objSettings.blnAllowLabels = chkAllowLabels.Checked
            objSettings.blnAllowRoutes = chkAllowRoutes.Checked
            objSettings.blnAllowRetailInv = chkAllowRetailInv.Checked
            objSettings.blnAllowPrebooks = chkAllowPrebooks.Checked
            objSettings.blnAllowPOs = chkAllowPO.Checked
            objSettings.blnAutoUpdateFiles = chkAutoUpdateFiles.Checked
            objSettings.blnScreenRotate = chkScreenRotate.Checked
            objSettings.blnLabelPrinting = chkLabelPrinting.Checked
            objSettings.blnAllowAutoLabels = chkAllowAutoLabels.Checked
            objSettings.strSheets = txtSheets.Text
            objSettings.strVersions = txtVersions.Text

            objSettings.blnClearScanner = chkClearScanner.Checked
            objSettings.blnAllowUnit1 = chkUnit1.Checked
            objSettings.blnAllowUnit2 = chkUnit2.Checked
            objSettings.blnAllowUnit3 = chkUnit3.Checked
            objSettings.blnAllowUnit4 = chkUnit4.Checked

            objSettings.blnDACClasses = chkUseClasses.Checked
            objSettings.strCatsToExclude = txtCatsToExclude.Text.Trim

            objSettings.blnShowPricing = chkShowPricing.Checked
            objSettings.blnOrdEntryV2 = ChkOrdEntryV2.Checked

            ' Because of AndAlso, SaveModeSettings is called only when persisting is requested.
            If pblnSaveToRegistry = True AndAlso objSettings.SaveModeSettings = False Then Throw New Exception(objSettings.strError)
            strMessage(objSettings.strMessage)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Once blnAdminMode is set, Edit goes straight into edit mode. Otherwise frmDEPLogin is shown
    ''' modally, and only an OK result enables editing and sets blnAdminMode, so later edits in the
    ''' session skip the login.
    ''' </summary>
    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage("")
            If objSettings.blnAdminMode Then
                strMessage("Currently in Administrative mode.")
                SetButtons(True)
                Exit Sub
            End If
            If objSettings.blnAdminMode = True Then
                SetButtons(True)
            Else
                Dim formLogin As New frmDEPLogin
                If formLogin.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    SetButtons(True)
                    objSettings.blnAdminMode = True
                Else
                    SetButtons(False)
                End If
            End If
            cboMode.Focus()

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and the stored settings first, then activates the account and initializes
    ''' its settings through objSettings.objHostServer, and finally reloads the form from the new
    ''' settings.
    ''' </summary>
    Private Sub btnActivate_Click(sender As System.Object, e As System.EventArgs) Handles btnActivate.Click
        Try
            strMessage("")
            Cursor = Cursors.WaitCursor

            ' ClearExisting persists the cleared values, so a failure after this point leaves the
            ' stored settings cleared rather than as they were.
            If ClearExisting() = False Then Throw New Exception("Couldn't clear existing settings, uncheck and try again")

            ' The account must be activated before InitializeINI runs. Each step throws with the host
            ' server's strError appended, so the second step never runs after the first fails.
            If objSettings.objHostServer.ActivateAccount(False) = True Then
                strMessage("Account activated.")
            Else
                Throw New Exception("Problem activating account. " + objSettings.objHostServer.strError)
            End If
            If objSettings.objHostServer.InitializeINI(False) = True Then
                strMessageBox("Account activated and settings initialized.")
                ' LoadUI refills the controls from the newly initialized settings and returns the
                ' form to read-only.
                LoadUI()
            Else
                Throw New Exception("Problem initializing your account, contact the distributor for options. " + objSettings.objHostServer.strError)
            End If

        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        Finally
            ' The Finally block resets the cursor on every path, including success.
            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' First tries the PDF at the support path, built by replacing "Start.pdf" in gstrSupportPath.
    ''' If opening it throws, it falls back to the installed copy under strInstallPath. A missing
    ''' local file is reported in red in the status label rather than in a message box.
    ''' </summary>
    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined without a separator, so it must already end with one.
            Dim strHelpFile As String = objSettings.strInstallPath & "DEPHelp\DEPModeSettings.pdf"
            Dim strSupportPDF As String = gstrSupportPath.Replace("Start.pdf", "ZALVERIA-ModeSettings.pdf")
            Try
                System.Diagnostics.Process.Start(strSupportPDF)
            Catch exH As Exception
                mstrError = exH.Message

                If System.IO.File.Exists(strHelpFile) Then
                    System.Diagnostics.Process.Start(strHelpFile)
                Else
                    Throw New Exception("Help file has not been installed.")
                End If
            End Try
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub btnHelp_MouseHover(sender As System.Object, e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Shown only in the status label while the pointer rests on the help button.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    Private Sub btnHelp_MouseLeave(sender As System.Object, e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    ''' <summary>
    ''' Writes to the status label only, and a positive pintColor adds the prefix "Error : ". A
    ''' blank or whitespace message leaves the label's current text in place.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim Color1 As Drawing.Color = Drawing.Color.Black
        If pintColor > 0 Then
            Color1 = Drawing.Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " + pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the message both in the status label and in a modal box titled with gstrAppName plus "
    ''' - Error" or " - Message". A blank message does nothing at all.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim Color1 As Drawing.Color = Drawing.Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " + pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub

    ''' <summary>
    ''' The rotation handler is attached only if blnScreenRotate was set when the form loaded;
    ''' changing the checkbox later neither attaches nor detaches it.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")

            If objSettings.blnScreenRotate = True Then
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' SystemEvents is static, so the handler has to be removed when the form closes, or the closed
    ''' form stays referenced and keeps receiving display changes. RemoveHandler does nothing when
    ''' the handler was never added.
    ''' </summary>
    Private Sub frmDEPMode_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub
    ''' <summary>
    ''' Runs on each display settings change and reports the orientation from gobjSettings in the
    ''' status label.
    ''' </summary>
    Private Sub DetectScreenRotation(sender As Object, e As EventArgs)
        Try
            Me.strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            Dim screenInfo = System.Windows.Forms.Screen.GetBounds(System.Windows.Forms.Screen.PrimaryScreen.Bounds)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Resets both tabs to defaults and persists them through SaveUI(True). Controls the Init
    ''' methods leave alone, such as the mode, customer and salesman number, device and sequence,
    ''' are saved with their current values.
    ''' </summary>
    Private Function ClearExisting() As Boolean
        Try
            InitModeTab()
            InitFunctionalityTab()
            If SaveUI(True) = False Then Throw New Exception(mstrError)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The order matters. InitModeTab fills the combo boxes before LoadModeSettings and the Display
    ''' methods select values in them. SetButtons(False) runs last so it clears the change flags
    ''' raised while the controls were being filled. mblnInitialLoad covers the whole sequence and
    ''' is reset to False on both success and failure.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            strMessage("")
            mblnInitialLoad = True

            InitModeTab()
            InitFunctionalityTab()

            If objSettings.LoadModeSettings = False Then Throw New Exception(objSettings.strError)

            DisplayModeTab()
            DisplayFunctionalityTab()

            strMessage(objSettings.strMessage)
            SetButtons(False)

            mblnInitialLoad = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            mblnInitialLoad = False
            Return False
        End Try
    End Function

End Class
