
' Runs the loading and customer-selection side of the order-edit form: status messages, audio
' feedback, the battery indicator, and the two public entry points that prepare the form and then
' show it modally. Dialog_Load treats a blank order number as a new order; both paths run InitLoad
' (which raises mblnLoading and clears the item labels), refresh the lines grid, then run
' FinalLoad (which loads customers and totals, lowers mblnLoading and locks the customer controls
' in mode 1) before ShowDialog. A customer can be chosen from the combo, the search dialog or a
' typed number, and each route ends in LoadCustomerDetails. LoadCustomerDetails selects the
' customer in the shared objSettings, writes it to the selected order, saves the order, enables
' item entry and refreshes the grid and prices. The mblnLoading flag makes the combo handler
' ignore selection changes while the combo is being rebound.
Partial Public Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

#Region " MESSAGE AND DEBUGGING CODE "
    ''' <summary>
    ''' Double-clicking the status label pops up the connection log text held in settings, as a
    ''' debugging aid.
    ''' </summary>
    Private Sub LblMessage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblMessage.DoubleClick
        MsgBox(objSettings.strDBCnnLog)
    End Sub

    ''' <summary>
    ''' Writes to the status label only, adding "Error : " when pintColor is above zero. A blank or
    ''' all-space message leaves the current label text unchanged, so StrMessage("") does not clear
    ''' an earlier message.
    ''' </summary>
    Private Sub StrMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim intColor As Color
        intColor = Color.Black
        If pintColor > 0 Then 'Error Message
            intColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                LblMessage.Text = "Error : " & pstrMessage
            End If
        Else 'Either verification message or no message at all
            If pstrMessage.Trim.Length > 0 Then
                LblMessage.Text = pstrMessage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same label handling as StrMessage, but it also shows a modal box titled with the app name
    ''' plus "- Error" or "- Message". A blank message returns before anything is shown.
    ''' </summary>
    Private Sub StrMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim intColor As Color
        intColor = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub 'nothing to display here
        If pintColor > 0 Then 'Error Message
            intColor = Color.Red
            LblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            LblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub
#End Region

#Region " AUDIO CODE "
    ''' <summary>
    ''' Creates the sound helper only once and reuses it afterwards. On failure the error goes to
    ''' mstrError and is shown in red, and the function returns False.
    ''' </summary>
    Private Function InitSounds() As Boolean
        Try
            If mclsSounds Is Nothing Then mclsSounds = New ClsCDRSounds
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Public Sub PlayBeep()
        Try
            Beep()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Plays an embedded sound only when ChkAudio is checked, in background mode so the form is not
    ''' blocked while it plays. LTrim strips only leading spaces, so " 3" plays Three while "3 "
    ''' falls through to Case Else. Any playback error is ignored.
    ''' </summary>
    Public Sub PlaySound(ByVal pstrSound As String)
        Try
            Dim xAudioPlayMode As AudioPlayMode = AudioPlayMode.Background
            Dim strSound As String = LTrim(pstrSound)
            If xAudioPlayMode < 0 Then xAudioPlayMode = 0

            If ChkAudio.Checked Then
                Select Case strSound
                    Case "QtyUpdated"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, xAudioPlayMode)
                    Case "NotFound"
                        My.Computer.Audio.Play(My.Resources.NotFound, xAudioPlayMode)

                    ' The strings "1" through "10" map to the resources One through Ten; for
                    ' example, PlaySound("7") plays Seven.
                    Case "1"
                        My.Computer.Audio.Play(My.Resources.One, xAudioPlayMode)
                    Case "2"
                        My.Computer.Audio.Play(My.Resources.Two, xAudioPlayMode)
                    Case "3"
                        My.Computer.Audio.Play(My.Resources.Three, xAudioPlayMode)
                    Case "4"
                        My.Computer.Audio.Play(My.Resources.Four, xAudioPlayMode)
                    Case "5"
                        My.Computer.Audio.Play(My.Resources.Five, xAudioPlayMode)
                    Case "6"
                        My.Computer.Audio.Play(My.Resources.Six, xAudioPlayMode)
                    Case "7"
                        My.Computer.Audio.Play(My.Resources.Seven, xAudioPlayMode)
                    Case "8"
                        My.Computer.Audio.Play(My.Resources.Eight, xAudioPlayMode)
                    Case "9"
                        My.Computer.Audio.Play(My.Resources.Nine, xAudioPlayMode)
                    Case "10"
                        My.Computer.Audio.Play(My.Resources.Ten, xAudioPlayMode)

                    Case "Click"
                        My.Computer.Audio.Play(My.Resources.KeyClick, xAudioPlayMode)
                    Case "Enter"
                        My.Computer.Audio.Play(My.Resources.GoodScan, xAudioPlayMode)
                    Case "Break"
                        My.Computer.Audio.Play(My.Resources.Odd, xAudioPlayMode)
                    Case "Deleted"
                        My.Computer.Audio.Play(My.Resources.Even, xAudioPlayMode)
                    ' Any name not listed above, such as "11" or an empty string, plays Beep1.
                    Case Else
                        My.Computer.Audio.Play(My.Resources.Beep1, xAudioPlayMode)

                End Select
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " BATTERY CHECK CODE "
    Private Sub CheckBatteryLife()
        'Used to show / hide the picturebox for saving order data depending on the battery level
        Try
            ' A negative level means no reading: the indicator is hidden. A level of 0–19 shows in
            ' red and 20–99 in green, with the save picture visible. A level of 100 or more hides
            ' both. For example, 19 gives a red "Battery: 19%" and 20 gives a green "Battery:
            ' 20%".
            Dim intBatteryLevel As Integer = CheckBatteryPercent()
            If intBatteryLevel < 0 Then 'value not found
                PicAutoSave.Visible = False
                LblBattery.Visible = False
                LblBattery.ForeColor = Color.Black
                LblBattery.Text = "Battery: None"
            ElseIf intBatteryLevel < 20 Then 'needs charge- less than 20%
                PicAutoSave.Visible = True
                LblBattery.Visible = True
                LblBattery.ForeColor = Color.Red
                LblBattery.Text = "Battery: " & intBatteryLevel & "%"
            ElseIf intBatteryLevel < 100 Then 'has some charge left
                PicAutoSave.Visible = True
                LblBattery.Visible = True
                LblBattery.ForeColor = Color.Green
                LblBattery.Text = "Battery: " & intBatteryLevel & "%"
            Else 'not charging, at 100%
                PicAutoSave.Visible = False
                LblBattery.Visible = False
                LblBattery.ForeColor = Color.Black
                LblBattery.Text = "Battery: 100%"
            End If
        Catch ex As Exception
            StrMessage(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored battery message when the save picture is double-clicked; any error is
    ''' swallowed.
    ''' </summary>
    Private Sub PicAutoSave_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicAutoSave.DoubleClick
        Try
            MsgBox(strBatteryMessage)
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The order of steps matters: InitLoad raises mblnLoading before the grid refresh, and
    ''' FinalLoad lowers it once customers and totals are bound. ShowDialog blocks until the form
    ''' closes. An exception before ShowDialog is shown in an error box and the form is not
    ''' displayed.
    ''' </summary>
    Public Sub Dialog_Load_New()
        Try
            InitLoad()
            Text = "DAC Express - New Order"
            ' When log writing is on, each load stage is announced in a modal box through the
            ' error-style path, so the user must dismiss it before loading continues.
            If objSettings.blnWriteToLog Then StrMessageBox("Loading- new order", 1)
            RefreshGridNew()
            FinalLoad()
            WindowState = FormWindowState.Maximized
            Me.ShowDialog()
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    Public Sub Dialog_Load(ByVal pstrOrdNum As String)
        Try
            'Setups the default form with all variables

            mstrOrdNum = pstrOrdNum
            ' An empty or all-space order number sends the call to the new-order path. Any other
            ' value keeps mstrOrdNum and loads the existing order.
            If mstrOrdNum.Trim.Length <= 0 Then
                Dialog_Load_New()   'new order mode
            Else 'Previous order mode
                InitLoad()
                Text = "DAC Express - Order Edit"
                If objSettings.blnWriteToLog Then StrMessageBox("Loading- previous order", 1)
                ' If the previous order fails to load, its mstrError is rethrown, so the outer
                ' catch reports it and the form is never shown.
                If Not LoadPreviousOrder() Then
                    If objSettings.blnWriteToLog Then StrMessageBox("*** Error Loading- previous order", 1)
                    Throw New Exception(mstrError)
                End If
                FinalLoad()
                Me.ShowDialog()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs first on every load. Setting mblnLoading makes CboCustomer_SelectedIndexChanged exit
    ''' early until FinalLoad clears the flag. The retail-pack label gets a single space rather than
    ''' an empty string. Exceptions here are ignored.
    ''' </summary>
    Private Sub InitLoad()
        Try
            mblnLoading = True
            StrMessage("")
            LblItemDescription.Text = ""
            LblRtlPakDesc.Text = " "
            LblQOH.Text = ""
            LblQty.Text = ""
            LblLastOrdered.Text = ""
            CheckBatteryLife()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Customers load first and totals second. A failure in either is thrown with its mstrError,
    ''' caught here and shown in a message box without being rethrown, so the caller still goes on
    ''' to ShowDialog.
    ''' </summary>
    Private Sub FinalLoad()
        Try
            'load customer combo
            If Not LoadCustomers() Then
                If objSettings.blnWriteToLog Then StrMessageBox("*** Error Loading- customer tab", 1)
                Throw New Exception(mstrError)
            End If
            'Load Totals 
            If Not LoadTotalTab() Then
                If objSettings.blnWriteToLog Then StrMessageBox("*** Error Loading- total tab", 1)
                Throw New Exception(mstrError)
            End If
            ' Cleared only after both loads have finished, so binding the combo during
            ' LoadCustomers does not trigger a customer load through the selection handler.
            mblnLoading = False
            'disable forms- like despite there being a login and it having a defined customer, if we select new order from the dialog, we don't want the user to change who that order goes to
            If objSettings.intModeIndex = 1 Then
                ' In mode index 1 the first combo row is forced and every customer-changing
                ' control is locked. Because mblnLoading is already false, changing SelectedIndex
                ' here fires the combo handler, which loads that customer's details.
                CboCustomer.SelectedIndex = 0
                ChkShowAll.Visible = False
                BtnCustSearch.Visible = False
                TxtCustNo.Enabled = False
                CboCustomer.Enabled = False
            Else
                ChkShowAll.Visible = True
                BtnCustSearch.Visible = True
                TxtCustNo.Enabled = True
                CboCustomer.Enabled = True
            End If

            If objSettings.blnWriteToLog Then StrMessageBox("Show Dialog", 1)
            ChkAudio.Checked = objSettings.blnAudioFeedback
            ' Focus moves to item entry only when a customer number is already filled in.
            If Len(TxtCustNo.Text) > 0 Then
                TxtEnteredData.Select()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads an existing order by refreshing the grid, repricing the lines and enabling item entry.
    ''' Any failure is shown in red and returns False so Dialog_Load can abort.
    ''' </summary>
    Private Function LoadPreviousOrder() As Boolean
        Try
            RefreshGridNew()
            Call UpdatePrices()
            Call EnableOrder(True)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebinds the customer list with or without all customers. When the combo is blank, the
    ''' loading flag stops the rebinding from firing a customer load. Otherwise the selection
    ''' handler runs as usual. The flag is always cleared afterwards.
    ''' </summary>
    Private Sub ChkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkShowAll.CheckedChanged
        If CboCustomer.Text.Trim = "" Then
            mblnLoading = True
        End If
        LoadCustomers()
        mblnLoading = False
    End Sub
    Private Sub CboCustomer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCustomer.SelectedIndexChanged
        'Gets the selected item in the combo, then loads that customer if needed
        Dim strCustNum As String
        Dim strData As String()

        Try
            StrMessage("")
            If mblnLoading Then
                Exit Sub
            End If

            ' The combo text is expected as "name:number". Text without a colon makes the index
            ' into the split throw, and the catch shows that error in red.
            strData = CboCustomer.Text.Split(":"c)
            strCustNum = Val(strData(1))
            ' The full combo text is passed on, because LoadCustomerDetails does its own parsing
            ' of the number.
            If Not LoadCustomerDetails(CboCustomer.Text) Then Throw New Exception(mstrError)

            If Len(TxtCustNo.Text) > 0 Then
                TxtEnteredData.Select()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub
    Private Function LoadCustomers() As Boolean
        'After the load event but before we show the form
        'loads the customer listing with the most current preferences
        'if we have a customer selected, we are in new order mode, will load all customers so user can change
        Try
            StrMessage("")
            ' The order's customer number is passed to the pricing load, and it is then used to
            ' restore the selection after rebinding.
            mstrPrevCustNum = objSettings.objSelOrder.StrCustNum
            If Not objSettings.objCustomers.LoadCustomersWithPricing(ChkShowAll.Checked, mstrPrevCustNum) Then
                Throw New Exception("Failed to load customers, download files again if problem persists.")
            End If
            CboCustomer.DataSource = objSettings.objCustomers.dt
            CboCustomer.DisplayMember = "NameNum"
            ' When the order names a customer other than the one currently selected, that customer
            ' is selected and written back to the order, keeping the two in step.
            If mstrPrevCustNum.Trim.Length > 0 Then
                If objSettings.objCustomers.objSelCustomer.strNum <> mstrPrevCustNum Then
                    objSettings.objCustomers.SelectCustomer(mstrPrevCustNum)
                    objSettings.objSelOrder.StrCustNum = mstrPrevCustNum
                End If
            End If

            If objSettings.objSelOrder.StrCustNum.Trim.Length > 0 Then
                ' FindString returns the first item whose display text starts with this
                ' "name:number" key, case-insensitively, so the key must match the start of the
                ' NameNum text.
                Dim strSearch As String = objSettings.objCustomers.objSelCustomer.strCustomer & ":" & objSettings.objCustomers.objSelCustomer.strNum
                TxtCustNo.Text = objSettings.objCustomers.objSelCustomer.strNum
                If strSearch.Trim.Length > 0 Then
                    Try
                        CboCustomer.SelectedIndex = CboCustomer.FindString(strSearch)
                    Catch ex As Exception 'for some reason an existing customer order is not in the combo
                        CboCustomer.SelectedIndex = 0
                    End Try
                End If
            Else
                ' With no customer on the order, the combo is left with nothing selected.
                CboCustomer.SelectedIndex = -1
            End If

            CboCustomer.Select()
            ' Details are loaded for whichever customer is now selected. Any exception is ignored,
            ' so the list load still returns True.
            Try
                LoadCustomerDetails(objSettings.objCustomers.objSelCustomer.strNum)
            Catch ex As Exception

            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the customer number from the text after the first colon, or the whole text when there
    ''' is no colon. It cuts off "($)" and anything after it, then trims. For example, "SMITH:001234
    ''' ($)" gives "001234 ($)", then "001234 ", then "001234". The customer is reloaded only when
    ''' that number differs from the selected one. The order's customer is then set before the order
    ''' is saved, and the grid and prices are refreshed for the new customer.
    ''' </summary>
    Public Function LoadCustomerDetails(ByVal pstrNameNum As String) As Boolean
        'this does not affect the load but an event after the form is loaded and controls enabled
        'loads the selected customer from the file

        Dim strCustNum As String = ""
        Dim intColon As Integer

        Try
            intColon = pstrNameNum.IndexOf(":")
            Try
                ' A colon at position 0 is treated as no colon, so the whole string is used.
                If intColon > 0 Then
                    strCustNum = pstrNameNum.Split(":")(1)
                Else
                    strCustNum = pstrNameNum
                End If
            Catch ex As Exception 'floating string-hold everything
                strCustNum = mstrPrevCustNum
            End Try
            'get rid of dollar symbols
            Dim intDollarSign As Integer
            intDollarSign = strCustNum.IndexOf("($)")
            If intDollarSign > 0 Then strCustNum = strCustNum.Substring(0, intDollarSign)
            strCustNum = strCustNum.Trim

            ' Creates an empty customer object when none exists, so the number comparison below
            ' has an object to read.
            If objSettings.objCustomers.objSelCustomer Is Nothing Then objSettings.objCustomers.objSelCustomer = New clsSQLCustomer

            If objSettings.objCustomers.objSelCustomer.strNum <> strCustNum Then
                ' CInt turns "001234" into 1234. A non-numeric number throws, and a False result
                ' from LoadCustomer raises "couldn't load customer".
                If Not objSettings.objCustomers.objSelCustomer.LoadCustomer(CInt(strCustNum)) Then Throw New Exception("couldn't load customer")
            End If
            TxtCustNo.Text = strCustNum
            lblCustomer.Text = objSettings.objCustomers.objSelCustomer.strCustomer
            objSettings.objSelOrder.StrCustNum = strCustNum
            ' The order is saved as soon as the customer changes. A failed save is reported with
            ' the order's own error text, and item entry is not enabled.
            If Not objSettings.objSelOrder.SaveOrder() Then
                Throw New Exception(objSettings.objSelOrder.StrError)
            End If
            EnableOrder(True)
            ' The customer loaded, but the combo has no matching selection, so the label shows the
            ' typed number as not in file.
            If CboCustomer.SelectedItem Is Nothing Then
                lblCustomer.Text = "Customer is not in File (" & TxtCustNo.Text & ")"
            End If
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function


#Region " cust search button "
    Private Sub BtnCustSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCustSearch.Click
        'don't adjust this code without adjusting the area handled by leaving the textbox
        Try
            StrMessage("")
            ' The search form is created fresh when needed and given this form as its parent. Its
            ' Dialog_Load call uses the show-all setting, and the form is closed and dropped
            ' afterwards so the next click builds a new one.
            BtnCustSearch.Cursor = Cursors.WaitCursor
            If FrmCustSearch Is Nothing Then
                FrmCustSearch = New frmDEPCustSearch
            End If
            If FrmCustSearch.frmParent2 Is Nothing Then FrmCustSearch.frmParent2 = Me
            FrmCustSearch.Dialog_Load(ChkShowAll.Checked)
            FrmCustSearch.Close()
            FrmCustSearch = Nothing
            ' If the search left a named customer selected, that customer goes onto the order and
            ' LoadCustomers rebuilds the combo and loads its details.
            If objSettings.objCustomers.objSelCustomer.strCustomer <> strNull Then 'now load pricing and redo screen
                StrMessage("Customer selected " & objSettings.objCustomers.objSelCustomer.strCustomer)
                objSettings.objSelOrder.StrCustNum = objSettings.objCustomers.objSelCustomer.strNum
                LoadCustomers()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
        BtnCustSearch.Cursor = Cursors.Arrow
    End Sub

    Private Sub TxtCustNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCustNo.GotFocus
        'Select the whole field
        TxtCustNo.SelectAll()
    End Sub

    Private Sub TxtCustNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCustNo.DoubleClick
        'Show the 10 key pad
        Load10Key("Cust")
    End Sub
    ''' <summary>
    ''' Enter with an empty box beeps and prompts for a customer. A non-empty number is processed
    ''' later, when the box is validated on losing focus. Other keys store their key code in
    ''' mstrError as text.
    ''' </summary>
    Private Sub TxtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCustNo.KeyDown
        'Handles the enter key
        Dim strData As String
        Dim intKeyCode As Keys

        Try
            strData = TxtCustNo.Text
            strData = strData.Trim
            intKeyCode = e.KeyCode
            Select Case intKeyCode
                Case Keys.Enter
                    If strData.Length = 0 Then
                        Me.PlayBeep()
                        StrMessage("Enter a customer to initiate the order.")
                    End If
                Case Else
                    mstrError = e.KeyCode
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Digits are accepted until the trimmed text holds 6 characters. For example, typing "6" after
    ''' "12345" is accepted, but typing "7" after "123456" beeps and is rejected. Backspace passes
    ''' through, Enter is swallowed, and every other character beeps and is refused.
    ''' </summary>
    Private Sub TxtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCustNo.KeyPress
        'Allow only numbers to be entered from the keyboard
        Dim strData As String
        Dim strMaxChars As String
        Dim intMaxChars As Integer

        Try
            strData = TxtCustNo.Text
            strData = strData.Trim
            strMaxChars = "Customer Number"
            intMaxChars = 6
            Select Case e.KeyChar
                Case Chr(13)
                    e.Handled = True
                Case "0"c To "9"c
                    If strData.Length >= intMaxChars Then
                        Me.PlayBeep()
                        e.Handled = True
                        StrMessage(strMaxChars & " cannot be greater than " & intMaxChars.ToString & " numbers.")
                    End If
                Case Chr(8)
                Case Else
                    Me.PlayBeep()
                    e.Handled = True
                    StrMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after focus leaves the box and enables or disables item entry according to whether the
    ''' customer validates. Validation errors are kept in mstrError and are not shown here.
    ''' </summary>
    Private Sub TxtCustNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCustNo.Validated
        'When the field loses focus, will re-enable controls when validated
        Try
            If Not ValidateCustomer() Then
                EnableOrder(False)
            Else
                EnableOrder(True)
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Function ValidateCustomer() As Boolean
        'validates the customer number
        Dim strCustNum As String
        Dim intIndex As Integer = -1

        Try
            strCustNum = TxtCustNo.Text
            ' Val gives 0 for blank, "0" or non-numeric text such as "abc", so all of these are
            ' rejected as blank.
            If Val(strCustNum) = 0 Then
                Throw New Exception("Customer number can't be blank.")
            End If
            ' Short numbers are zero-padded to 6 digits; for example, "1234" becomes "001234".
            If strCustNum.Trim.Length < 6 Then strCustNum = strCustNum.PadLeft(6, "0"c)
            If Not LoadCustomerDetails(strCustNum) Then
                Throw New Exception(mstrError)
            Else 'successfully loads the customer
                'make sure customer is in the combo otherwise status won't work, needs a customer instance and pricing variable
                If objSettings.objCustomers.objSelCustomer.strNum <> strNull Then
                    ' The customer must be present in the combo for status and pricing to work, so
                    ' the combo is searched for its "name:number" text.
                    intIndex = CboCustomer.FindString(objSettings.objCustomers.objSelCustomer.strCustomer & ":" & objSettings.objCustomers.objSelCustomer.strNum)
                    If intIndex >= 0 Then 'found customer
                        CboCustomer.SelectedIndex = intIndex
                    Else 'did not find customer
                        ' When the customer is missing from the list, the combo is unbound and
                        ' replaced with a single entry: the name padded to 35 characters, a colon,
                        ' then the number. Selecting it fires the combo handler, which runs
                        ' LoadCustomerDetails again on that text.
                        CboCustomer.DataSource = Nothing
                        CboCustomer.Items.Clear()
                        Dim strCust As String = ""
                        strCust = objSettings.objCustomers.objSelCustomer.strCustomer
                        If strCust <> strNull Then CboCustomer.Items.Add(strCust.PadRight(35, " "c) & ":" & strCustNum)
                        CboCustomer.SelectedIndex = 0                        'add single selected item
                    End If
                Else 'add a default
                    ' When the selected customer has no number, a placeholder "Not In File" entry
                    ' is built in the same padded format.
                    CboCustomer.DataSource = Nothing
                    CboCustomer.Items.Clear()
                    Dim strCust As String = "Not In File"
                    CboCustomer.Items.Add(strCust.PadRight(35, " "c) & ":" & strCustNum)
                    CboCustomer.SelectedIndex = 0
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Item entry always follows pbln. The scanner buttons are shown, with their enabled state
    ''' following pbln, only when ValidScannerForLoad is true; otherwise they are hidden.
    ''' </summary>
    Private Sub EnableOrder(ByVal pbln As Boolean)
        'enables the item entry and the scanner buttons
        Try
            grpItemEntry.Enabled = pbln
            If ValidScannerForLoad() Then
                BtnScannerDump.Enabled = pbln
                BtnScannerClear.Enabled = pbln
                BtnScannerDump.Visible = True
                BtnScannerClear.Visible = True
            Else
                BtnScannerDump.Visible = False
                BtnScannerClear.Visible = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    '-- cust search code
#End Region
#Region " DEE button "

    Private Sub BtnHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHeader.Click
        Try
            ' The header dialog is given the audio setting and a reference to this form's lines
            ' grid. Using disposes the dialog once ShowDialog returns.
            Using DiaNew As New DiaZALVERIAOrderHeader
            DiaNew.BlnPlayAudio = ChkAudio.Checked
            DiaNew.DgLines = DgLines ' only set it once
            DiaNew.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry that reloads the totals tab; LoadTotalTab's success result is discarded.
    ''' </summary>
    Public Sub RefreshTotals()
        LoadTotalTab()
    End Sub
#End Region
End Class
