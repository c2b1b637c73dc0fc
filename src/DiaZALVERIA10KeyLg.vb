''' <summary>
''' A large on-screen numeric keypad dialog that collects digits for one field of its parent
''' order-edit form at a time (customer number, item/UPC, then quantity) and passes them to the
''' parent for lookup. Digits from button clicks, and from key presses on the form, its buttons and
''' its three text boxes, are appended to strData and run through ProcessKeyPress, which caps the
''' length for each field and copies the buffer into the matching text box. strField is the shared
''' state: LoadUI recolours the boxes and sets the entry flags from it, and ProcessEnter moves it
''' from Cust to Item to Qty when the parent accepts a value. frmParent must be assigned before the
''' form loads, because loading, Enter, the unit toggle and every sound call into it.
''' </summary>
Public Class DiaZALVERIA10KeyLg
    ''' <summary>
    ''' Holds the message of the last exception caught in LoadUI, ProcessKeyDown or ProcessKeyPress,
    ''' so a caller can read why LoadUI returned False.
    ''' </summary>
    Public mstrError As String = ""
    ''' <summary>
    ''' Must be set before Show, because Load, LoadUI and every key, click and sound path
    ''' dereference it without a null check.
    ''' </summary>
    Public frmParent As FrmZALVERIAOrderEdit
    ''' <summary>
    ''' Takes "Cust", "Item" or "Qty"; any other value makes digits update no text box and makes
    ''' Enter do nothing except reset the buffer.
    ''' </summary>
    Public strField As String = "Item"                                      ' Field in the form selected 
    Public blnEnterCust As Boolean = True                                   ' Enter customer#
    Public blnEnterItem As Boolean = True                                   ' Enter Item#/UPC
    ''' <summary>
    ''' Unit state sent to the parent's UpdateUnitBox; True is the standard unit and is restored
    ''' after every Enter and after a rejected toggle.
    ''' </summary>
    Public blnSSU As Boolean = True
    ''' <summary>
    ''' Digit buffer for the current field; cleared on Load and after each Enter, and shortened one
    ''' character at a time by ProcessBack.
    ''' </summary>
    Public strData As String = ""                                           ' Data for the selected field
    ''' <summary>
    ''' When False, the dialog is placed relative to the parent's size instead of at the top-left
    ''' corner.
    ''' </summary>
    Public blnTopLeft As Boolean = False                                    ' Load in topleft of screen

    Public Sub New()
        InitializeComponent()
        ' The shared counter is raised once per construction; nothing in this class lowers it.
        modDEPGlobals.objSettings.intFrm10KeyInstance += 1                                           ' Number of forms loaded.
    End Sub
