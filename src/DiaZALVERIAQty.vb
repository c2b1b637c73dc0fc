''' <summary>
''' Edits the quantity or unit of the order line selected in the shared objSettings, through an
''' on-screen keypad. Load reads the selected order and line, loads the line's item into mobjItem,
''' fills CboUnit from the item's units, and then sets up the display. frmParent must be set first,
''' because load places the dialog from its size and the handlers play sounds through it. Digit
''' buttons and key presses add to strData, which ProcessKeyPress checks and copies into TxtQty, and
''' Back removes the last digit. Enter passes strData to ProcessEnter, which deletes the line,
''' replaces its quantity, re-adds it under another unit or changes its unit, and then the dialog
''' closes.
''' </summary>
Public Class DiaZALVERIAQty
    ''' <summary>
    ''' Holds the message of the last exception caught by LoadUI, RefreshUnit, ProcessKeyPress,
    ''' LoadUnitCBO or PopulateUnitCBO. This class overwrites it but never clears it.
    ''' </summary>
    Public mstrError As String = ""
    ''' <summary>
    ''' Must be assigned before the form loads. Load reads its Width and Height, and the click
    ''' handlers call PlaySound and PlayBeep on it. If it is Nothing, load throws and the message
    ''' appears in LblMessage.
    ''' </summary>
    Public frmParent As FrmZALVERIAOrderEdit
    ''' <summary>
    ''' Load replaces the initial "O" with the order's IntType. LoadUnitCBO tests it against the
    ''' texts "1" and "5", and strUM tests it against "1".
    ''' </summary>
    Private mstrOrderType As String = "O" 'Inv type 1=Credit,2=Quote,5=Return,6=Replenish
    Private mstrDefReason As String = ""
    Private mstrLineNum As String = ""
    ''' <summary>
    ''' These snapshots hold the line as it was before editing. ProcessEnter compares against
    ''' mstrPrevUnit and mstrPrevQty to choose between re-adding and replacing, and uses them to
    ''' restore the line if AddItem fails. LoadUI refreshes them after each Enter.
    ''' </summary>
    Private mstrPrevUnit As String = ""
    Private mstrPrevQty As String = ""
    Private mstrPrevPrice As String = ""
    Private mstrPrevCR As String = ""
    ''' <summary>
    ''' The unit currently chosen on the keypad. 0 selects the combo's "0-SSU" entry and 1 to 4
    ''' select the item's UM1 to UM4 entries. Any other value selects index 0 in RefreshUnit and
    ''' shows "*" in lblUM.
    ''' </summary>
    Private mintSelUnit As Integer = 0
    ''' <summary>
    ''' Loaded during Load and read by RefreshUnit, strUM and LoadUnitCBO. BtnEnter_Click sets it to
    ''' Nothing before closing, so a reused form builds a new one on its next load.
    ''' </summary>
    Private mobjItem As clsSQLItem
#Region " Modified "
    ''' <summary>
    ''' Chooses what the keypad edits, and only "Qty" and "Unit" have cases. ProcessEnter switches
    ''' it to "Unit" when Enter is pressed with strData empty, and nothing in this class sets it
    ''' back.
    ''' </summary>
    Public strField As String = "Qty"
    Public blnEnterQty As Boolean = True
    Public blnEnterPrice As Boolean = False
    Public blnSSU As Boolean = True
    ''' <summary>
    ''' The digits typed so far. It is cleared on load and after each Enter, and the Each and SSU
    ''' buttons can prefill it from the previous quantity.
    ''' </summary>
    Public strData As String = ""
