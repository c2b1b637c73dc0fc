''' <summary>
''' Drives an on-screen ten-key pad that steps a user through entering a customer number, an item
''' number and a quantity, and passes each finished value to the order-edit form held in frmParent.
''' Digits from button clicks or key presses build up in strData. ProcessKeyPress caps their length
''' for the current step and mirrors them into the active text box, and ProcessBack removes the last
''' one. ProcessEnter submits strData through the parent's UpdateCustBox, UpdateItemBox or
''' UpdateQtyBox and advances strField on success: Cust goes to Item, Item to Qty, then Qty back to
''' Item. It then clears strData and calls LoadUI, which rebuilds the blnEnter flags and highlight
''' colours from strField. frmParent must be assigned before the form loads, because the load
''' position and nearly every step call into it.
''' </summary>
Public Class frmDEP10keyLg

    ''' <summary>
    ''' Message of the most recent exception caught by LoadUI, ProcessKeyDown or ProcessKeyPress;
    ''' nothing here clears it after a later success.
    ''' </summary>
    Public mstrError As String = ""
    ''' <summary>
    ''' Order-edit form that receives each entered value and supplies sounds, labels and the unit
    ''' list; almost every method dereferences it, so the caller must set it.
    ''' </summary>
    Public frmParent As ZALVERIA.frmDEPOrderEdit
    Public frmParent2 As ZALVERIA.frmDEPProductSearch
    ''' <summary>
    ''' Current entry step; only "Cust", "Item" and "Qty" are recognised, and LoadUI,
    ''' ProcessKeyPress, ProcessEnter and ProcessBack all branch on it. Any other value leaves all
    ''' three blnEnter flags false after LoadUI.
    ''' </summary>
    Public strField As String = "Item"
    ''' <summary>
    ''' These start True but LoadUI overwrites them on load so that only the flag for strField is
    ''' true; ProcessEach reads blnEnterCust and blnEnterItem to refuse a unit toggle before an item
    ''' is chosen.
    ''' </summary>
    Public blnEnterCust As Boolean = True
    Public blnEnterItem As Boolean = True
    Public blnEnterQty As Boolean = True

    ''' <summary>
    ''' Unit selection passed to the parent's UpdateUnitBox; ProcessEach toggles it, ChkUnit mirrors
    ''' it, and ProcessEnter resets it to True after each submission.
    ''' </summary>
    Public blnSSU As Boolean = True

    ''' <summary>
    ''' Digits typed for the current step; every click and key-press handler appends to it before
    ''' ProcessKeyPress runs. It is emptied on load, after each submission and when focus moves to
    ''' TxtCust from another step.
    ''' </summary>
    Public strData As String = ""

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' Counts instances on the global settings object each time the form is constructed.
        modDEPGlobals.objSettings.intFrm10KeyInstance += 1
    End Sub

    Private Sub frmDEP10keyLg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Starts each showing with an empty buffer, even if the instance is reused.
            strData = ""

            LoadUI()

            Me.BtnEnter.Select()

            ' Positions the pad from the parent's size; for example, a 1024x768 parent puts it at
            ' (374, 148). An unset frmParent throws here, and the message lands in LblMessage.
            Me.Location = New System.Drawing.Point(frmParent.Width - 650, frmParent.Height - 620)
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the step state from strField. It clears all three entry flags and hides BtnEach,
    ''' then sets one flag, shows or hides ChkUnit, and paints the active box light green and the
    ''' others grey. It returns False and records the message in mstrError if anything throws.
    ''' </summary>
    Public Function LoadUI() As Boolean
        Try
            blnEnterCust = False
            blnEnterItem = False
            blnEnterQty = False

            Me.BtnEach.Visible = False

            Select Case strField
                Case "Cust"
                    blnEnterCust = True

                    Me.ChkUnit.Visible = False

                    TxtCust.BackColor = System.Drawing.Color.LightGreen
                    TxtItem.BackColor = System.Drawing.Color.Gainsboro
                    TxtQty.BackColor = System.Drawing.Color.Gainsboro

                Case "Item"
                    blnEnterItem = True

                    Me.ChkUnit.Visible = True

                    TxtCust.BackColor = System.Drawing.Color.Gainsboro
                    TxtItem.BackColor = System.Drawing.Color.LightGreen
                    TxtQty.BackColor = System.Drawing.Color.Gainsboro

                Case "Qty"
                    blnEnterQty = True

                    Me.ChkUnit.Visible = True

                    ' BtnEach appears only when the parent's unit list has a second entry whose
                    ' numeric value is 1; for example, entries "12" and "1" show it, while a
                    ' single entry or a second entry of "6" does not.
                    If (frmParent.cboItemUnit.Items.Count > 1 AndAlso Val(frmParent.cboItemUnit.Items(1).ToString) = 1) Then
                        Me.BtnEach.Visible = True
                    End If

                    TxtCust.BackColor = System.Drawing.Color.Gainsboro
                    TxtItem.BackColor = System.Drawing.Color.Gainsboro
                    TxtQty.BackColor = System.Drawing.Color.LightGreen

            End Select

            Return True
        Catch exp As Exception
            mstrError = exp.Message
            Return False
        End Try
    End Function

    Private Sub frmDEP10keyLg_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    ''' <summary>
    ''' The form and each keypad button forward KeyDown to ProcessKeyDown, so Enter, Backspace and
    ''' the keypad decimal key behave the same whichever control has focus.
    ''' </summary>
    Private Sub Btn1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn1.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn2.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn3.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn4.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn5.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn6.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn7.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn8_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn8.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn9_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn9.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub Btn0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn0.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub BtnEnter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnEnter.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    Private Sub BtnBack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnBack.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub

    ''' <summary>
    ''' Handles the non-digit keys only; digits arrive through the KeyPress handlers instead.
    ''' </summary>
    Private Sub ProcessKeyDown(pKey As System.Windows.Forms.Keys)
        Try
            Dim lstrItem As String = frmParent.txtItemNo.Text.Trim
            Dim lstrQty As String = frmParent.txtQty.Text

            Select Case pKey
                Case Windows.Forms.Keys.Enter
                    ' Enter here works on the parent directly rather than through ProcessEnter. If
                    ' the parent's quantity box is enabled, it gets focus with its whole text
                    ' selected; otherwise the quantity is set to 1 and the parent validates the
                    ' item and then the quantity.
                    If frmParent.txtQty.Enabled Then
                        frmParent.txtQty.Focus()
                        frmParent.txtQty.Select(0, lstrQty.Length)
                    Else
                        frmParent.txtQty.Text = "1"
                        frmParent.ValidateItem2()
                        frmParent.ValidateQty()
                    End If

                Case Windows.Forms.Keys.Back
                    ProcessBack()

                ' The numeric keypad decimal key toggles the unit the same way BtnEach does.
                Case System.Windows.Forms.Keys.Decimal
                    ProcessEach()
            End Select
        Catch exp As Exception
            mstrError = exp.Message
            ' The positive colour argument makes StrMessage prefix the text with "Error : ".
            StrMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub frmDEP10keyLg_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Only digit characters pass this test: Val gives a positive number for 1 to 9, and zero
        ' is checked separately because Val of "0" is 0. Letters, Enter and Backspace are ignored
        ' here, which leaves Backspace to the KeyDown path.
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    ''' <summary>
    ''' Same filter as the form-level handler; each button repeats it so that typed digits reach the
    ''' buffer wherever focus sits.
    ''' </summary>
    Private Sub Btn1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn1.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn2.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn3.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn4.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn5.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn6.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn7.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn8.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn9.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub Btn0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn0.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub BtnEnter_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnEnter.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub BtnBack_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnBack.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    ''' <summary>
    ''' For the text boxes, setting Handled from a True result keeps the typed character out of the
    ''' box, so its text comes only from strData.
    ''' </summary>
    Private Sub TxtCust_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCust.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub TxtItem_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtItem.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    Private Sub TxtQty_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtQty.KeyPress
        If Val(e.KeyChar()) > 0 Or e.KeyChar() = "0" Then
            strData &= e.KeyChar()
            e.Handled = ProcessKeyPress(e.KeyChar())
        End If
    End Sub

    ''' <summary>
    ''' Applies one digit that has already been appended: it checks strData against the step's limit
    ''' and, if within it, copies the whole buffer into the active box. It returns True on every
    ''' path except an exception, and the key-press handlers use the result as Handled.
    ''' </summary>
    Private Function ProcessKeyPress(pChar As Char) As Boolean
        Try
            Select Case pChar
                Case Chr(13) 'enter code
                    Return True
                Case Chr(8) 'backspace
                    pChar = Chr(0)
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    Select Case strField
                        Case "Cust"
                            ' strData already includes the new digit, so a length of 7 is one too
                            ' many. For example, "123456" plus "7" is cut back to "123456", a beep
                            ' plays and TxtCust keeps its previous text.
                            If strData.Length > 6 Then
                                strData = strData.Substring(0, 6)
                                frmParent.PlayBeep()

                                StrMessage("Customer number cannot be greater than 6 digits.")
                                Return True
                            Else
                                TxtCust.Text = strData
                            End If

                        Case "Item"
                            ' Item numbers allow up to 15 digits, with the same cut-back behaviour
                            ' as the customer step.
                            If strData.Length > 15 Then
                                strData = strData.Substring(0, 15)
                                frmParent.PlayBeep()

                                StrMessage("UPC number cannot be greater than 15 digits.")

                                Return True
                            Else
                                TxtItem.Text = strData
                            End If

                        Case "Qty"
                            ' Quantity allows up to 5 digits, so "99999" is the largest value that
                            ' can be typed.
                            If strData.Length > 5 Then
                                strData = strData.Substring(0, 5)
                                frmParent.PlayBeep()

                                StrMessage("Quantity cannot be greater than 5 digits.")

                                Return True
                            Else
                                TxtQty.Text = strData

                            End If
                    End Select

                ' Any character other than a digit, Enter or Backspace is rejected with a beep and
                ' echoed in the message.
                Case Else
                    frmParent.PlayBeep()
                    StrMessage("Not a valid number (" & pChar & ")")
                    Return True
            End Select

            Return True
        Catch exp As Exception
            mstrError = exp.Message
            frmParent.PlayBeep()
            StrMessage(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A click plays a click sound, appends the digit and runs the same length check as a typed
    ''' key; the Boolean result is not used on this path.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Try
            strData &= "1"
            frmParent.PlaySound("Click")
            ProcessKeyPress("1")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Try
            strData &= "2"
            frmParent.PlaySound("Click")
            ProcessKeyPress("2")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn3.Click
        Try
            strData &= "3"
            frmParent.PlaySound("Click")
            ProcessKeyPress("3")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn4.Click
        Try
            strData &= "4"
            frmParent.PlaySound("Click")
            ProcessKeyPress("4")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn5.Click
        Try
            strData &= "5"
            frmParent.PlaySound("Click")
            ProcessKeyPress("5")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn6.Click
        Try
            strData &= "6"
            frmParent.PlaySound("Click")
            ProcessKeyPress("6")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn7.Click
        Try
            strData &= "7"
            frmParent.PlaySound("Click")
            ProcessKeyPress("7")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn8.Click
        Try
            strData &= "8"
            frmParent.PlaySound("Click")
            ProcessKeyPress("8")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn9.Click
        Try
            strData &= "9"
            frmParent.PlaySound("Click")
            ProcessKeyPress("9")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    Private Sub Btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn0.Click
        Try
            strData &= "0"
            frmParent.PlaySound("Click")
            ProcessKeyPress("0")
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' BtnEach is visible only on the quantity step when the parent's unit list qualifies; see
    ''' LoadUI.
    ''' </summary>
    Private Sub BtnEach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEach.Click
        Try
            ProcessEach()
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between the standard sell unit and single items. It is refused on the Customer and
    ''' Item steps, because there is no item yet to ask the parent about.
    ''' </summary>
    Private Function ProcessEach() As Boolean
        Try
            ' The flags come from the most recent LoadUI call, so this test relies on LoadUI
            ' having run since strField last changed.
            If blnEnterItem Or blnEnterCust Then
                frmParent.PlayBeep()

                Me.LblMessage.Text = "Enter a valid item number before selecting each."
            Else
                blnSSU = Not blnSSU

                ' The toggle is applied first and undone if the parent refuses; on refusal blnSSU
                ' is set to True rather than restored to its previous value.
                If Not frmParent.UpdateUnitBox(blnSSU) Then
                    frmParent.PlayBeep()

                    Me.LblMessage.Text = "Item is not sellable at that unit."

                    blnSSU = True

                End If
            End If

            ' ChkUnit is synced on both branches, including the refused and beeped ones, and the
            ' break sound plays after either.
            Me.ChkUnit.Checked = blnSSU

            frmParent.PlaySound("Break")

            Return True
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same effect as the Backspace key, which reaches ProcessBack through ProcessKeyDown.
    ''' </summary>
    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        Try
            ProcessBack()
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Clicking BtnEnter submits strData through ProcessEnter, a different path from the Enter key
    ''' handling in ProcessKeyDown.
    ''' </summary>
    Private Sub BtnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnter.Click
        Try
            ProcessEnter()
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Submits strData to the parent for the current step and chooses the next step. A refusal
    ''' keeps the same step with its box cleared and a reason in lblItem.
    ''' </summary>
    Private Sub ProcessEnter()
        Try
            Me.LblMessage.Text = ""

            Dim lstm As String = ""

            ' Writes the step and buffer into rtbTest before acting; double-clicking TxtQty
            ' toggles whether that box is visible.
            lstm = "Field: " & strField & vbCrLf
            lstm &= "Data:" & strData & vbCrLf

            rtbTest.Text = lstm

            Select Case strField
                Case "Cust"
                    If frmParent.UpdateCustBox(strData) Then
                        frmParent.PlaySound("Enter")

                        Me.lblItem.Text = frmParent.lblCustomer.Text
                        strField = "Item"

                        Me.TxtItem.Text = ""

                    Else
                        frmParent.PlayBeep()

                        Me.lblItem.Text = "Customer number not on file."
                        Me.strField = "Cust"

                        Me.TxtCust.Text = ""
                    End If
                Case "Item"
                    If frmParent.UpdateItemBox(strData) Then
                        ' UpdateItemBox can succeed yet leave the parent's item number blank, and
                        ' that case is treated as not found.
                        If frmParent.txtItemNo.Text = "" Then
                            frmParent.PlayBeep()

                            Me.lblItem.Text = "Item not on file."
                            Me.strField = "Item"

                            Me.TxtItem.Text = ""
                        Else
                            frmParent.PlaySound("Enter")

                            Me.lblItem.Text = frmParent.lblItemDescription.Text
                            strField = "Qty"
                        End If
                    Else
                        frmParent.PlayBeep()

                        Me.lblItem.Text = "Item not on file."
                        Me.strField = "Item"

                        Me.TxtItem.Text = ""
                    End If
                Case "Qty"
                    ' An empty quantity defaults to 1, so pressing Enter right after the item
                    ' submits a quantity of one.
                    If strData = "" Then
                        strData = "1"
                    End If

                    If frmParent.UpdateQtyBox(strData) Then
                        ' After a good quantity the pad returns to the item step, so the next line
                        ' can be keyed without entering the customer again.
                        strField = "Item"

                        Me.TxtItem.Text = ""
                        Me.TxtQty.Text = ""
                    Else
                        frmParent.PlayBeep()

                        Me.lblItem.Text = "Invalid quantity."
                        Me.strField = "Qty"

                        Me.TxtQty.Text = ""
                    End If
            End Select

            ' Unless an exception is thrown, this cleanup runs after success and failure alike.
            ' The buffer is emptied, LoadUI recolours the boxes for the new strField, and the unit
            ' choice reverts to True for the next entry.
            strData = ""
            LoadUI()

            blnSSU = True
            Me.ChkUnit.Checked = blnSSU
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Removes the last digit (for example, "123" becomes "12") and mirrors the result into the
    ''' active box. An empty buffer does nothing, so no click sound plays.
    ''' </summary>
    Private Sub ProcessBack()
        Try
            Dim lstm As String = ""

            lstm = "Field: " & strField & vbCrLf
            lstm &= "Data:" & strData & vbCrLf

            rtbTest.Text = lstm

            LblMessage.Text = ""

            If strData.Trim.Length > 0 Then
                strData = strData.Substring(0, strData.Length - 1)

                frmParent.PlaySound("Click")

                Select Case strField
                    Case "Cust"
                        TxtCust.Text = strData
                    Case "Item"
                        TxtItem.Text = strData
                    Case "Qty"
                        TxtQty.Text = strData
                End Select
            End If
        Catch exp As Exception
            Me.LblMessage.Text = exp.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes to LblMessage, adding "Error : " when pintColor is positive; a blank or
    ''' whitespace-only message leaves the label's current text untouched.
    ''' </summary>
    Private Sub StrMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim lc As Color

        lc = System.Drawing.Color.Black

        Select Case pintColor
            Case Is > 0
                lc = System.Drawing.Color.Red

                If pstrMessage.Trim.Length > 0 Then
                    LblMessage.Text() = "Error : " & pstrMessage
                End If

            Case Else
                If pstrMessage.Trim.Length > 0 Then
                    LblMessage.Text() = pstrMessage
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Like StrMessage, but it also shows a modal message box titled with the application name plus
    ''' " - Error" or " - Message". A blank message returns before anything is shown.
    ''' </summary>
    Private Sub StrMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim lc As Color

        lc = System.Drawing.Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If (pintColor > 0) Then
            LblMessage.Text() = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, modDEPGlobals.gstrAppName & " - Error")
        Else
            LblMessage.Text() = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, modDEPGlobals.gstrAppName & " - Message")
        End If
    End Sub

    ''' <summary>
    ''' Toggles rtbTest, where ProcessEnter and ProcessBack write the step and buffer.
    ''' </summary>
    Private Sub TxtQty_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtQty.DoubleClick
        rtbTest.Visible = Not rtbTest.Visible
    End Sub

    ''' <summary>
    ''' Moving focus into TxtCust switches to the customer step. A partly typed item or quantity is
    ''' discarded, but refocusing while already on Cust keeps the typed digits.
    ''' </summary>
    Private Sub TxtCust_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCust.GotFocus
        If strField <> "Cust" Then
            strData = ""
        End If
        strField = "Cust"
        Me.LoadUI()
    End Sub

End Class