#Region "Form Events"
    ''' <summary>
    ''' Runs LoadUI before positioning, so the colours and the unit button match strField as it was
    ''' set by the caller before Show.
    ''' </summary>
    Private Sub DiaZALVERIA10keyLg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strData = ""                                                    ' Clear data.
            LoadUI()
            BtnEnter.Select()                                               ' Select the enter button.

            ' Set the location of the message form
            If blnTopLeft Then
                Me.Location = New Point(10, 10)
            Else
                ' Offsets come from the parent's outer size; for example, a 1024 x 768 parent puts
                ' the dialog at (374, 148), and a parent narrower than 650 gives a negative X.
                Me.Location = New Point(frmParent.Width - 650, frmParent.Height - 620)
            End If
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the highlight state from strField: the active box turns LightGreen, the others
    ''' Gainsboro. It returns False with mstrError set on an exception, but the callers in this
    ''' class ignore the result.
    ''' </summary>
    Public Function LoadUI() As Boolean
        Try
            ' Both flags are cleared first, so for "Qty" they both stay False. ProcessEach uses
            ' that state to allow the unit toggle.
            blnEnterCust = False                                            ' Enter customer#
            blnEnterItem = False                                            ' Enter Item#/UPC

            BtnEach.Visible = False
            ' "Qty" has no case here, so the box colours and ChkUnit visibility are left as the
            ' previous field set them.
            Select Case strField
                Case "Cust"
                    blnEnterCust = True
                    ChkUnit.Visible = False
                    TxtCust.BackColor = Color.LightGreen
                    TxtItem.BackColor = Color.Gainsboro
                    TxtQty.BackColor = Color.Gainsboro
                Case "Item"
                    blnEnterItem = True
                    ChkUnit.Visible = True
                    TxtCust.BackColor = Color.Gainsboro
                    TxtItem.BackColor = Color.LightGreen
                    TxtQty.BackColor = Color.Gainsboro
            End Select

            ' BtnEach is shown only when the parent's unit list has a second entry whose numeric
            ' value is exactly 1. Val("1") shows it, while Val("12") or a non-numeric entry (Val
            ' gives 0) leaves it hidden.
            If frmParent.CboItemUnit.Items.Count > 1 Then
                If Val(frmParent.CboItemUnit.Items(1).ToString) = 1 Then
                    BtnEach.Visible = True
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Key Press Events"
    ''' <summary>
    ''' All KeyDown handlers below route to ProcessKeyDown, so Enter, Backspace and the keypad
    ''' decimal key work whichever control has focus.
    ''' </summary>
    Private Sub DiaZALVERIA10keyLg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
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
    ''' Handles only the control keys; digits arrive through the KeyPress handlers. Enter sends the
    ''' parent's own entered-data text, not strData, to the parent's ProcessEnteredData, so this
    ''' path differs from clicking BtnEnter.
    ''' </summary>
    Private Sub ProcessKeyDown(ByVal pKey As System.Windows.Forms.Keys)
        Try
            Dim strQTY As String = frmParent.TxtEnteredData.Text.Trim              ' Get the Quantity from the enterdata

            Dim shtLen As Short = strQTY.Trim.Length                    ' Get the length of the string to determine
                                                                        ' if the enterdata contains the upc
            Select Case pKey
                Case Keys.Enter
                    frmParent.ProcessEnteredData(strQTY)                   ' Go process Item#/UPC number.
                Case Keys.Back
                    ProcessBack()
                ' The numeric keypad's decimal key acts like the Each button and toggles the
                ' selling unit.
                Case Keys.Decimal
                    ProcessEach()
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            ' Colour 1 makes StrMessage prefix the text with "Error : ".
            Call StrMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Only digit characters pass this filter, because Val of any other single character is 0. Each
    ''' digit is appended before ProcessKeyPress checks the length, so that method sees the would-be
    ''' new length.
    ''' </summary>
    Private Sub DiaZALVERIA10keyLg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            ' When ProcessKeyPress returns True the key is marked handled. The displayed text then
            ' comes only from strData and not from the control's own typing.
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    ''' <summary>
    ''' The handlers from here to TxtQty repeat the form-level digit handling, so a digit typed with
    ''' any button or text box focused is buffered the same way.
    ''' </summary>
    Private Sub Btn1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn1.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn2.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn3.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn4.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn5.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn6.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn7.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn8.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn9.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub Btn0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn0.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub BtnEnter_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnEnter.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub BtnBack_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnBack.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    ''' <summary>
    ''' Typing into the customer box does not switch strField, so digits follow whichever field is
    ''' active; focus handling below is what selects Cust.
    ''' </summary>
    Private Sub TxtCust_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCust.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar

            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub TxtItem_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtItem.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub
    Private Sub TxtQty_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtQty.KeyPress
        If Val(e.KeyChar) > 0 Or e.KeyChar = "0" Then
            strData &= e.KeyChar
            e.Handled = ProcessKeyPress(e.KeyChar)
        End If
    End Sub

    ''' <summary>
    ''' Validates one buffered character against the active field and returns whether the key was
    ''' handled; it returns False only when an exception occurs.
    ''' </summary>
    Private Function ProcessKeyPress(ByVal pChar As Char) As Boolean
        Try
            Select Case pChar
                ' Enter and Backspace are accepted as handled without touching the buffer; their
                ' real work is done in ProcessKeyDown.
                Case Chr(13)
                    Return True
                Case Chr(8)
                    pChar = ""
                ' Each field has a maximum digit count: Cust 6, Item/UPC 15, Qty 5. Because the
                ' digit is already appended, the excess is detected as length limit + 1.
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    Select Case strField
                        Case "Cust"
                            ' Example: buffer "123456" plus a typed "7" becomes "1234567" (length
                            ' 7), is cut back to "123456", and TxtCust keeps showing the six
                            ' accepted digits.
                            If strData.Length > 6 Then
                                strData = strData.Substring(0, 6)
                                frmParent.PlayBeep()
                                Call StrMessage("Customer number cannot be greater than 6 digits.")
                                Return True
                            Else
                                TxtCust.Text = strData
                            End If

                        Case "Item"
                            ' A 16th digit is dropped the same way, keeping the buffer at 15
                            ' characters.
                            If strData.Length > 15 Then
                                strData = strData.Substring(0, 15)
                                frmParent.PlayBeep()
                                Call StrMessage("UPC number cannot be greater than 15 digits.")
                                Return True
                            Else
                                TxtItem.Text = strData
                            End If
                        Case "Qty"
                            ' A sixth quantity digit is dropped, keeping the buffer at 5
                            ' characters.
                            If strData.Length > 5 Then
                                strData = strData.Substring(0, 5)
                                frmParent.PlayBeep()
                                Call StrMessage("Quantity cannot be greater than 5 digits.")
                                Return True
                            Else
                                TxtQty.Text = strData
                            End If
                    End Select
                ' Reached only by non-digit characters passed in directly, since every caller
                ' filters to digits first.
                Case Else
                    frmParent.PlayBeep()
                    Call StrMessage("Not a valid number (" & pChar & ")")
                    Return True
            End Select
            Return True
        Catch ex As Exception
            ' The message is shown without the error prefix, and False leaves the key unhandled
            ' for the caller.
            mstrError = ex.Message
            frmParent.PlayBeep()
            Call StrMessage(mstrError)
            Return False
        End Try
    End Function