#End Region
#Region " Form Functions "
    ''' <summary>
    ''' Writes the message into LblMessage, adding the prefix "Error : " when pintColor is above 0.
    ''' Blank or whitespace-only text leaves the label unchanged. Every caller in this class passes
    ''' 0.
    ''' </summary>
    Private Sub StrMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objBK As System.Drawing.Color
        Dim objFR As System.Drawing.Color
        objBK = Color.Black
        If pintColor > 0 Then
            objFR = Color.Red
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
    ''' Shows the same label text and also a modal MsgBox titled with gstrAppName plus " - Error" or
    ''' " - Message". It returns at once on blank text.
    ''' </summary>
    Private Sub StrMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objBK As System.Drawing.Color
        objBK = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        If pintColor > 0 Then
            LblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            LblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub
    Private Sub DiaZALVERIAQty_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            strData = ""
            ' Each Throw in this block ends the load early. The Catch writes the message into
            ' LblMessage and skips the rest of the setup, so the combo stays empty and the dialog
            ' is not repositioned.
            If objSettings.objSelOrder Is Nothing Then Throw New Exception("Order not valid.")
            mstrOrderType = objSettings.objSelOrder.IntType
            mstrDefReason = objSettings.objSelOrder.StrDefaultCR
            If objSettings.objSelOrder.ObjLines.objSelLine Is Nothing Then Throw New Exception("Item not valid.")
            mstrLineNum = objSettings.objSelOrder.ObjLines.objSelLine.strLineNum
            ' Keeps an item object that already exists and only creates one when none is held.
            If mobjItem Is Nothing Then mobjItem = New clsSQLItem
            If Not mobjItem.LoadItem(objSettings.objSelOrder.ObjLines.objSelLine.strItem) Then
                Throw New Exception("Item can't be changed.")
            End If
            mstrPrevPrice = objSettings.objSelOrder.ObjLines.objSelLine.strPrice
            mstrPrevQty = objSettings.objSelOrder.ObjLines.objSelLine.strQty
            mstrPrevUnit = objSettings.objSelOrder.ObjLines.objSelLine.strUnit
            ' The line's unit text is converted to Integer here from its leading number; blank
            ' text gives 0.
            mintSelUnit = CInt(Val(objSettings.objSelOrder.ObjLines.objSelLine.strUnit))
            mstrPrevCR = objSettings.objSelOrder.ObjLines.objSelLine.strCR
            ' LoadUnitCBO must run before LoadUI. LoadUI's call to RefreshUnit decides visibility
            ' from the combo's item count and selects an entry by its text.
            LoadUnitCBO()
            LoadUI()
            Me.Location = New Point(frmParent.Width - 420, frmParent.Height - 470)
            ' Takes the place of the position set just above. It uses only the parent's Width and
            ' Height, not its location, so the dialog's right and bottom edges sit 20 pixels
            ' inside that size. For example, a 1024x768 parent and a 400x450 dialog give (604,
            ' 298).
            Me.Location = New Point(frmParent.Width - Me.Width - 20, frmParent.Height - Me.Height - 20)
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Resets the display from the selected line. It hides the unit controls, refreshes the Prev
    ''' snapshots, lets RefreshUnit show the right controls again, and highlights TxtQty when the
    ''' quantity is being edited. On an exception it stores the message and returns False.
    ''' </summary>
    Public Function LoadUI() As Boolean
        Try
            blnEnterQty = False
            ' These controls are hidden here and shown again by RefreshUnit when the combo holds
            ' at least two entries.
            btnEach.Visible = False
            CboUnit.Visible = False
            ' mstrPrevUnit is re-read here but mintSelUnit is not. RefreshUnit therefore uses the
            ' unit last chosen by load or by the Each and SSU buttons.
            mstrPrevUnit = objSettings.objSelOrder.ObjLines.objSelLine.strUnit
            RefreshUnit()
            mstrPrevQty = objSettings.objSelOrder.ObjLines.objSelLine.strQty
            mstrPrevPrice = objSettings.objSelOrder.ObjLines.objSelLine.strPrice
            mstrPrevCR = objSettings.objSelOrder.ObjLines.objSelLine.strCR
            ' With strField "Unit", blnEnterQty stays False and TxtQty keeps its colour.
            Select Case strField
                Case "Qty"
                    blnEnterQty = True
                    TxtQty.BackColor = System.Drawing.Color.LightGreen
            End Select
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' With fewer than two combo entries (only "0-SSU", or none), all unit controls are hidden.
    ''' Otherwise the combo is shown with exactly one of btnEach or BtnSSU. btnEach appears when the
    ''' unit is 0 or equals the item's strStdSell, and BtnSSU appears for any other unit. For
    ''' example, strStdSell "3" and unit 1 show BtnSSU. The string strStdSell is compared
    ''' numerically with the Integer.
    ''' </summary>
    Private Function RefreshUnit() As Boolean
        Try
            If CboUnit.Items.Count < 2 Then
                CboUnit.Visible = False
                btnEach.Visible = False
                BtnSSU.Visible = False
            Else
                CboUnit.Visible = True
                If mintSelUnit = 0 Or mintSelUnit = mobjItem.strStdSell Then
                    btnEach.Visible = True
                    BtnSSU.Visible = False
                Else
                    btnEach.Visible = False
                    BtnSSU.Visible = True
                End If
            End If
            ' Selects the combo entry by rebuilding its text, so it has to match what
            ' PopulateUnitCBO added. For example, unit 2 with strUM2 "CS" selects "2-CS". If the
            ' combo is empty, setting SelectedIndex 0 throws, and the Catch returns False.
            Select Case Val(mintSelUnit)
                Case 1 : CboUnit.SelectedItem = Val(mintSelUnit) & "-" & mobjItem.strUM1
                Case 2 : CboUnit.SelectedItem = Val(mintSelUnit) & "-" & mobjItem.strUM2
                Case 3 : CboUnit.SelectedItem = Val(mintSelUnit) & "-" & mobjItem.strUM3
                Case 4 : CboUnit.SelectedItem = Val(mintSelUnit) & "-" & mobjItem.strUM4
                Case Else : CboUnit.SelectedIndex = 0
            End Select
            ' lblUM shows strUM's label for the current unit. strUM also clears LblMessage as it
            ' runs.
            lblUM.Text = strUM(mintSelUnit)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
