' Looks up order lines from a typed item number, drives a 10-key pad dialog that calls back into
' this form, and saves, sends, templates, deletes and closes the order held in
' objSettings.objSelOrder. Pressing Enter in TxtItemNum selects matching rows in DgLines. Btn10Key
' opens the pad modally with this form as its parent, and the pad can call UpdateCustBox,
' UpdateItemBox or UpdateUnitBox. Send, template and exit all run PerformSave first, which copies
' the form fields into the order and saves it. PerformClose clears the selected customer and
' cleans up the order before closing the form.
Partial Public Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

    Private Sub TxtItemNum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtItemNum.KeyDown

        Try

            Dim strTextBox As String = TxtItemNum.Text
            Select Case e.KeyCode
                ' Only Enter starts a lookup, so typing or scanning builds up the number without
                ' searching on each key.
                Case Keys.Enter
                    ' If there's a value in the textbox and carriage return is hit.
                    HighLightItemInGrid(strTextBox)
                Case Else
                   mstrError = e.KeyCode
            End Select

        Catch Ex As Exception
            mstrError = Ex.Message
            StrMessage(mstrError, 1)
        End Try

    End Sub


    ''' <summary>
    ''' Every row whose Item cell equals the search text is selected, and the grid scrolls to each
    ''' match in turn, so the last match ends up as the first displayed row.
    ''' </summary>
    Private Sub HighLightItemInGrid(ByVal pstrItemNum As String)
        Try
            ' The previous clsSQLItem is cleaned up before it is replaced, so mobjItem2 never
            ' holds more than one.
            If mobjItem2 IsNot Nothing Then
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If

            mobjItem2 = New clsSQLItem
            Dim strVendorItemNumber As String = ""
            ' The length test uses the trimmed text, but both branches compare or look up the
            ' untrimmed value. Text longer than 6 characters goes through FindViaDACLogic, and
            ' only the part before the first hyphen is matched, so a result of "1234-5" selects
            ' rows whose Item is "1234".
            If pstrItemNum.Trim.Length > 6 Then
                strVendorItemNumber = mobjItem2.FindViaDACLogic(pstrItemNum, "None").Split("-")(0)  'Trying to see if its a dac code.
                For i As Int16 = 0 To DgLines.Rows.Count - 1
                    If DgLines.Rows(i).Cells("Item").Value = strVendorItemNumber Then
                        DgLines.Rows(i).Selected = True
                        DgLines.FirstDisplayedScrollingRowIndex = CInt(i)
                    End If
                Next
            Else
                For i As Int16 = 0 To DgLines.Rows.Count - 1
                    If DgLines.Rows(i).Cells("Item").Value = pstrItemNum Then
                        DgLines.Rows(i).Selected = True
                        DgLines.FirstDisplayedScrollingRowIndex = CInt(i)
                    End If
                Next
            End If
            ' Selecting all the text lets the next scan or entry replace the old number instead of
            ' adding to it.
            TxtItemNum.SelectAll()
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Passing "Item" means the pad opens with blnTopLeft False and is prefilled from
    ''' TxtEnteredData.
    ''' </summary>
    Private Sub Btn10Key_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn10Key.Click
        Try
            Call Load10Key("Item")
        Catch ex As Exception
            StrMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' The item box is cleared first. Then the pad gets this form as frmParent and the field name,
    ''' and for any field other than "Cust" it is prefilled with the trimmed TxtEnteredData.
    ''' </summary>
    Private Sub Load10Key(ByVal pstrField As String)
        ' Loads appropriate form to use 10 Key Pad.
        Try
            TxtItemNum.Text = ""
            Dim dia10Key As New DiaZALVERIA10KeyLg
            If dia10Key.frmParent Is Nothing Then dia10Key.frmParent = Me
            dia10Key.strField = pstrField
            Select Case pstrField
                Case "Cust"
                    dia10Key.blnTopLeft = True
                Case Else
                    dia10Key.blnTopLeft = False
                    dia10Key.TxtItem.Text = TxtEnteredData.Text.Trim
            End Select
                ' ShowDialog blocks until the pad is dismissed, so the focus and selection steps
                ' below run only after it closes.
                dia10Key.ShowDialog()
                dia10Key.Close()

                dia10Key = Nothing
            ' Selecting all of TxtEnteredData and focusing it lets the next entry overwrite the
            ' data just used.
            TxtEnteredData.Select(0, TxtEnteredData.Text.Length)
            TxtEnteredData.Focus()
        Catch ex As Exception
            StrMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' The order controls are enabled only when ValidateCustomer accepts the number, and that same
    ''' result goes back to the pad. An exception shows its message and returns False.
    ''' </summary>
    Public Function UpdateCustBox(ByVal pstr As String) As Boolean
        ' Updates the Customer Number textbox from the 10 Key Pad dialog box
        Try
            ' Put in the customer number.
            TxtCustNo.Text = pstr

            If ValidateCustomer() Then
                ' if the customer is OK, set enable.
                EnableOrder(True)
                Return True
            Else
                ' if the customer is not OK, set disabled.
                EnableOrder(False)
                Return False
            End If
        Catch ex As Exception
            StrMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    Public Function UpdateItemBox(ByVal pstr As String) As Boolean
        ' Updates the Item textbox from the 10 Key Pad dialog box
        Try
            TxtEnteredData.Text = pstr
            ' The pad receives ProcessEnteredData's result unchanged, so it can tell whether the
            ' entry was accepted.
            Return ProcessEnteredData(pstr)
        Catch ex As Exception
            StrMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True selects index 0 and False selects index 1, so CboItemUnit must hold at least two
    ''' entries. Otherwise the exception returns False with no message shown.
    ''' </summary>
    Public Function UpdateUnitBox(ByVal pblnSSU As Boolean) As Boolean
        ' Updates the item unit selection from the 10 Key Pad dialog box
        Try
            If pblnSSU Then
                Me.CboItemUnit.SelectedIndex = 0
            Else
                Me.CboItemUnit.SelectedIndex = 1
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The steps run in this order: save, version check, account activation, empty-order check,
    ''' confirmation, send, receiving-number update, close. A failure after the save still leaves
    ''' the order saved, with the form open.
    ''' </summary>
    Private Sub BtnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSend.Click
        'Sending POS will be different.
        Try
            Try
                'First Save; PerformSave reports its own failure, and an order not saved is not sent.
                If Not PerformSave() Then Exit Sub
                'Then  Do account checks.
                If DateAdd(DateInterval.Day, 60, dateToExpire) < Today Then
                    'Most recent version is 60 days newer than your version.  Need to update before you can send anything.
                    If Not objSettings.objHostServer.TestDeviceCnnForSend() Then
                        ' Reached when dateToExpire is more than 60 days past and
                        ' TestDeviceCnnForSend fails. For example, expiry 70 days ago plus 60 days
                        ' is 10 days ago, which is before today. Disabling the button stops
                        ' further sends.
                        StrMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        BtnSend.Enabled = False
                        Exit Sub
                    End If
                ElseIf dateToExpire < Today Then
                    'Still acceptable version, but bug fixes have been sent out.
                    If Not objSettings.objHostServer.TestDeviceCnnForSend() Then
                        ' Reached when expiry is past by 60 days or fewer. For example, 30 days
                        ' ago plus 60 is 30 days ahead, so the first test fails and this one
                        ' holds. It only warns, and the send goes on.
                        StrMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        BtnSend.Enabled = True
                    End If
                Else
                    'Not out of date yet to send.
                    BtnSend.Enabled = True
                End If
            Catch Exp As Exception
                ' An exception from the version check is only recorded here, so the send still
                ' continues to the account check.
                mstrError = Exp.Message
            End Try

            'Activate account.  
            If Not objSettings.objHostServer.ActivateAccount(False) Then
                ' A failed activation allows exactly one retry. Cancel, or a second failure, ends
                ' the send with the order saved but not sent.
                If MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection") = MsgBoxResult.Retry Then
                    If Not objSettings.objHostServer.ActivateAccount(False) Then
                        MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            'Must have cart with atleast one line to send..
            If objSettings.objSelOrder.ObjLines.intCount = 0 Then
                ' Exceptions thrown here reach the outer Catch and are shown in a MsgBox. The form
                ' stays open.
                Throw New Exception("You can't send an empty order.")
            End If

            ' Any answer other than OK leaves the order saved but unsent, with the form still
            ' open.
            If MsgBox("Are you sure you want to send this order?  No changes can be made after sending. Click OK to send the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Send Order?") <> MsgBoxResult.Ok Then Exit Sub

            If Not objSettings.objSelOrder.SendCurrentOrder Then
                Throw New Exception("Could not send order.")
            End If

            'Increment receiving number.
            objSettings.strRCVCode += 1
            ' The receiving number is increased only after SendCurrentOrder succeeds, and
            ' SaveModeSettings stores it before the form closes.
            objSettings.SaveModeSettings()

            PerformClose()
            Exit Sub

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub


    Private Sub BtnSaveAsTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveAsTemplate.Click
        Try
            
            ' A failed save has already shown its own message, so nothing more is reported here
            ' and no template is made.
            If PerformSave() Then
                If Not objSettings.objSelOrder.SaveOrderAsTemplate Then
                    ' A template failure is reported through the order's StrError in a MsgBox, and
                    ' the saved order is kept.
                    Throw New Exception(objSettings.objSelOrder.StrError)
                End If

                StrMessage("Order Template saved.", 0)
            End If

        Catch ex As Exception
             MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' On success the customer, order ID, type, route, status and audio setting are stored, and
    ''' True is returned. Any failure shows its message through StrMessage and returns False, so
    ''' callers only need to check the result.
    ''' </summary>
    Private Function PerformSave() As Boolean
        Try
            'Must do regular saving.
            StrMessage("", 0)
            objSettings.blnAudioFeedback = Me.ChkAudio.Checked
            objSettings.SaveSettings()

            objSettings.objSelOrder.StrCustNum = TxtCustNo.Text
            If TxtRemoteOrderNo.Text.Trim.Length > 0 Then
                ' A blank box leaves IntOrderID unchanged. Non-numeric text makes CInt throw,
                ' which skips SaveOrder and returns False.
                objSettings.objSelOrder.IntOrderID = CInt(TxtRemoteOrderNo.Text)
            End If


            Dim mstrTempOrderType As String = CboOrderType.Text
            ' Only "0-Order" and "1-Credit" set StrRoute, to an empty string or "CR". The other
            ' types keep the order's current route, and unmatched text leaves IntType unchanged.
            Select Case mstrTempOrderType
                Case "0-Order"
                    objSettings.objSelOrder.IntType = 0
                    objSettings.objSelOrder.StrRoute = ""
                Case "1-Credit"
                    objSettings.objSelOrder.IntType = 1
                    objSettings.objSelOrder.StrRoute = "CR"
                Case "3-Pre-book"
                    objSettings.objSelOrder.IntType = 3
                Case "2-Labels"
                    objSettings.objSelOrder.IntType = 2
                Case "4-Retail"
                    objSettings.objSelOrder.IntType = 4
            End Select

            ' A checked export box gives IntStatus 1; otherwise the status is 0.
            If Me.ChkExportOrder.Checked = True Then
                objSettings.objSelOrder.IntStatus = 1
            Else
                objSettings.objSelOrder.IntStatus = 0
            End If

            If Not objSettings.objSelOrder.SaveOrder Then
                Throw New Exception(objSettings.objSelOrder.StrError)
            End If
            StrMessage("Order saved.", 0)

            ' Writing the saved IntOrderID back means the next save sends the same ID through the
            ' CInt step above.
            TxtRemoteOrderNo.Text = objSettings.objSelOrder.IntOrderID


            Return True
        Catch Ex As Exception
            mstrError = Ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function


    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Try
            StrMessage("", 0)
            ' PerformSave's result is ignored, so a failed save shows its message but the form
            ' still closes.
            Me.PerformSave()

            PerformClose()
        Catch Ex As Exception
            mstrError = Ex.Message
            StrMessage(mstrError, 0)
        End Try

    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Try
            ' The three confirmations are asked only when a customer number is entered. With a
            ' blank customer number the order is deleted without any prompt. Cancel at any step
            ' leaves the order and form as they are.
            If Me.TxtCustNo.Text.Trim <> "" Then
                'Confirm 1 time
                Call PlayBeep()
                If MsgBox("Are you sure you want to delete this order?  Click OK to delete the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then Exit Sub

                'Confirm 2 times to be safe.
                Call PlayBeep()
                If MsgBox("DELETE IS PERMANENT!  ARE YOU SURE YOU WANT TO DELETE THIS ORDER?", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then Exit Sub

                Call PlayBeep()
                'confirm 3 times to be REAAALLLY Safe.
                If MsgBox("LAST CHANCE! CLICK OK TO PERMANENTLY DELETE THIS ORDER FROM THE DEVICE.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then Exit Sub

            End If

            ' DeleteOrder's result is not checked, and the form closes straight after it.
            objSettings.objSelOrder.DeleteOrder()
            Call PerformClose()
        Catch Ex As Exception
            mstrError = Ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The selected customer is cleared and the order's Cleanup runs before Close. objSelOrder
    ''' itself is not set to Nothing here.
    ''' </summary>
    Private Sub PerformClose()
        'This will do clean up as well as closing the form.
        Try
            'Cleanup the customer.
            If objSettings.objCustomers.objSelCustomer IsNot Nothing Then
                objSettings.objCustomers.objSelCustomer = Nothing
            End If
            If objSettings.objSelOrder IsNot Nothing Then
                objSettings.objSelOrder.Cleanup()
            End If


            'Close the form
            Me.Close()
        Catch Ex As Exception
            mstrError = Ex.Message
            StrMessageBox(mstrError, 1)
        End Try

    End Sub


    Private Sub TxtEnteredData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEnteredData.TextChanged

    End Sub
End Class
