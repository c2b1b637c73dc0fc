Imports ZALVERIA.modApplication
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
            ' overwrites the earlier message, and the outer catch swallows anything thrown.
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

End Class