#Region " Key Press "
    Private Sub ProcessKeyDown(ByVal pKey As Keys)
    End Sub
    ''' <summary>
    ''' The form and each keypad button below pass their KeyDown key code to ProcessKeyDown.
    ''' </summary>
    Private Sub DiaZALVERIAQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn7.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn8.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn9.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn4.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn5.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn6.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn1.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn2.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn3.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub Btn0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn0.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub BtnEnter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnEnter.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    Private Sub BtnBack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnBack.KeyDown
        ProcessKeyDown(e.KeyCode)
    End Sub
    ''' <summary>
    ''' Checks one character against strField and strData. It returns True whatever the character,
    ''' so callers mark every key press as handled, and it returns False only when an exception
    ''' occurs. Enter (13) and Backspace (8) are accepted without any change here. ProcessBack
    ''' shortens strData itself before passing Chr(8).
    ''' </summary>
    Private Function ProcessKeyPress(ByVal pChar As Char) As Boolean
        Try
            Select Case pChar
                Case Chr(13)
                    Return True
                ' Callers add the digit to strData before this runs. With strField "Unit", digits
                ' are accepted but TxtQty is not updated.
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    Select Case strField
                        Case "Qty"
                            ' The cap is five characters. For example, "12345" with a sixth digit
                            ' becomes "123456", is cut back to "12345" with a beep, and TxtQty
                            ' keeps its previous text.
                            If strData.Length > 5 Then
                                strData = strData.Substring(0, 5)
                                Beep()
                                StrMessage("Quantity cannot be greater than 3 digits.", 0)
                                Return True
                            Else
                                TxtQty.Text = strData
                            End If
                    End Select
                    Return True
                Case Chr(8)
                    Return True
                ' Any character that is not a digit, Enter or Backspace beeps and shows a message,
                ' but it is still marked as handled so the control does not receive it.
                Case Else
                    Beep()
                    StrMessage("Not a valid number (" & pChar & ")", 0)
                    Return True
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            Beep() : StrMessage(mstrError, 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The form-level handler checks the character but, unlike the button handlers below, does not
    ''' add digits to strData.
    ''' </summary>
    Private Sub DiaZALVERIAQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn7.KeyPress
        ' A digit key is appended before validation, so ProcessKeyPress sees the new length.
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn8.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn9.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn4.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn5.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn6.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn1.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn2.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn3.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub Btn0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Btn0.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Enter's and Back's own KeyPress handlers also add digits typed while they have focus. A
    ''' Backspace arriving here leaves strData unchanged, and only a BtnBack click removes a digit.
    ''' </summary>
    Private Sub BtnEnter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnEnter.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
    Private Sub BtnBack_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BtnBack.KeyPress
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then strData = strData & e.KeyChar
        e.Handled = ProcessKeyPress(e.KeyChar)
    End Sub
#End Region
#Region " Key Click "
    ''' <summary>
    ''' Each digit click adds its digit before calling ProcessKeyPress so the length check sees the
    ''' new length. ProcessKeyPress's Boolean result is ignored here.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Try
            strData = strData & "1"
            frmParent.PlaySound("Click")
            ProcessKeyPress("1")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Try
            strData = strData & "2"
            frmParent.PlaySound("Click")
            ProcessKeyPress("2")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn3.Click
        Try
            strData = strData & "3"
            frmParent.PlaySound("Click")
            ProcessKeyPress("3")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn4.Click
        Try
            strData = strData & "4"
            frmParent.PlaySound("Click")
            ProcessKeyPress("4")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn5.Click
        Try
            strData = strData & "5"
            frmParent.PlaySound("Click")
            ProcessKeyPress("5")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn6.Click
        Try
            strData = strData & "6"
            frmParent.PlaySound("Click")
            ProcessKeyPress("6")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn7.Click
        Try
            strData = strData & "7"
            frmParent.PlaySound("Click")
            ProcessKeyPress("7")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn8.Click
        Try
            strData = strData & "8"
            frmParent.PlaySound("Click")
            ProcessKeyPress("8")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn9.Click
        Try
            strData = strData & "9"
            frmParent.PlaySound("Click")
            ProcessKeyPress("9")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub Btn0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn0.Click
        Try
            strData = strData & "0"
            frmParent.PlaySound("Click")
            ProcessKeyPress("0")
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    Private Sub BtnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        Try
            ProcessBack()
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Removes the last character of strData and copies the result into TxtQty when the field is
    ''' "Qty". For example, "120" becomes "12".
    ''' </summary>
    Private Sub ProcessBack()
        Try
            Dim v_Prev_Field As String = "Field: " & strField & vbNewLine _
                                        & "Data:" & strData & vbNewLine
            LblMessage.Text = ""
            If strData.Trim.Length > 0 Then
                strData = strData.Substring(0, strData.Length - 1)
                frmParent.PlaySound("Click")
                ' Chr(8) only passes validation, because the digit has already been removed above.
                ProcessKeyPress(Chr(8))
                Select Case strField
                    Case "Qty"
                        TxtQty.Text = strData
                End Select
            Else
                ' With nothing left to delete, TxtQty is cleared if it still shows text, which
                ' keeps it in step with strData.
                If strData <> TxtQty.Text.Trim Then TxtQty.Text = strData
            End If
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' ProcessEnter catches its own exceptions, so the item is released and Close runs whatever the
    ''' outcome of the edit.
    ''' </summary>
    Private Sub BtnEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEnter.Click
        Try
            ProcessEnter()
            mobjItem = Nothing
            Me.Close()
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Enter with strData empty turns the edit into a unit change. Otherwise, a quantity
    ''' of 0 deletes the line, a quantity out of range throws, a changed unit re-adds the line, and
    ''' a changed quantity replaces it. Success and each failed call jump to ENDProc. A thrown
    ''' exception skips ENDProc, so strData keeps its digits and the display is not reloaded.
    ''' </summary>
    Private Sub ProcessEnter()
        Try
            LblMessage.Text = ""
            Dim v_UnitTo As String = ""
            Dim v_Prev_Field As String = "Field: " & strField & vbNewLine _
                                        & "Data:" & strData & vbNewLine
            If strData = "" Then
                strField = "Unit"
                ' The unit number is taken from the front of the combo text. "2-CS" gives "2", and
                ' "0-SSU" or an empty combo gives "0".
                v_UnitTo = Val(CboUnit.Text).ToString
            End If
            Select Case strField
                Case "Qty"
                    ' Any all-zero entry such as "0" or "00" deletes the line by its line number.
                    ' If the delete fails, the code beeps and skips to ENDProc.
                    If Val(strData) = 0 Then
                        If Not objSettings.objSelOrder.ObjLines.DeleteLine(objSettings.objSelOrder.ObjLines.objSelLine.strLineNum) Then frmParent.PlayBeep() : GoTo ENDProc
                        frmParent.PlaySound("Deleted")
                    ElseIf Val(strData) < 1 Or Val(strData) > 99999 Then
                        frmParent.PlayBeep()
                        Throw New Exception("Invalid quantity, it should be between 1 and 99,999.")
                    ElseIf strData = strNull Then
                    Else
                        ' A previous unit equal to strNull is treated as unit "0" for the
                        ' comparison and for the restore.
                        If mstrPrevUnit = strNull Then
                            mstrPrevUnit = "0"
                        End If
                        ' Changing the unit deletes the line and adds it again with the typed
                        ' quantity and the unit number taken from the combo text (Val of "2-…" is
                        ' 2). DeleteLine runs first, so if AddItem then fails, the old line is
                        ' added back with its previous quantity and unit before the beep.
                        If Val(CboUnit.Text) <> Val(mstrPrevUnit) Then  'Unit Was Change
                            If Not objSettings.objSelOrder.ObjLines.DeleteLine(objSettings.objSelOrder.ObjLines.objSelLine.strLineNum) Then frmParent.PlayBeep() : GoTo ENDProc
                            If Not objSettings.objSelOrder.ObjLines.AddItem(objSettings.objSelOrder.ObjLines.objSelLine.strItem, strData, Val(CboUnit.Text)) Then objSettings.objSelOrder.ObjLines.AddItem(objSettings.objSelOrder.ObjLines.objSelLine.strItem, mstrPrevQty, Val(mstrPrevUnit)) : frmParent.PlayBeep() : GoTo ENDProc
                            frmParent.PlaySound("QtyUpdated")
                        Else 'Quantity was changed
                            ' The comparison is textual, so "05" against a previous "5" counts as
                            ' a change. Equal text calls nothing and plays no sound.
                            If strData <> mstrPrevQty Then
                                ' ReplaceQty is keyed by the item and the line's current unit
                                ' text, not by the line number.
                                If Not objSettings.objSelOrder.ObjLines.ReplaceQty(objSettings.objSelOrder.ObjLines.objSelLine.strItem, strData, objSettings.objSelOrder.ObjLines.objSelLine.strUnit) Then frmParent.PlayBeep() : GoTo ENDProc
                                frmParent.PlaySound("QtyUpdated")
                            End If
                        End If
                    End If
                Case "Unit"
                    ' UpdateUnit runs only when the line's unit text differs. For example, a line
                    ' unit of "0" with the combo on "2-CS" calls UpdateUnit(item, "0", "2").
                    If objSettings.objSelOrder.ObjLines.objSelLine.strUnit <> v_UnitTo Then
                        If Not objSettings.objSelOrder.ObjLines.UpdateUnit(objSettings.objSelOrder.ObjLines.objSelLine.strItem, objSettings.objSelOrder.ObjLines.objSelLine.strUnit, v_UnitTo) Then frmParent.PlayBeep() : GoTo ENDProc
                    End If
            End Select
