Imports Newtonsoft.Json

Partial Public Class frmDEPOrderEdit
    Inherits System.Windows.Forms.Form

#Region "New order dialog"
    Public Sub Dialog_Load_New()
        Try
            ' One sounds object is created and reused for every later open.
            If mclsSounds Is Nothing Then
                mclsSounds = New ClsCDRSounds
            End If

            LoadBasicUIStuff()

            Me.Text = "CALRODOR Express - New Order"
            If objSettings.blnWriteToLog Then strMessageBox("Loading- new order", 1)
            RefreshGridNew()

            LoadMoreUIStuff()

            Me.WindowState = FormWindowState.Maximized
            ' Blocks until the form closes.
            Me.ShowDialog()

            Return
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "edit order dialog"
    Public Sub Dialog_Load(ByVal pstrOrdNum As String)
        Try
            LoadBasicUIStuff()

            mstrOrdNum = pstrOrdNum
            ' A blank or whitespace order number takes the new-order path instead of loading.
            If mstrOrdNum.Trim.Length > 0 Then
                Me.Text = "CALRODOR Express - Order Edit"

                If objSettings.blnWriteToLog Then strMessageBox("Loading- previous order", 1)
                ' On failure the form is not shown. The catch below reports mstrError.
                If Not LoadPreviousOrder() Then
                    If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- previous order", 1)
                    Throw New Exception(mstrError)
                End If
            Else
                Me.Text = "CALRODOR Express - New Order"
                If objSettings.blnWriteToLog Then strMessageBox("Loading- new order", 1)
                RefreshGridNew()
            End If

            LoadMoreUIStuff()

            Me.ShowDialog()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region
    Private Sub LoadBasicUIStuff()
        Try

            ' While True, CboCustomer_SelectedIndexChanged exits at once, so filling the combos
            ' does not load customer details.
            Me.mblnLoading = True

            strMessage("", 0)
            lblItemDescription.Text = ""
            lblRtlPakDesc.Text = " "
            LblQOH.Text = ""
            LblQty.Text = ""

            CboAudioMode.SelectedIndex = My.Settings.AudioMode

            ' Each lookup failure only records mstrError and loading continues. A later failure
            ' overwrites the earlier message, and the outer catch reports anything thrown.
            If Not objSettings.LoadPrintFormatCBO(Me.cboPrintFormat, 0) Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- Print Format", 1)
                mstrError = "Could not load print formats."
            End If

            If Not objSettings.LoadUnitCBO(Me.cboUnit, 0) Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- Unit", 1)
                mstrError = "Could not load unit."
            End If

            If Not objSettings.LoadWarehouseCBO(Me.cboWarehouse, 0) Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- Warehouse", 1)
                mstrError = "Could not warehouse."
            End If

            If Not objSettings.LoadReasonsCBO(Me.cboDefReason) Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- reasons", 1)
                mstrError = "Could not reasons."
            End If

            If Not LoadClasses() Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- classes", 1)
                mstrError = "Could not classes."
            End If

            If objSettings.blnMultipleWarehouse Then
                lblWarehouse.Visible = True
                cboWarehouse.Visible = True
            Else
                lblWarehouse.Visible = False
                cboWarehouse.Visible = False
            End If

            If Not objSettings.blnDACOffice Then
                ' Tabs are removed rather than hidden, so they cannot be reached by tab navigation
                ' either.
                Me.TabControl1.TabPages.Remove(TabPage3)
            End If

            btnVoids.Visible = objSettings.blnVoidsReport

            ' The send tab stays only if at least one of e-mail, connect, web or Infobate is
            ' enabled.
            If Not objSettings.blnCompanyEmail AndAlso Not objSettings.blnDACConnect AndAlso Not objSettings.blnCompanyWeb AndAlso Not objSettings.blnInfobate Then
                Me.TabControl1.TabPages.Remove(TabPage2)
            End If

            If objSettings.blnProductCatalog Then
                BtnCatalog.Enabled = True
            Else
                BtnCatalog.Enabled = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub LoadMoreUIStuff()
        Try

            ' Any of these three failures skips the mode setup and ShowDialog. The catch below
            ' only shows the message.
            If Not LoadCustomers() Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- customer tab", 1)
                Throw New Exception(mstrError)
            End If
            If Not LoadHeaderTab() Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- header tab", 1)
                Throw New Exception(mstrError)
            End If
            If Not LoadTotalTab() Then
                If objSettings.blnWriteToLog Then strMessageBox("*** Error Loading- total tab", 1)
                Throw New Exception(mstrError)
            End If

            ' Clearing the flag before the handheld branch is deliberate. Setting SelectedIndex =
            ' 0 below then fires CboCustomer_SelectedIndexChanged, which loads details for the
            ' first customer. If any tab load above throws, the flag stays True and customer
            ' selection events stay inert.
            mblnLoading = False
            ' Handheld mode forces the first customer and hides or locks every control that could
            ' change it.
            If objSettings.intModeIndex = 1 Then
                cboCustomer.SelectedIndex = 0
                chkShowAll.Visible = False
                btnCustSearch.Visible = False
                txtCustNo.Enabled = False
                cboCustomer.Enabled = False
                btnShowSC.Visible = False
                btnShowPC.Visible = False
                btnShowPH.Visible = False
                lblSCCnt.Visible = False
                lblPCCnt.Visible = False
                lblPHcnt.Visible = False
            Else
                chkShowAll.Visible = True
                btnCustSearch.Visible = True
                txtCustNo.Enabled = True
                cboCustomer.Enabled = True
                btnShowSC.Visible = True
                btnShowPC.Visible = True
                btnShowPH.Visible = True
                lblSCCnt.Visible = True
                lblPCCnt.Visible = True
                lblPHcnt.Visible = True
            End If

            ' Each optional group gets its own Try, so a failure hides only that group and the
            ' remaining groups are still set.
            Try
                btnPrint.Visible = True
            Catch ex As Exception
                btnPrint.Visible = False
                mstrError = ex.Message
            End Try

            Try
                btnLabels.Visible = objSettings.blnLabelPrinting
            Catch ex As Exception
                btnLabels.Visible = False
                mstrError = ex.Message
            End Try

            Try
                grpDC.Visible = objSettings.blnDACConnect
                lblDCSite.Text = strDCSite
                lblDCUser.Text = strDCUser
            Catch ex As Exception
                grpDC.Visible = False
                lblDCSite.Text = ""
                lblDCUser.Text = ""
                mstrError = ex.Message
            End Try

            Try
                grpCompany.Visible = objSettings.blnCompanyWeb
                grpCompanyEmail.Visible = objSettings.blnCompanyEmail
                lblCompanySite.Text = strCompanySite
                lblCompanyEmail.Text = strCompanyEmail
            Catch ex As Exception
                grpCompany.Visible = False
                lblCompanySite.Text = ""
                lblCompanyEmail.Text = ""
                mstrError = ex.Message
            End Try

            Try
                grpInfobate.Visible = objSettings.blnInfobate
                lblInfobateLink.Text = strInfobateLink
            Catch ex As Exception
                grpInfobate.Visible = False
                lblInfobateLink.Text = ""
                mstrError = ex.Message
            End Try

            Try
                btnDORefresh.Enabled = objSettings.blnDACOffice
                LoadDOGrid()
            Catch ex As Exception
                btnDORefresh.Enabled = False
                mstrError = ex.Message
            End Try

            If objSettings.blnWriteToLog Then strMessageBox("Show Dialog", 1)

            chkQtyEntry.Checked = objSettings.blnQtyEntry
            chkAudio.Checked = objSettings.blnAudioFeedback

            ' The ship date cannot be today or earlier. Opened on the 10th, the earliest choice is
            ' the 11th.
            dtpShipDate.MinDate = DateAdd(DateInterval.Day, 1, Today)
            ' Moves focus to item entry only once a customer number is filled in.
            If Len(txtCustNo.Text) > 0 Then txtItemNo.Select()

            CheckForCustomerHistory()
            CheckForDeviceHistory()
            CheckForVoidsReport()

            checkBatteryLife()
            Return
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Function LoadClasses() As Boolean
        Try
            ' set the counts of each type of class
            lblCatCnt.Text = ""
            lblSCCnt.Text = ""
            lblPCCnt.Text = ""
            lblPHcnt.Text = ""
            ' Integer counts are assigned to Text through implicit conversion.
            lblCatCnt.Text = objSettings.objClasses.intCategoryCount
            lblSCCnt.Text = objSettings.objClasses.intSalesClassCount
            lblPCCnt.Text = objSettings.objClasses.intProductClassCount
            lblPHcnt.Text = objSettings.objClasses.intProductHeadingCount

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False with mstrError set, so Dialog_Load can raise it.
    ''' </summary>
    Private Function LoadPreviousOrder() As Boolean
        Try
            RefreshGridNew()

            UpdatePrices()

            EnableOrder(True)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub ChkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' With no customer chosen, the reload is suppressed from raising a selection load. The
        ' flag is cleared afterwards in both cases.
        If cboCustomer.Text.Trim = "" Then
            mblnLoading = True
        End If
        LoadCustomers()
        mblnLoading = False
    End Sub

    Private Sub CboCustomer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomer.SelectedIndexChanged
        Dim intIndex As Integer

        Try
            strMessage("", 0)

            If mblnLoading Then Exit Sub

            ' Expects the "name:number" text. Text without ":" throws here and ends in the catch,
            ' so LoadCustomerDetails is not called.
            intIndex = Val(cboCustomer.Text.Split(":")(1))
            If Not LoadCustomerDetails(cboCustomer.Text) Then Throw New Exception(mstrError)
            If Len(txtCustNo.Text) > 0 Then txtItemNo.Select()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Function LoadCustomers() As Boolean
        Try
            strMessage("", 0)


            ' Keeps the order's customer across a reload with a different filter. If the list's
            ' selected customer differs, it is reselected and written back to the order.
            mstrPrevCustNum = objSettings.objSelOrder.StrCustNum

            If Not objSettings.objCustomers.LoadCustomersWithPricing(chkShowAll.Checked, mstrPrevCustNum) Then Throw New Exception("Failed to load customers, download files again if problem persists.")
            cboCustomer.DataSource = objSettings.objCustomers.dt
            cboCustomer.DisplayMember = "NameNum"

            If mstrPrevCustNum.Trim.Length > 0 AndAlso mstrPrevCustNum <> objSettings.objCustomers.objSelCustomer.strNum Then
                objSettings.objCustomers.SelectCustomer(mstrPrevCustNum)
                objSettings.objSelOrder.StrCustNum = mstrPrevCustNum
            End If

            ' select the pre selected customer
            If objSettings.objSelOrder.StrCustNum.Trim.Length > 0 Then
                Dim strCust As String
                strCust = objSettings.objCustomers.objSelCustomer.strCustomer & ":" & objSettings.objCustomers.objSelCustomer.strNum
                txtCustNo.Text = objSettings.objCustomers.objSelCustomer.strNum
                If strCust.Trim.Length > 0 Then
                    Try
                        ' FindString is a prefix match and returns -1 when nothing matches, which
                        ' leaves no selection. The catch falls back to the first entry.
                        cboCustomer.SelectedIndex = cboCustomer.FindString(strCust)
                    Catch ex As Exception
                        cboCustomer.SelectedIndex = 0
                    End Try
                End If
            Else
                'be sure that no other customer is selected
                cboCustomer.SelectedIndex = -1
            End If
            cboCustomer.Select()
            ' A failure here is ignored, so the list load still returns True.
            Try
                'update the customer info fields for account number
                LoadCustomerDetails(objSettings.objCustomers.objSelCustomer.strNum)
            Catch ex As Exception
                'do nothing for now
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

#Region " MESSAGE AND AUDIO CODE "
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        ' A blank message leaves the label as it was. A positive pintColor marks an error.
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
        Else
            lblMessage.Text = pstrMessage
        End If
    End Sub

    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        ' Same as strMessage, and also shows a message box. A blank message shows nothing.
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub

    Public Sub PlayBeep()
        Try
            Beep()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub PlaySound(ByVal pstrSound As String)
        Try
            ' The audio mode list follows AudioPlayMode: 0 waits until the sound ends, 1 plays it in
            ' the background. Nothing plays when audio feedback is off, and unknown names beep.
            Dim xAudioPlayMode As AudioPlayMode = CboAudioMode.SelectedIndex
            If xAudioPlayMode < 0 Then xAudioPlayMode = 0

            If chkAudio.Checked Then
                Select Case LTrim(pstrSound)
                    Case "QtyUpdated" : My.Computer.Audio.Play(My.Resources.QtyUpdated, xAudioPlayMode)
                    Case "NotFound" : My.Computer.Audio.Play(My.Resources.NotFound, xAudioPlayMode)
                    Case "1" : My.Computer.Audio.Play(My.Resources.One, xAudioPlayMode)
                    Case "2" : My.Computer.Audio.Play(My.Resources.Two, xAudioPlayMode)
                    Case "3" : My.Computer.Audio.Play(My.Resources.Three, xAudioPlayMode)
                    Case "4" : My.Computer.Audio.Play(My.Resources.Four, xAudioPlayMode)
                    Case "5" : My.Computer.Audio.Play(My.Resources.Five, xAudioPlayMode)
                    Case "6" : My.Computer.Audio.Play(My.Resources.Six, xAudioPlayMode)
                    Case "7" : My.Computer.Audio.Play(My.Resources.Seven, xAudioPlayMode)
                    Case "8" : My.Computer.Audio.Play(My.Resources.Eight, xAudioPlayMode)
                    Case "9" : My.Computer.Audio.Play(My.Resources.Nine, xAudioPlayMode)
                    Case "10" : My.Computer.Audio.Play(My.Resources.Ten, xAudioPlayMode)
                    Case "Click" : My.Computer.Audio.Play(My.Resources.KeyClick, xAudioPlayMode)
                    Case "Enter" : My.Computer.Audio.Play(My.Resources.GoodScan, xAudioPlayMode)
                    Case "Break" : My.Computer.Audio.Play(My.Resources.Odd, xAudioPlayMode)
                    Case "Deleted" : My.Computer.Audio.Play(My.Resources.Even, xAudioPlayMode)
                    Case Else : My.Computer.Audio.Play(My.Resources.Beep1, xAudioPlayMode)
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub checkBatteryLife()
        'Used to show / hide the picturebox for saving order data depending on the battery level
        Try
            ' Below 0 means no reading, below 20 shows red, below 100 green, and a full battery
            ' hides the battery controls.
            Dim intBatteryLevel As Integer = CheckBatteryPercent()
            If intBatteryLevel < 0 Then
                picAutoSave.Visible = False
                lblBattery.Visible = False
                lblBattery.ForeColor = Color.Black
                lblBattery.Text = "Battery: None"
            ElseIf intBatteryLevel < 100 Then
                picAutoSave.Visible = True
                lblBattery.Visible = True
                lblBattery.ForeColor = If(intBatteryLevel < 20, Color.Red, Color.Green)
                lblBattery.Text = "Battery: " & intBatteryLevel & "%"
            Else
                picAutoSave.Visible = False
                lblBattery.Visible = False
                lblBattery.ForeColor = Color.Black
                lblBattery.Text = "Battery: 100%"
            End If
        Catch ex As Exception
            strMessage(ex.Message)
        End Try
    End Sub
#End Region

    Private Sub EnableOrder(ByVal pbln As Boolean)
        'enables the item entry and the scanner buttons
        Try
            grpItemEntry.Enabled = pbln
            ' The scanner buttons show only for the scan types the load button can read.
            Select Case objSettings.intScanType
                Case ScanType.DEPFlash, ScanType.TextFile, ScanType.CSVFile, ScanType.Opticon9728, ScanType.Motorola3070
                    btnScannerDump.Enabled = pbln
                    btnScannerClear.Enabled = pbln
                    btnScannerDump.Visible = True
                    btnScannerClear.Visible = True
                Case Else
                    btnScannerDump.Visible = False
                    btnScannerClear.Visible = False
            End Select
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Takes "name:number" from the customer list or a plain customer number, loads that customer,
    ''' shows it and saves it on the order, so a new order gets its ID here. The lines grid and
    ''' totals are then redone for that order.
    ''' </summary>
    Public Function LoadCustomerDetails(ByVal pstrNameNum As String) As Boolean
        Dim strCustNum As String = ""

        Try
            ' A colon at index 0 is not taken as a separator. The list text ends in a tab, "($)"
            ' for a priced customer and a tab, which are all dropped.
            If pstrNameNum.IndexOf(":") > 0 Then
                strCustNum = pstrNameNum.Split(":")(1)
            Else
                strCustNum = pstrNameNum
            End If
            If strCustNum.IndexOf("($)") > 0 Then strCustNum = strCustNum.Substring(0, strCustNum.IndexOf("($)"))
            strCustNum = strCustNum.Trim

            If objSettings.objCustomers.objSelCustomer Is Nothing Then objSettings.objCustomers.objSelCustomer = New clsSQLCustomer
            If objSettings.objCustomers.objSelCustomer.strNum <> strCustNum Then
                If Not objSettings.objCustomers.objSelCustomer.LoadCustomer(CInt(strCustNum)) Then Throw New Exception("couldn't load customer")
            End If

            With objSettings.objCustomers.objSelCustomer
                txtCustNo.Text = strCustNum
                lblCustomer.Text = .strCustomer
                lblAddr1.Text = .strAddress
                lblCitySt.Text = .strCity & ", " & .strState
                grpAccounting.Visible = .blnShowARData
                txtARBalance.Text = .sngARBalance.ToString("N2")
                txtLastPayAmt.Text = .sngLastPayAmt.ToString("N2")
                lblLastPayment.Text = "Last Payment " & .strLastPayDate
            End With

            objSettings.objSelOrder.StrCustNum = strCustNum
            If Not objSettings.objSelOrder.SaveOrder() Then Throw New Exception(objSettings.objSelOrder.StrError)
            txtRemoteOrderNo.Text = objSettings.objSelOrder.IntOrderID
            EnableOrder(True)
            If cboCustomer.SelectedItem Is Nothing Then lblCustomer.Text = "Customer is not in File (" & txtCustNo.Text & ")"

            ' The history and voids buttons follow the customer now on the order.
            CheckForCustomerHistory()
            CheckForDeviceHistory()
            CheckForVoidsReport()

            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Function ValidateCustomer() As Boolean
        Dim strCustNum As String = txtCustNo.Text.Trim
        Dim intIndex As Integer

        Try
            ' Val gives 0 for blank, non-numeric or all-zero input, so all three are refused.
            If Val(strCustNum) = 0 Then Throw New Exception("Customer number can't be blank.")
            ' Pads to the six digits of the stored number, e.g. "1234" becomes "001234".
            If Not LoadCustomerDetails(strCustNum.PadLeft(6, "0"c)) Then Throw New Exception(mstrError)

            ' Shows the customer in the list when it is there. The list's own handler then finds
            ' it already loaded.
            intIndex = cboCustomer.FindString(objSettings.objCustomers.objSelCustomer.strCustomer & ":" & objSettings.objCustomers.objSelCustomer.strNum)
            If intIndex >= 0 AndAlso intIndex <> cboCustomer.SelectedIndex Then cboCustomer.SelectedIndex = intIndex
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the order's header fields and sets the lengths of the route, PO number and message to
    ''' those of the host's order record.
    ''' </summary>
    Private Function LoadHeaderTab() As Boolean
        Try
            mstrRouteHeader = "Route"
            mintRouteLength = 6
            mstrPOHeader = "PO Number"
            mintPOLength = 22
            mstrMsgHeader = "Message"
            mintMsgLength = 23
            lblRouteHeader.Text = mstrRouteHeader
            lblPOHeader.Text = mstrPOHeader
            Label5.Text = mstrMsgHeader
            txtRoute.MaxLength = mintRouteLength
            txtPO.MaxLength = mintPOLength
            txtMessage.MaxLength = mintMsgLength

            txtRemoteOrderNo.Text = objSettings.objSelOrder.IntOrderID
            If Not objSettings.LoadOrderTypesCBO(cboOrderType, objSettings.objSelOrder.IntType) Then Throw New Exception("Could not load order types.")
            txtPO.Text = objSettings.objSelOrder.StrPONum
            txtMessage.Text = objSettings.objSelOrder.StrMessage
            txtRoute.Text = objSettings.objSelOrder.StrRoute
            txtPO.Enabled = objSettings.blnAllowPOs
            txtRoute.Enabled = objSettings.blnAllowRoutes

            ' The default reason is for credits and the ship date for type 2, as their handlers
            ' expect.
            lblDefReasonHdr.Visible = (objSettings.objSelOrder.IntType = 1)
            cboDefReason.Visible = (objSettings.objSelOrder.IntType = 1)
            dtpShipDate.Visible = (objSettings.objSelOrder.IntType = 2)

            ' The links tab shows and opens the sites and address kept in the settings.
            strDCSite = objSettings.strDCSite
            strDCUser = objSettings.strDCUser
            strCompanySite = objSettings.strCompanySite
            strCompanyEmail = objSettings.strCompanyEmail
            strInfobateLink = objSettings.strInfobateSite
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Function LoadTotalTab() As Boolean
        Dim intTotalPieces As Integer = 0
        Dim intProblemCnt As Integer = 0

        Try
            strMessage("", 0)
            lblItemCnt.Text = dgLines.RowCount

            ' Every order type has an Extended column, and a line without a price has 0 there.
            For intRowCnt As Integer = 0 To dgLines.RowCount - 1
                If dgLines.Rows(intRowCnt).Cells("Qty").Value IsNot DBNull.Value Then intTotalPieces += dgLines.Rows(intRowCnt).Cells("Qty").Value
                If Val(dgLines.Rows(intRowCnt).Cells("Extended").Value.ToString) = 0 Then intProblemCnt += 1
            Next
            lblPieceCnt.Text = intTotalPieces.ToString
            lblProblemItems.Text = "Lines without pricing: " & intProblemCnt
            lblProblemItems.Visible = (intProblemCnt > 0)

            ' Export is allowed only with at least one line and more than zero pieces.
            chkExportOrder.Checked = (intTotalPieces > 0)
            chkExportOrder.Enabled = (intTotalPieces > 0)

            checkBatteryLife()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Public Sub UpdatePrices()
        Dim decOrdPrice As Single = 0

        Try
            ' A line whose Extended value can't be read adds nothing to the total.
            For intRowCnt As Integer = 0 To dgLines.RowCount - 1
                Try
                    decOrdPrice += Val(dgLines.Rows(intRowCnt).Cells("Extended").Value)
                Catch ex As Exception
                End Try
            Next
            lblOrdTot.Text = decOrdPrice.ToString("N2")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the order's lines in the chosen sort, lays out the grid's columns, clears item entry
    ''' and redoes the totals.
    ''' </summary>
    Public Sub RefreshGridNew()
        Try
            If objSettings.objSelOrder.ObjLines IsNot Nothing Then
                objSettings.objSelOrder.ObjLines.Cleanup()
                objSettings.objSelOrder.ObjLines = New clsSQLOrderLines
            End If

            ' The sort list is filled once, on the first refresh.
            If cboSortLinesBy.Items.Count = 0 Then objSettings.objSelOrder.ObjLines.LoadSortBy(cboSortLinesBy)

            If cboSortLinesBy.Text.Trim.Length = 0 Then
                objSettings.objSelOrder.ObjLines.LoadLines("")
            ElseIf chkSortDesc.Checked Then
                objSettings.objSelOrder.ObjLines.LoadLines(cboSortLinesBy.Text.Trim & " DESC ")
            Else
                objSettings.objSelOrder.ObjLines.LoadLines(cboSortLinesBy.Text.Trim)
            End If

            dgLines.DataSource = objSettings.objSelOrder.ObjLines.dt

            ' Types 2 and 4 have no Override or CR column and type 4 no Price, so columns are
            ' matched by name. Without "All Columns" only item, unit of measure, description,
            ' quantity and extended show.
            For Each col As DataGridViewColumn In dgLines.Columns
                Select Case col.Name
                    Case "OrderID"
                        col.Visible = False
                    Case "Whse"
                        col.Visible = chkShowAllCol.Checked And objSettings.blnMultipleWarehouse
                    Case "LineNum", "Unit", "RtlPak", "Price", "Override", "Retail"
                        col.Visible = chkShowAllCol.Checked
                    Case "CR"
                        col.Visible = objSettings.blnAllowCR And objSettings.objSelOrder.IntType = 1
                End Select
                If col.Name = "Price" Or col.Name = "Override" Or col.Name = "Retail" Or col.Name = "Extended" Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    col.DefaultCellStyle.Format = "c"
                End If
                ' Header clicks sort through cboSortLinesBy and a reload.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            ' For order type 2, Qty and Extended are hidden and Price is shown instead.
            If objSettings.objSelOrder.IntType = 2 AndAlso dgLines.Columns.Contains("Price") Then
                dgLines.Columns("Qty").Visible = False
                dgLines.Columns("Extended").Visible = False
                dgLines.Columns("Price").Visible = True
            End If

            txtItemNo.Text = ""
            txtQty.Text = ""
            lblRtlPakDesc.Text = ""
            LblQty.Text = " "
            txtItemNo.Focus()

            LoadTotalTab()
            If dgLines.Rows.Count > 0 Then
                ' A saved row that is gone after the reload falls back to the first row.
                If mintSelItemRow < 0 Or mintSelItemRow >= dgLines.Rows.Count Then mintSelItemRow = 0
                dgLines.CurrentCell = dgLines.Rows(mintSelItemRow).Cells("Item")
            End If
            ' Once the order has lines, its type is locked.
            cboOrderType.Enabled = (dgLines.Rows.Count = 0)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the item or UPC in txtItemNo and shows its description, stock and sellable units.
    ''' An item already looked up is not looked up again, so leaving the box after Enter does not
    ''' ask twice. On failure the box is cleared and False is returned with mstrError set.
    ''' </summary>
    Public Function ValidateItem2() As Boolean
        Dim strItemNum As String = txtItemNo.Text.Trim

        Try
            If strItemNum.Length = 0 Then Throw New Exception("Enter item number before pressing Enter")
            If mobjItem2 IsNot Nothing AndAlso mobjItem2.strItemNum = strItemNum AndAlso cboItemUnit.Items.Count > 0 Then Return True

            If mobjItem2 IsNot Nothing Then mobjItem2.Cleanup()
            mobjItem2 = New clsSQLItem

            ' Up to 8 characters is tried as an item number first, then as any code the item
            ' search knows.
            If strItemNum.Length > 8 OrElse Not mobjItem2.LoadItem(strItemNum) Then
                mobjItem2.FindViaDACLogic(strItemNum, "None")
                If mobjItem2.strItem.Trim.Length = 0 Then Throw New Exception("Item not found.")
                If mobjItem2.strItem = "Not in File" Then
                    PlaySound("NotFound")
                    If MsgBox("Item not on file, Add anyway?", MsgBoxStyle.YesNo, "CALRODOR Express- Add to Order?") <> MsgBoxResult.Yes Then Throw New Exception("Item not found.")
                End If
                ' "000000" means the search found no item number, so the typed one is kept.
                If mobjItem2.strItemNum = "000000" Then mobjItem2.strItemNum = strItemNum
            End If

            If mobjItem2.strStatus = "D" Or mobjItem2.strStatus = "I" Then
                If Val(mobjItem2.strSubItem.Trim) > 0 Then Throw New Exception("This item is inactive, substitute item: " & mobjItem2.strSubItem & ".")
                Throw New Exception("This item is inactive and cannot added.")
            End If

            txtItemNo.Text = mobjItem2.strItemNum
            lblItemDescription.Text = mobjItem2.strItem.Trim
            lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
            LblQOH.Text = "QOH: " & mobjItem2.strSSUQOH.Trim

            ' "0-SSU" is always first and chosen. Units 1 to 4 follow when their selling flag is "Y"
            ' or "1", except the standard sell unit.
            cboItemUnit.Items.Clear()
            cboItemUnit.Items.Add("0-SSU")
            If (mobjItem2.strU1SS = "Y" Or mobjItem2.strU1SS = "1") And mobjItem2.strStdSell.Trim <> "1" Then cboItemUnit.Items.Add("1-" & mobjItem2.strUM1)
            If (mobjItem2.strU2SS = "Y" Or mobjItem2.strU2SS = "1") And mobjItem2.strStdSell.Trim <> "2" Then cboItemUnit.Items.Add("2-" & mobjItem2.strUM2)
            If (mobjItem2.strU3SS = "Y" Or mobjItem2.strU3SS = "1") And mobjItem2.strStdSell.Trim <> "3" Then cboItemUnit.Items.Add("3-" & mobjItem2.strUM3)
            If (mobjItem2.strU4SS = "Y" Or mobjItem2.strU4SS = "1") And mobjItem2.strStdSell.Trim <> "4" Then cboItemUnit.Items.Add("4-" & mobjItem2.strUM4)
            cboItemUnit.SelectedIndex = 0
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            txtItemNo.Text = ""
            cboItemUnit.Items.Clear()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the quantity in txtQty of the item looked up, in the chosen unit. A line that already
    ''' holds that item and unit is increased instead.
    ''' </summary>
    Public Function ValidateQty() As Boolean
        Dim intQty As Integer = Val(txtQty.Text)

        Try
            If mobjItem2 Is Nothing OrElse txtItemNo.Text.Trim.Length = 0 Then
                PlayBeep()
                Throw New Exception("Enter an item/UPC number before entering a quantity.")
            End If
            If intQty <= 0 Then
                PlayBeep()
                Throw New Exception("Enter a valid quantity.")
            End If

            ' Val reads the leading digit, so "1-CS" gives unit 1 and "0-SSU" unit 0.
            If Not objSettings.objSelOrder.ObjLines.AddItem(mobjItem2, intQty, CStr(Val(cboItemUnit.Text))) Then
                PlayBeep()
                Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
            End If
            PlaySound(Str(objSettings.objSelOrder.ObjLines.intCurrentQty))
            strMessage("Added item " & mobjItem2.strItemNum, 0)

            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

#Region " 10 KEY PAD "
    Private Sub Load10Key(ByVal pstrField As String)
        ' The keypad starts at the given field and hands each entry back through the Update boxes.
        Try
            frm10Key = New frmDEP10keyLg
            frm10Key.frmParent = Me
            frm10Key.strField = pstrField
            frm10Key.ShowDialog()
            frm10Key.Close()
            frm10Key = Nothing
            txtItemNo.Focus()
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    Public Function UpdateCustBox(ByVal pstr As String) As Boolean
        ' Updates the customer number from the 10 Key Pad; the order is enabled only for a valid one.
        Try
            txtCustNo.Text = pstr
            Dim blnOK As Boolean = ValidateCustomer()
            EnableOrder(blnOK)
            Return blnOK
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    Public Function UpdateItemBox(ByVal pstr As String) As Boolean
        ' Updates the item number from the 10 Key Pad and looks it up.
        Try
            txtItemNo.Text = pstr
            Return ValidateItem2()
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    Public Function UpdateQtyBox(ByVal pstr As String) As Boolean
        ' Updates the quantity from the 10 Key Pad and adds the line.
        Try
            txtQty.Text = pstr
            Return ValidateQty()
        Catch ex As Exception
            strMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    Public Function UpdateUnitBox(ByVal pblnSSU As Boolean) As Boolean
        ' Index 0 is the standard sell unit and index 1 the next unit; an item without one fails.
        Try
            If pblnSSU Then
                cboItemUnit.SelectedIndex = 0
            Else
                cboItemUnit.SelectedIndex = 1
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
End Class
