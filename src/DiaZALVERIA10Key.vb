' On-screen numeric keypad that collects a customer number, an item (UPC) number or a quantity one
' digit at a time and passes each finished entry to the parent order-edit form. strField picks the
' active field, strData holds the digits typed so far, and LoadUI sets the flags and box colours
' to match strField. Digits typed on the keyboard and digits clicked on the buttons both append to
' strData, and then ProcessKeyPress caps its length and copies it into the matching text box.
' ProcessEnter calls the parent's Update*Box methods and moves the field forward or keeps it where
' it is. frmParent must be assigned before the form loads, because Load and nearly every handler
' read it.
Option Explicit On

Public Class DiaZALVERIA10Key
  ''' <summary>
  ''' Holds the message of the most recent caught exception; it is only written, never cleared.
  ''' </summary>
  Public mstrError As String = ""
  ''' <summary>
  ''' Must be set before Load runs, since the form positions itself from the parent's size and every
  ''' entry is pushed into the parent's controls.
  ''' </summary>
  Public frmParent As frmDEPOrderEdit
  ''' <summary>
  ''' Expected to be "Cust", "Item" or "Qty". Any other value makes LoadUI clear all three entry
  ''' flags and highlight no box.
  ''' </summary>
  Public strField As String = "Item"
  ''' <summary>
  ''' LoadUI resets this flag and the next two to False and then sets only the one matching
  ''' strField, so these initial True values do not survive Load.
  ''' </summary>
  Public blnEnterCust As Boolean = True
  Public blnEnterItem As Boolean = True
  Public blnEnterQty As Boolean = True
  ''' <summary>
  ''' Unit toggle state, shown in chkUnit. ProcessEach flips it, and ProcessEnter sets it back to
  ''' True after every Enter.
  ''' </summary>
  Public blnSSU As Boolean = True
  ''' <summary>
  ''' Digit buffer for the current field. It is cleared on Load, after each Enter, and when focus
  ''' moves to the customer box from another field.
  ''' </summary>
  Public strData As String = ""
  Public blnTopLeft As Boolean = False

  ''' <summary>
  ''' Increments a counter on the shared settings object each time the form is constructed; this
  ''' class never decrements it.
  ''' </summary>
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    objSettings.intFrm10KeyInstance += 1
  End Sub

  ''' <summary>
  ''' Clears any leftover buffer, applies the field layout, and gives focus to btnEnter so that
  ''' hardware keystrokes reach the button KeyDown/KeyPress handlers.
  ''' </summary>
  Private Sub frmDEP10keyLg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      strData = ""
      LoadUI()
      btnEnter.Select()
      If blnTopLeft Then
        Me.Location = New Point(10, 10)
      Else
        ' Offsets the keypad from the parent's size; for example, a 1024x768 parent puts it at
        ' (374, 148).
        Me.Location = New Point(frmParent.Width - 650, frmParent.Height - 620)
      End If
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  ''' <summary>
  ''' Puts the UI in the state for strField: exactly one entry flag is set and its box is painted
  ''' LightGreen, the others Gainsboro. Returns False and fills mstrError if an exception occurs.
  ''' </summary>
  Public Function LoadUI() As Boolean
    Try
      blnEnterCust = False
      blnEnterItem = False
      blnEnterQty = False
      ' Hidden by default so that the Each button appears only in quantity mode and only when the
      ' check below passes.
      btnEach.Visible = False
      Select Case strField
        Case "Cust"
          blnEnterCust = True
          chkUnit.Visible = False
          txtCust.BackColor = System.Drawing.Color.LightGreen
          txtItem.BackColor = System.Drawing.Color.Gainsboro
          txtQty.BackColor = System.Drawing.Color.Gainsboro
        Case "Item"
          blnEnterItem = True
          chkUnit.Visible = True
          txtCust.BackColor = System.Drawing.Color.Gainsboro
          txtItem.BackColor = System.Drawing.Color.LightGreen
          txtQty.BackColor = System.Drawing.Color.Gainsboro
        Case "Qty"
          blnEnterQty = True
          chkUnit.Visible = True
          ' Shows Each only when the parent's unit list has a second entry whose numeric value is
          ' 1; for example, "1" shows it and "12" does not.
          If frmParent.cboItemUnit.Items.Count > 1 Then
            If Val(frmParent.cboItemUnit.Items(1).ToString) = 1 Then
              btnEach.Visible = True
            End If
          End If
          txtCust.BackColor = System.Drawing.Color.Gainsboro
          txtItem.BackColor = System.Drawing.Color.Gainsboro
          txtQty.BackColor = System.Drawing.Color.LightGreen
      End Select
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      Return False
    End Try
  End Function

  Private Sub frmDEP10key_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ProcessKeyDown(e.KeyCode)
  End Sub
  ''' <summary>
  ''' Every digit, Enter and Back button forwards its KeyDown key code, so non-character keys work
  ''' whichever button has focus.
  ''' </summary>
  Private Sub btn1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn1.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn2.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn3.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn4.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn5.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn6.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn7.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn8.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn9.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btn0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btn0.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btnEnter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnEnter.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub
  Private Sub btnBack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnBack.KeyDown
    ProcessKeyDown(e.KeyCode)
  End Sub

  ''' <summary>
  ''' Handles keys that produce no digit character: Enter, Backspace and the keypad decimal key.
  ''' </summary>
  Private Sub ProcessKeyDown(ByVal pKey As Keys)
    Try
      Dim strQTYText As String = ""
      Dim blnQtyEnabled As Boolean = False
      ' Is read but not used by any branch below.
      Dim strItemText As String = frmParent.txtItemNo.Text.Trim
      strQTYText = frmParent.txtQty.Text
      blnQtyEnabled = frmParent.txtQty.Enabled

      Select Case pKey
        Case Keys.Enter
          ' Enter does not run ProcessEnter here. If the parent's quantity box is enabled, focus
          ' moves there with its text selected for overwriting; otherwise the quantity is forced
          ' to 1 and the parent validates the item and then the quantity.
          If blnQtyEnabled Then
            frmParent.txtQty.Focus()
            frmParent.txtQty.Select(0, strQTYText.Length)
          Else
            frmParent.txtQty.Text = "1"
            frmParent.ValidateItem2()
            frmParent.ValidateQty()
          End If
        Case Keys.Back
          ProcessBack()
        Case Keys.Decimal
          ' The keypad decimal key toggles the unit the same way as the Each button.
          ProcessEach()
      End Select
    Catch ex As Exception
      mstrError = ex.Message
      ' Colour code 1 makes strMessage prefix the text with "Error : ".
      strMessage(mstrError, 1)
    End Try
  End Sub
  ''' <summary>
  ''' Val returns more than 0 only for '1' through '9', so together with the explicit '0' check only
  ''' digits get through. The digit is appended before ProcessKeyPress runs, so that method sees the
  ''' new length and trims any overflow.
  ''' </summary>
  Private Sub frmDEP10key_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn1.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn2.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn3.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn4.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn5_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn5.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn6_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn6.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn7_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn7.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn8_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn8.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn9_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn9.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btn0_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btn0.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btnEnter_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btnEnter.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub btnBack_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles btnBack.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub

  ''' <summary>
  ''' Text box keystrokes go through the same buffer. Setting Handled to True stops the box
  ''' inserting the character itself, because ProcessKeyPress sets the box text from strData.
  ''' </summary>
  Private Sub txtCust_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtCust.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub txtItem_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtItem.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub
  Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtQty.KeyPress
    If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
      strData &= e.KeyChar
      e.Handled = ProcessKeyPress(e.KeyChar)
    End If
  End Sub

  ''' <summary>
  ''' Turns the current strData into display text and enforces per-field length caps: Cust 6, Item
  ''' 15, Qty 5. It returns True in every non-exception path, so callers always mark the key
  ''' handled; it returns False only when an exception is caught.
  ''' </summary>
  Private Function ProcessKeyPress(ByVal pChar As Char) As Boolean
    Try
      Select Case pChar
        Case Chr(13)
          Return True
        Case Chr(8)
          pChar = vbNullChar
        Case Chr(48) To Chr(57)
          Select Case strField
            Case "Cust"
              ' The length check comes after the append. For example, "123456" plus "7" becomes 7
              ' characters, is cut back to "123456", beeps and shows a message, and txtCust keeps
              ' its previous text.
              If strData.Length > 6 Then
                strData = strData.Substring(0, 6)
                PlayBeep()
                strMessage("Customer number cannot be greater than 6 digits.")
                Return True
              Else
                txtCust.Text = strData
              End If
            Case "Item"
              If strData.Length > 15 Then
                strData = strData.Substring(0, 15)
                PlayBeep()
                strMessage("UPC number cannot be greater than 15 digits.")
                Return True
              Else
                txtItem.Text = strData
              End If
            Case "Qty"
              If strData.Length > 5 Then
                strData = strData.Substring(0, 5)
                PlayBeep()
                strMessage("Quantity cannot be greater than 5 digits.")
                Return True
              Else
                txtQty.Text = strData
              End If
          End Select
        ' Any character outside '0'-'9' beeps and is echoed in the message, and strData is left
        ' unchanged.
        Case Else
          PlayBeep()
          strMessage("Not a valid number (" & pChar & ")")
          Return True
      End Select
      Return True
    Catch ex As Exception
      mstrError = ex.Message
      PlayBeep()
      strMessage(mstrError)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' A click follows the same path as a typed digit: append, click sound, then length check and
  ''' display. The return value is ignored.
  ''' </summary>
  Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
    Try
      strData &= "1"
      PlaySound("Click")
      ProcessKeyPress("1")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
    Try
      strData &= "2"
      PlaySound("Click")
      ProcessKeyPress("2")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
    Try
      strData &= "3"
      PlaySound("Click")
      ProcessKeyPress("3")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
    Try
      strData &= "4"
      PlaySound("Click")
      ProcessKeyPress("4")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
    Try
      strData &= "5"
      PlaySound("Click")
      ProcessKeyPress("5")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
    Try
      strData &= "6"
      PlaySound("Click")
      ProcessKeyPress("6")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
    Try
      strData &= "7"
      PlaySound("Click")
      ProcessKeyPress("7")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
    Try
      strData &= "8"
      PlaySound("Click")
      ProcessKeyPress("8")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
    Try
      strData &= "9"
      PlaySound("Click")
      ProcessKeyPress("9")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
    Try
      strData &= "0"
      PlaySound("Click")
      ProcessKeyPress("0")
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btnEach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEach.Click
    Try
      ProcessEach()
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  ''' <summary>
  ''' Toggles between the two selling units, but only after an item has been accepted; while the
  ''' item field is active it refuses with a beep.
  ''' </summary>
  Private Function ProcessEach() As Boolean
    Try
      If blnEnterItem Then
        PlayBeep()
        lblMessage.Text = "Enter a valid item number before selecting each."
      Else
        blnSSU = Not blnSSU
        ' If the parent rejects the unit, the state falls back to True whatever it was before the
        ' toggle.
        If Not frmParent.UpdateUnitBox(blnSSU) Then
          PlayBeep()
          lblMessage.Text = "Item is not sellable at that unit."
          blnSSU = True
        End If
      End If
      ' Runs on every non-exception path, so the checkbox always reflects blnSSU, including after
      ' a refusal or a revert.
      chkUnit.Checked = blnSSU
      PlaySound("Break")
      Return True
    Catch ex As Exception
      lblMessage.Text = ex.Message
      Return False
    End Try
  End Function
  Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
    Try
      ProcessBack()
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
    Try
      ProcessEnter()
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  ''' <summary>
  ''' Commits strData for the current field and picks the next field. Customer success moves to
  ''' Item, item success moves to Qty, and quantity success returns to Item for the next line. Any
  ''' failure beeps, clears that field's box and keeps the same field.
  ''' </summary>
  Private Sub ProcessEnter()
    Try
      lblMessage.Text = ""
      Dim strX As String = ""
      ' Writes the field and buffer into the rtbTest panel, which a double-click on txtQty shows
      ' or hides.
      strX = "Field: " & Me.strField & Chr(13) & Chr(10)
      strX = strX & "Data:" & Me.strData & Chr(13) & Chr(10)
      rtbTest.Text = strX

      Select Case strField
        Case "Cust"
          If frmParent.UpdateCustBox(strData) Then
            PlaySound("Enter")
            lblItem.Text = frmParent.lblCustomer.Text
            strField = "Item"
            txtItem.Text = ""
          Else
            PlayBeep()
            lblItem.Text = "Customer number not on file."
            strField = "Cust"
            txtCust.Text = ""
          End If
        Case "Item"
          If frmParent.UpdateItemBox(Me.strData) Then
            ' A True from UpdateItemBox alone is not enough: an empty item number on the parent
            ' afterwards is also treated as not on file.
            If frmParent.txtItemNo.Text = "" Then
              PlayBeep()
              lblItem.Text = "Item not on file."
              strField = "Item"
              txtItem.Text = ""
            Else
              PlaySound("Enter")
              lblItem.Text = frmParent.lblItemDescription.Text
              strField = "Qty"
            End If
          Else
            PlayBeep()
            lblItem.Text = "Item not on file."
            strField = "Item"
            txtItem.Text = ""
          End If
        Case "Qty"
          ' An empty quantity is taken as 1; for example, pressing Enter straight after an item
          ' orders a single unit.
          If strData = "" Then
            strData = "1"
          End If
          If frmParent.UpdateQtyBox(strData) Then
            strField = "Item"
            txtItem.Text = ""
            txtQty.Text = ""
          Else
            PlayBeep()
            lblItem.Text = "Invalid quantity."
            strField = "Qty"
            txtQty.Text = ""
          End If
      End Select
      ' Shared tail that runs whether the entry succeeded or not: clear the buffer, redraw for the
      ' new strField, and reset the unit to True so the next entry starts from the default unit.
      strData = ""
      LoadUI()
      blnSSU = True
      chkUnit.Checked = blnSSU
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub
  ''' <summary>
  ''' Removes the last buffered digit and refreshes the active box; for example, "1234" becomes
  ''' "123". An empty buffer does nothing and plays no sound.
  ''' </summary>
  Private Sub ProcessBack()
    Try
      Dim strX As String = ""
      strX = "Field: " & Me.strField & Chr(13) & Chr(10)
      strX = strX & "Data:" & Me.strData & Chr(13) & Chr(10)
      rtbTest.Text = strX

      lblMessage.Text = ""
      If strData.Trim.Length > 0 Then
        strData = strData.Substring(0, strData.Length - 1)
        PlaySound("Click")
        Select Case strField
          Case "Cust"
            txtCust.Text = strData
          Case "Item"
            txtItem.Text = strData
          Case "Qty"
            txtQty.Text = strData
        End Select
      End If
    Catch ex As Exception
      lblMessage.Text = ex.Message
    End Try
  End Sub

  ''' <summary>
  ''' Shows a message in lblMessage, adding the "Error : " prefix when pintColor is above 0. Blank
  ''' or whitespace-only text is ignored, so the previous message stays on screen.
  ''' </summary>
  Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
    Dim RegularColor As Color = Color.Black
    If pintColor > 0 Then
      Dim ErrorColor As Color = Color.Red
      If pstrMessage.Trim.Length > 0 Then
        lblMessage.Text = "Error : " & pstrMessage
      End If
    ElseIf pstrMessage.Trim.Length > 0 Then
      lblMessage.Text = pstrMessage
    End If
  End Sub

  ''' <summary>
  ''' Does the same as strMessage but also opens a modal box titled with the application name. Blank
  ''' text does nothing at all.
  ''' </summary>
  Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
    Dim RegularColor As Color = Color.Black
    If pstrMessage.Trim.Length = 0 Then
    ElseIf pintColor > 0 Then
      lblMessage.Text = "Error : " & pstrMessage
      MsgBox(pstrMessage, vbInformation, gstrAppName & " - Error")
    Else
      lblMessage.Text = pstrMessage
      MsgBox(pstrMessage, vbInformation, gstrAppName & " - Message")
    End If
  End Sub

  ''' <summary>
  ''' Double-clicking the quantity box shows or hides the rtbTest field/buffer trace.
  ''' </summary>
  Private Sub txtQty_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.DoubleClick
    rtbTest.Visible = Not rtbTest.Visible
  End Sub

  ''' <summary>
  ''' Focusing the customer box switches to customer entry. The buffer is cleared only when coming
  ''' from another field, so a partly typed customer number is kept when the box is refocused.
  ''' </summary>
  Private Sub txtCust_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust.GotFocus
    If strField <> "Cust" Then
      strData = ""
    End If
    strField = "Cust"
    LoadUI()
  End Sub

  ''' <summary>
  ''' Delegates to the parent and swallows any exception, so a sound failure never interrupts data
  ''' entry.
  ''' </summary>
  Private Sub PlayBeep()
    Try
      frmParent.PlayBeep()
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' Passes the sound name ("Click", "Enter", "Break") to the parent, ignoring any exception in the
  ''' same way as PlayBeep.
  ''' </summary>
  Private Sub PlaySound(ByVal pstr As String)
    Try
      frmParent.PlaySound(pstr)
    Catch ex As Exception
    End Try
  End Sub
End Class