' Success and each failed call reach this point. The typed digits are cleared and LoadUI re-reads
' the Prev snapshots from the selected line.
ENDProc:
            strData = ""
            LoadUI()
            blnSSU = True
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Needs the selected line's item to start with a nonzero number. For example, Val("A12") is 0,
    ''' so the button beeps and shows a message. Otherwise it chooses unit 1 and refreshes the label
    ''' and the combo, so the combo shows the "1-" entry and the buttons swap.
    ''' </summary>
    Private Sub BtnEach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEach.Click
        Try
            If Val(objSettings.objSelOrder.ObjLines.objSelLine.strItem) = 0 Then
                frmParent.PlayBeep()
                LblMessage.Text = "Enter a valid item number before selecting each."
            Else
                Try
                    mintSelUnit = 1
                    If TxtQty.Text = "" Then
                        ' Prefilling with the previous quantity makes a later Enter take the "Qty"
                        ' path instead of the unit path. The unit comparison in ProcessEnter can
                        ' then re-add the line under the newly selected unit with its old
                        ' quantity.
                        strData = mstrPrevQty
                        TxtQty.Text = strData
                    End If
                Catch ex As Exception
                    mintSelUnit = 0
                End Try
                lblUM.Text = strUM(mintSelUnit)
                RefreshUnit()
            End If
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Works like BtnEach_Click but chooses unit 0, the "0-SSU" combo entry.
    ''' </summary>
    Private Sub BtnSSU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSSU.Click
        Try
            If Val(objSettings.objSelOrder.ObjLines.objSelLine.strItem) = 0 Then
                frmParent.PlayBeep()
                LblMessage.Text = "Enter a valid item number before selecting unit."
            Else
                Try
                    mintSelUnit = 0
                    If TxtQty.Text = "" Then
                        strData = mstrPrevQty
                        TxtQty.Text = strData
                    End If
                Catch ex As Exception
                    mintSelUnit = 0
                End Try
                lblUM.Text = strUM(mintSelUnit)
                RefreshUnit()
            End If
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub
#End Region
#Region " Data Process / Validation "
    ''' <summary>
    ''' Returns the label for a unit number. Unit 0 maps to the item's standard selling unit, shown
    ''' by its UM name when that unit's flag is "Y" and as "SSU" otherwise. Other numbers return
    ''' "*", and an exception returns "*E". LblMessage is cleared on every call.
    ''' </summary>
    Private Function strUM(ByVal pintUnit As Integer) As String
        strUM = ""
        Try
            LblMessage.Text = ""
            Select Case pintUnit
                Case 0
                    ' strStdSell is compared numerically with 1 to 4, and any other number gives
                    ' "SSU". Text that cannot convert to a number throws and returns "*E".
                    Select Case mobjItem.strStdSell
                        Case 1
                            If mobjItem.strU1SS = "Y" Then
                                strUM = mobjItem.strUM1
                            Else
                                strUM = "SSU"
                            End If
                        Case 2
                            If mobjItem.strU2SS = "Y" Then
                                strUM = mobjItem.strUM2
                            Else
                                strUM = "SSU"
                            End If
                        Case 3
                            If mobjItem.strU3SS = "Y" Then
                                strUM = mobjItem.strUM3
                            Else
                                strUM = "SSU"
                            End If
                        Case 4
                            If mobjItem.strU4SS = "Y" Then
                                strUM = mobjItem.strUM4
                            Else
                                strUM = "SSU"
                            End If
                        Case Else
                            strUM = "SSU"
                    End Select
                Case 1
                    ' For order type "1", a unit numbered below the standard selling unit shows
                    ' its UM name whatever its flag. For example, with strStdSell "3", unit 2
                    ' gives strUM2, while any other order type with strU2SS "N" gives "SSU".
                    If mstrOrderType = "1" And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM = mobjItem.strUM1
                    ElseIf mobjItem.strU1SS = "Y" Then
                        strUM = mobjItem.strUM1
                    Else
                        strUM = "SSU"
                    End If
                Case 2
                    If mstrOrderType = "1" And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM = mobjItem.strUM2
                    ElseIf mobjItem.strU2SS = "Y" Then
                        strUM = mobjItem.strUM2
                    Else
                        strUM = "SSU"
                    End If
                Case 3
                    If mstrOrderType = "1" And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM = mobjItem.strUM3
                    ElseIf mobjItem.strU3SS = "Y" Then
                        strUM = mobjItem.strUM3
                    Else
                        strUM = "SSU"
                    End If
                Case 4
                    If mstrOrderType = "1" And pintUnit < Val(mobjItem.strStdSell) Then
                        strUM = mobjItem.strUM4
                    ElseIf mobjItem.strU4SS = "Y" Then
                        strUM = mobjItem.strUM4
                    Else
                        strUM = "SSU"
                    End If
                Case Else
                    strUM = "*"
            End Select
        Catch ex As Exception
            LblMessage.Text = ex.Message
            strUM = "*E"
        End Try
        Return strUM
    End Function
    ''' <summary>
    ''' Order types "1" and "5" get the credit-style unit list, and every other type gets the list
    ''' of sellable units.
    ''' </summary>
    Private Function LoadUnitCBO() As Boolean
        Try
            If mstrOrderType = "1" Then
                PopulateUnitCBO(mobjItem, True)
            ElseIf mstrOrderType = "5" Then
                PopulateUnitCBO(mobjItem, True)
            Else
                PopulateUnitCBO(mobjItem)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The list always starts with "0-SSU", and each added entry has the form "n-name" that
    ''' RefreshUnit rebuilds to select it. Units with blank names are never added. Clearing first
    ''' keeps repeated calls from duplicating entries.
    ''' </summary>
    Private Function PopulateUnitCBO(ByVal pobjItem As clsSQLItem, Optional ByVal pblnCredit As Boolean = False) As Boolean
        Try
            LblMessage.Text = ""
            CboUnit.Items.Clear()
            CboUnit.Items.Add("0-SSU")
            If pblnCredit Then
                ' These are text comparisons, so only units numbered below strStdSell are added.
                ' For example, "3" adds units 1 and 2, while "10" adds unit 1 only, because "10" >
                ' "2" is False.
                If pobjItem.strStdSell > "1" AndAlso pobjItem.strUM1.Trim.Length > 0 Then CboUnit.Items.Add("1-" & pobjItem.strUM1)
                If pobjItem.strStdSell > "2" AndAlso pobjItem.strUM2.Trim.Length > 0 Then CboUnit.Items.Add("2-" & pobjItem.strUM2)
                If pobjItem.strStdSell > "3" AndAlso pobjItem.strUM3.Trim.Length > 0 Then CboUnit.Items.Add("3-" & pobjItem.strUM3)
                If pobjItem.strStdSell > "4" AndAlso pobjItem.strUM4.Trim.Length > 0 Then CboUnit.Items.Add("4-" & pobjItem.strUM4)
            Else
                ' Adds units flagged "Y" other than the standard selling unit. For example,
                ' strStdSell "2" with units 1 and 3 flagged and named "EA" and "PL" gives "0-SSU",
                ' "1-EA", "3-PL".
                If pobjItem.strU1SS = "Y" AndAlso pobjItem.strStdSell <> "1" Then If pobjItem.strUM1.Trim.Length > 0 Then CboUnit.Items.Add("1-" & pobjItem.strUM1)
                If pobjItem.strU2SS = "Y" AndAlso pobjItem.strStdSell <> "2" Then If pobjItem.strUM2.Trim.Length > 0 Then CboUnit.Items.Add("2-" & pobjItem.strUM2)
                If pobjItem.strU3SS = "Y" AndAlso pobjItem.strStdSell <> "3" Then If pobjItem.strUM3.Trim.Length > 0 Then CboUnit.Items.Add("3-" & pobjItem.strUM3)
                If pobjItem.strU4SS = "Y" AndAlso pobjItem.strStdSell <> "4" Then If pobjItem.strUM4.Trim.Length > 0 Then CboUnit.Items.Add("4-" & pobjItem.strUM4)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            LblMessage.Text = mstrError
            Return False
        End Try
    End Function
#End Region
End Class