#End Region
#Region "Click Events"
    ''' <summary>
    ''' Each digit button appends its digit and then validates through ProcessKeyPress, so clicks
    ''' and typed keys share the same per-field length limits.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Try
            strData &= "1"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ' The Boolean result is ignored; on overflow ProcessKeyPress has already truncated
            ' strData and shown the message.
            ProcessKeyPress("1")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Try
            strData &= "2"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("2")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn3.Click
        Try
            strData &= "3"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("3")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn4.Click
        Try
            strData &= "4"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("4")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn5.Click
        Try
            strData &= "5"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("5")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn6.Click
        Try
            strData &= "6"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("6")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn7.Click
        Try
            strData &= "7"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("7")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn8.Click
        Try
            strData &= "8"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("8")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn9.Click
        Try
            strData &= "9"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("9")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn0.Click
        Try
            strData &= "0"                                                      ' Add the number to the string
            frmParent.PlaySound("Click")

            ProcessKeyPress("0")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub BtnEach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEach.Click
        Try
            ProcessEach()
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Toggles between the standard unit and the alternate unit. The toggle is allowed only when
    ''' LoadUI left both entry flags False, which happens after an item has been accepted and
    ''' strField has moved to Qty.
    ''' </summary>
    Private Function ProcessEach() As Boolean
        Try
            ' Make sure an item is selected
            If blnEnterItem Or blnEnterCust Then
                frmParent.PlayBeep()
                LblMessage.Text = "Enter a valid item number before selecting each."
            Else
                ' The parent decides whether the new unit is valid; if it refuses, the state falls
                ' back to the standard unit instead of staying on the rejected one.
                blnSSU = Not blnSSU                                             ' Set it to the oppoisite

                ' Open the item unit isn't possible than set it back to the standard.
                If Not frmParent.UpdateUnitBox(blnSSU) Then
                    frmParent.PlayBeep()
                    LblMessage.Text = "Item is not sellable at that unit."
                    blnSSU = True
                End If
            End If

            ' The checkbox and the "Break" sound are applied on every path, including the rejected
            ' one, so the checkbox always mirrors blnSSU.
            ChkUnit.Checked = blnSSU                                            ' Set the checkbox
            frmParent.PlaySound("Break")
            Return True
        Catch ex As Exception
            LblMessage.Text = ex.Message
            Return False
        End Try
    End Function
    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        Try
            ProcessBack()
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Only a click on BtnEnter reaches ProcessEnter; the Enter key goes through ProcessKeyDown to
    ''' the parent instead.
    ''' </summary>
    Private Sub BtnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnter.Click
        Try
            ProcessEnter()
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Submits strData for the active field and moves strField forward only on success: Cust goes
    ''' to Item, and Item goes to Qty. After any outcome the buffer is cleared and the UI redrawn.
    ''' </summary>
    Private Sub ProcessEnter()
        Try
            LblMessage.Text = ""
            Dim strText As String = ""
            ' Writes the field and buffer to rtbTest, a diagnostic box whose visibility is toggled
            ' by double-clicking TxtQty.
            strText = "Field: " & strField & vbCrLf
            strText &= "Data:" & strData & vbCrLf
            rtbTest.Text = strText
            Select Case strField
                Case "Cust"
                    ' The customer's description is read back from the parent's lblCustomer label
                    ' after the parent accepts the number.
                    If frmParent.UpdateCustBox(strData) Then
                        frmParent.PlaySound("Enter")                                ' Play enter sound
                        lblItem.Text = frmParent.lblCustomer.Text                   ' Get description
                        strField = "Item"

                        ' Update boxes
                        TxtItem.Text = ""
                    Else
                        frmParent.PlayBeep()                                        ' Play beep sound
                        lblItem.Text = "Customer number not on file."
                        strField = "Cust"

                        TxtCust.Text = ""
                    End If

                Case "Item"
                    ' A True result alone is not treated as success. The parent's entered-data box
                    ' must also be non-empty, otherwise the item is reported as not on file.
                    If frmParent.UpdateItemBox(strData) = True Then                ' Call the itemnumber method and see if the number is on file

                        ' Item not on file
                        If frmParent.TxtEnteredData.Text = "" Then
                            ' In both the empty-entry branch and the False branch the field stays
                            ' on Item and TxtItem is cleared for a new scan.
                            frmParent.PlayBeep()
                            lblItem.Text = "Item not on file."                       ' Update screen with message
                            strField = "Item"

                            ' Update boxes
                            TxtItem.Text = ""
                        Else
                            frmParent.PlaySound("Enter")                                ' Play enter sound
                            lblItem.Text = frmParent.LblItemDescription.Text            ' Get description
                            strField = "Qty"
                        End If
                    Else
                        ' Update boxes
                        frmParent.PlayBeep()
                        lblItem.Text = "Item not on file."                       ' Update screen with message
                        strField = "Item"

                        TxtItem.Text = ""
                    End If
            End Select

            ' The buffer is cleared before LoadUI runs, so the next digit starts a fresh value in
            ' whichever field strField now names.
            strData = ""                                                            ' Reset the data
            Call LoadUI()
            ' The unit is reset to standard after every Enter, whether or not the lookup
            ' succeeded.
            blnSSU = True
            ChkUnit.Checked = blnSSU
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Removes the last buffered character and copies the shorter buffer into the active field's
    ''' box. Example: "1234" becomes "123" and TxtCust, TxtItem or TxtQty shows "123".
    ''' </summary>
    Private Sub ProcessBack()
        Try
            Dim strText As String = ""
            strText = "Field: " & strField & vbCrLf
            strText &= "Data:" & strData & vbCrLf
            rtbTest.Text = strText
            LblMessage.Text = ""
            ' With an empty buffer nothing is removed and no click sound plays, so Substring never
            ' receives a negative length.
            If strData.Trim.Length > 0 Then
                strData = strData.Substring(0, strData.Length - 1)                  ' Remove data from string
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

        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Shows a status line in LblMessage. Any pintColor above 0 adds the "Error : " prefix, and a
    ''' blank or whitespace-only message leaves the current text in place.
    ''' </summary>
    Private Sub StrMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim sc As Color = Color.Black                                           ' Set default color to black
        If pintColor > 0 Then
            sc = Color.Red                                                      ' red used for errors
            If pstrMessage.Trim.Length > 0 Then
                LblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                LblMessage.Text = pstrMessage
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like StrMessage but also opens a modal message box titled with the application name
    ''' plus " - Error" or " - Message"; blank messages are ignored entirely.
    ''' </summary>
    Private Sub StrMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim sc As Color = Color.Black                                           ' Set default color to black
        If Not pstrMessage.Trim.Length = 0 Then
            If pintColor > 0 Then
                LblMessage.Text = "Error : " & pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error") ' display message
            Else
                LblMessage.Text = pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")   ' display message
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Double-clicking the quantity box shows or hides the diagnostic text written by ProcessEnter
    ''' and ProcessBack.
    ''' </summary>
    Private Sub TxtQty_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtQty.DoubleClick
        rtbTest.Visible = Not rtbTest.Visible
    End Sub
    ''' <summary>
    ''' Focusing the customer box switches the keypad to customer entry. strData is not cleared
    ''' here, so digits already in the buffer carry into the customer number on the next key.
    ''' </summary>
    Private Sub TxtCust_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCust.GotFocus
        strField = "Cust"
        LoadUI()
    End Sub

End Class
