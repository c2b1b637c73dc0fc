' Handles item entry and order totals for the order edit form. Typed or scanned input arrives in
' TxtEnteredData, and on Enter, ProcessEnteredData reads it as a quantity or as an item/UPC. An
' item/UPC is routed by order type to the order, credit or other validation path. The order and
' credit paths load the item into the shared mobjItem2, fill the item labels and build the unit
' combo from that item's unit fields. LoadTotalTab and UpdatePrices summarise the DgLines grid
' into the count, carton, total and problem labels, and both write LblProblemItems, so whichever
' runs last decides what it shows. Errors are caught locally, stored in mstrError and shown
' through StrMessage instead of being passed up to callers.
Partial Public Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the totals tab from the grid and returns False only when an exception is caught. A
    ''' line counts as a problem when its Price is DBNull or Val gives 0. Export is allowed only
    ''' when there is at least one line and a nonzero piece total. For example, three lines with Qty
    ''' 2, 0 and DBNull give 3 lines and 2 pieces, so the export box is checked and enabled.
    ''' </summary>
    Private Function LoadTotalTab() As Boolean

        Try


            StrMessage("", 0)

            'get total items or lines
            LblItemCnt.Text = DgLines.RowCount

            LblPieceCnt.Text = "0"

            Dim intTotalPieces = 0
            Dim intProblemCnt = 0
            Dim decProblemCnt = 0.0F
            ' Qty cells holding DBNull are skipped, so an unfilled quantity adds nothing to the
            ' piece total rather than raising.
            For intRowCnt = 0 To DgLines.RowCount - 1
                'get pieces
                If DgLines.Rows(intRowCnt).Cells("Qty").Value IsNot DBNull.Value Then
                    intTotalPieces = intTotalPieces + DgLines.Rows(intRowCnt).Cells("Qty").Value
                End If
                'get problem item count
                If DgLines.Rows(intRowCnt).Cells("Price").Value Is DBNull.Value Then
                    intProblemCnt = intProblemCnt + 1
                ElseIf Val(DgLines.Rows(intRowCnt).Cells("Price").Value) = 0 Then
                    intProblemCnt = intProblemCnt + 1
                Else
                    decProblemCnt = decProblemCnt + DgLines.Rows(intRowCnt).Cells("Price").Value
                End If

            Next
            LblPieceCnt.Text = intTotalPieces.ToString
            If intProblemCnt > 0 Then
                LblProblemItems.Text = "Lines without pricing: " & intProblemCnt
                LblProblemItems.Visible = True
            Else
                LblProblemItems.Text = "Lines without pricing: "
                LblProblemItems.Visible = False
            End If

            ' Both checks re-read the labels through Val, so they depend on the label text set
            ' just above being a plain number.
            If Val(LblItemCnt.Text) = 0 Then
                ChkExportOrder.Checked = False
                ChkExportOrder.Enabled = False
            ElseIf Val(LblPieceCnt.Text) = 0 Then
                ChkExportOrder.Checked = False
                ChkExportOrder.Enabled = False
            Else
                ChkExportOrder.Checked = True
                ChkExportOrder.Enabled = True
            End If

            ' CheckBatteryLife runs only after the totals have been written, and it is skipped
            ' when any earlier step throws.
            CheckBatteryLife()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Recomputes the order total and carton count from every grid row. Each row's Extended value
    ''' goes through Val, and a row whose value raises during that conversion is counted as an
    ''' invalid price and treated as 0. The count it writes to LblProblemItems replaces whatever
    ''' LoadTotalTab showed there.
    ''' </summary>
    Public Sub UpdatePrices()

        Try
            Dim decExtended As Single = 0
            Dim decOrdTot As Single = 0
            Dim decOrdPrice As Single = 0
            Dim intInvalidPrice As Integer = 0
            Dim intCtns = 0.0F

            For intRowCnt = 0 To DgLines.RowCount - 1

                'grab info from grid
                Try
                    decExtended = Val(DgLines.Rows(intRowCnt).Cells("Extended").Value)
                Catch ex As Exception
                    intInvalidPrice += 1
                    decExtended = 0.0
                End Try
                ' decOrdTot adds each line rounded to two decimals, while decOrdPrice keeps the
                ' unrounded sum, and only decOrdPrice is displayed. Two lines of 1.004 each
                ' therefore give 2.00 in decOrdTot and 2.008 in decOrdPrice, which displays as
                ' "2.01".
                decOrdTot = decOrdTot + Val(decExtended.ToString("N2"))
                decOrdPrice = decOrdPrice + decExtended

                'grab total cartons
                If DgLines.Rows(intRowCnt).Cells("UM").Value = "CTN" Then
                    intCtns = intCtns + Val(DgLines.Rows(intRowCnt).Cells("Qty").Value)
                End If
            Next

            If intInvalidPrice > 0 Then
                LblProblemItems.Text = "Lines without pricing: " & intInvalidPrice
                LblProblemItems.Visible = True
            Else
                LblProblemItems.Text = "Lines without pricing: "
                LblProblemItems.Visible = False
            End If

            LblOrdTot.Text = decOrdPrice.ToString("N2")
            LblTotCtns.Text = "Cartons: " & intCtns.ToString

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Filters keystrokes in the entry box up to a 15-digit limit. Enter is marked handled here
    ''' because ProcessEnteredData already ran from the KeyDown event, which WinForms raises before
    ''' KeyPress. Backspace passes through untouched.
    ''' </summary>
    Private Sub TxtEnteredData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtEnteredData.KeyPress

        Try
            Dim strText As String = TxtEnteredData.Text.Trim
            Dim intMaxLength As Integer = 15

            Select Case e.KeyChar
                'check for enter key
                Case ChrW(Keys.Enter)
                    e.Handled = True
                    'numeric
                Case "0"c To "9"c
                    'check if text is to long
                    If strText.Length - TxtEnteredData.SelectionLength >= intMaxLength Then
                        PlayBeep()
                        e.Handled = True
                        StrMessage("UPC cannot be greater than " & intMaxLength.ToString & " numbers.", 0)
                    End If
                    'backspace
                Case ChrW(Keys.Back)
                    'other characters
                Case Else
                    ' A non-digit typed into an empty box starts a search keyed on that character.
                    ' The character itself is still beeped at and rejected, so the box only ever
                    ' receives digits.
                    If strText.Length = 0 Then
                        'check if value entered is alphabetic
                        PerformSearch(e.KeyChar)
                        PlayBeep()
                        e.Handled = True
                        StrMessage("Not a valid number (" & e.KeyChar & ")", 0)
                    Else
                        PlayBeep()
                        e.Handled = True
                        StrMessage("Not a valid number (" & e.KeyChar & ")", 0)
                    End If
            End Select
            Exit Sub

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the trimmed text into mstrEnteredData on every key. On Enter it hands that value to
    ''' ProcessEnteredData, which is where all item and quantity handling begins.
    ''' </summary>
    Private Sub TxtEnteredData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtEnteredData.KeyDown
        Try
            mstrEnteredData = TxtEnteredData.Text.Trim

            Select Case e.KeyCode
                Case Keys.Enter
                    ProcessEnteredData(mstrEnteredData)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub TxtEnteredData_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEnteredData.Validated
    End Sub

    ''' <summary>
    ''' Double-clicking the box opens the 10-key entry with "Item" as its argument.
    ''' </summary>
    Private Sub TxtEnteredData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEnteredData.DoubleClick
        Load10Key("Item")
    End Sub

    ''' <summary>
    ''' Routes input by trimmed length. Fewer than 4 characters is a quantity for the current item,
    ''' and 4 or more is a new item/UPC. For example, "12" after an item sets mintQty to 12, while
    ''' "012345" becomes mstrItemUPC. True means only that the input was routed, since each
    ''' validation routine reports its own failures. False means the input was rejected here, with a
    ''' beep, a message and a cleared entry box.
    ''' </summary>
    Public Function ProcessEnteredData(ByVal pstr As String) As Boolean
        Dim intLen As Integer = pstr.Trim.Length
        Try
            'see if nothing has been entered
            If intLen = 0 Then
                Throw New Exception("Enter item/upc number before pressing Enter")
            End If

            'if item nbr has been entered then check if keyed value is qty or item number
            If intLen < 4 Then
                'error enter item num first check
                If mstrItemUPC.Trim.Length = 0 Then
                    Throw New Exception("Enter item/upc number before entering a quantity")
                End If
                'if length of data entered is < 4 then this is a qty
                mintQty = Val(pstr.Trim)
                ValidateQty(mintQty)
            Else
                mstrItemUPC = pstr.Trim
                'Choose which routine to call based on order type
                Select Case objSettings.objSelOrder.IntType
                    Case 0
                        ValidateItemForOrder(mstrItemUPC)
                    Case 1
                        ValidateItemForCredit(mstrItemUPC)
                    Case Else
                        ValidateItemForOther(mstrItemUPC)
                End Select
            End If
            Return True

        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            FocusOnEnteredDataBox(pstr)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Puts focus back on the entry box and empties it ready for the next scan. Any exception is
    ''' swallowed so that this step never interrupts the caller's error handling.
    ''' </summary>
    Private Sub FocusOnEnteredDataBox(ByVal pstr As String)

        Try
            TxtEnteredData.Focus()
            TxtEnteredData.Text = ""
            TxtEnteredData.Select(0, pstr.Length)
        Catch ex As Exception
            'just move on
            'don't throw any message
        End Try
    End Sub

    ''' <summary>
    ''' When the lookup succeeds and returns an item number, that number replaces the scanned code.
    ''' A scanned UPC is therefore stored in mstrItemUPC, and passed to AddItemLineNew along with 1,
    ''' as the item number. Nothing is added when the lookup returns False.
    ''' </summary>
    Public Sub ValidateItemForOrder(ByVal pstr As String)
        Try
            'GetItemDetailsForOrder
            If GetItemDetailsForOrder(pstr) Then
                If mobjItem2.strItemNum.Length > 0 Then
                    pstr = mobjItem2.strItemNum.Trim
                    mstrItemUPC = pstr
                End If
                AddItemLineNew(pstr, 1)
                FocusOnEnteredDataBox(pstr)
            End If

        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds mobjItem2 for the entered code and fills the item labels. A 6-character code is
    ''' first tried as a direct item number through LoadItem. Any code not resolved that way goes to
    ''' FindViaDACLogic. Both found paths must pass CanItemBeOrdered before the unit combo is
    ''' loaded. Each step is appended to objSettings.strDBCnnLog, and any failure is shown, clears
    ''' the entry box and returns False.
    ''' </summary>
    Private Function GetItemDetailsForOrder(ByVal pstr As String) As Boolean
        '***********************************************************************
        'This module is called after the user scans the item number and blends
        'the itemmaster table values with the new barcodes table values.
        'Because items require more than 1 record in the barcodes table this
        'module was rewritten to look at that record and then return the values
        '***********************************************************************
        Dim blnFoundCodeStatus As Boolean = False
        Dim pstrMessage As String = ""
        Try
            objSettings.strDBCnnLog &= "GetItemDetailsForOrder: " & vbCrLf
            'clean up mobjItem2
            If mobjItem2 IsNot Nothing Then
                objSettings.strDBCnnLog &= "...clean up mobjItem2 " & vbCrLf
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If

            mobjItem2 = New clsSQLItem

            'See if we have a 6 digit item number
            If pstr.Length = 6 Then
                'Try to find the item number
                If mobjItem2.LoadItem(pstr) Then
                    objSettings.strDBCnnLog &= "...LoadItem: " & pstr & "." & vbCrLf
                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    LblQOH.Text = "QOH: " & mobjItem2.strSSUQOH.Trim
                    LblQty.Text = " "
                    ' A failed last-order lookup only blanks its label and does not stop the item
                    ' from being accepted.
                    Try
                        LblLastOrdered.Text = mobjItem2.GetLastOrder(TxtCustNo.Text, TxtEnteredData.Text)
                    Catch ex As Exception
                        LblLastOrdered.Text = ""
                    End Try

                    If Not CanItemBeOrdered(pstrMessage) Then
                        Throw New Exception(pstrMessage)
                    End If

                    LoadUnitCBOForOrder(mobjItem2)
                    Return True
                End If

            End If
            'didn't find item here. Try other searches
            If Not blnFoundCodeStatus Then
                objSettings.strDBCnnLog &= "...FindViaDACLogic: " & pstr & "." & vbCrLf
                mobjItem2.FindViaDACLogic(pstr, "None")
                'if value blank then unknown item
                If mobjItem2.strItem.Trim.Length > 0 Then
                    'If value returned is not in file then double check
                    If mobjItem2.strItem = "Not in File" Then
                        PlaySound("NotFound")

                        ' Answering No turns a "Not in File" result into an error. Answering Yes
                        ' continues and adds the unlisted item.
                        Dim intReply As Integer = MsgBox("Item not on file, Add anyway?", vbYesNo, "CALRODOR Express- Add to Order?")
                        If intReply = vbYes Then
                            objSettings.strDBCnnLog &= "...Item not on file, Add anyway? Yes." & vbCrLf
                        Else
                            Throw New Exception("Item not found.")
                        End If
                    End If
                    'Item should be on file here
                    'populate fields
                    If mobjItem2.strItemNum = "000000" Then
                        mobjItem2.strItemNum = pstr
                    Else
                        TxtEnteredData.Text = mobjItem2.strItemNum
                    End If

                    TxtEnteredData.Text = mobjItem2.strItemNum

                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim

                    LblQOH.Text = "QOH: " & mobjItem2.strSSUQOH.Trim
                    LblQty.Text = " "
                    Try
                        LblLastOrdered.Text = mobjItem2.GetLastOrder(lblCustomer.Text, TxtEnteredData.Text)
                    Catch ex As Exception
                        LblLastOrdered.Text = ""
                    End Try
                    'If the item is found, then have user enter the quantity
                    If Not CanItemBeOrdered(pstrMessage) Then
                        Throw New Exception(pstrMessage)
                    End If

                    LoadUnitCBOForOrder(mobjItem2)
                    Return True
                Else
                    objSettings.strDBCnnLog &= "...Item: " & mobjItem2.strItem.Trim & "." & vbCrLf

                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim

                    LblQOH.Text = "QOH: " & mobjItem2.strSSUQOH.Trim
                    LblQty.Text = " "
                    Return False
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            objSettings.strDBCnnLog &= "***: " & mstrError & "." & vbCrLf
            StrMessage(mstrError, 0)

            TxtEnteredData.Text = ""
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gates mobjItem2 against the exclude, authorization and status flags. When intModeIndex is 0,
    ''' each flag asks for confirmation. In any other mode the same flags refuse outright. On
    ''' refusal the method returns False with the reason in pstrMessage, and GetItemDetailsForOrder
    ''' raises that reason as its error.
    ''' </summary>
    Private Function CanItemBeOrdered(ByRef pstrMessage As String) As Boolean
        Try
            If objSettings.intModeIndex = 0 Then
                ' Because this is ElseIf, an item flagged for both kinds of exclude is prompted
                ' only for book exclude, while the authorization check below always runs
                ' separately.
                If mobjItem2.strBkExclude = "Y" Then
                    PlayBeep()
                    pstrMessage = "Are you sure you want to order this BOOK EXCLUDE item?"
                    If MsgBox(pstrMessage, vbYesNo, "Book Exclude Item") = vbNo Then
                        Throw New Exception("Book exclude item has not been added.")
                    End If
                ElseIf mobjItem2.strRtlBkExclude = "Y" Then
                    PlayBeep()
                    pstrMessage = "Are you sure you want to order this RETAIL BOOK EXCLUDE item?"
                    If MsgBox(pstrMessage, vbYesNo, "Retail Book Exclude Item") = vbNo Then
                        Throw New Exception("Retail book exclude item has not been added.")
                    End If
                End If

                If mobjItem2.strAuthReq = "Y" Then
                    PlayBeep()
                    pstrMessage = "Are you sure you want to order this AUTHORIZED item?"
                    If MsgBox(pstrMessage, vbYesNo, "Authorization Required") = vbNo Then
                        Throw New Exception("Authorized item has not been added.")
                    End If
                End If
            Else
                If mobjItem2.strBkExclude = "Y" Then
                    PlayBeep()
                    pstrMessage = "Book exclude item can't be ordered."
                    MsgBox(pstrMessage, vbExclamation, "Book Exclude Item")
                    Throw New Exception(pstrMessage)
                ElseIf mobjItem2.strRtlBkExclude = "Y" Then
                    PlayBeep()
                    pstrMessage = "Retail book exclude item can't be ordered."
                    MsgBox(pstrMessage, vbExclamation, "Retail Book Exclude Item")
                    Throw New Exception(pstrMessage)
                End If

                If mobjItem2.strAuthReq = "Y" Then
                    PlayBeep()
                    pstrMessage = "This is an authorized item and can't be ordered."
                    MsgBox(pstrMessage, vbExclamation, "Authorization Required")
                    Throw New Exception(pstrMessage)
                End If
            End If

            ' Status "D" or "I" marks the item inactive. A positive substitute number only leads
            ' to a Yes/No prompt, and this method does not swap mobjItem2 for the substitute.
            If mobjItem2.strStatus = "D" Or mobjItem2.strStatus = "I" Then
                If Val(mobjItem2.strSubItem.Trim) > 0 Then
                    'check if this is OK to order item
                    PlayBeep()
                    pstrMessage = "This item is inactive, would you like to order it's substitute?"
                    If MsgBox(pstrMessage, vbYesNo, "Substitute Item") = vbNo Then
                        Throw New Exception("Substitute item has not been added.")
                    End If
                Else
                    PlayBeep()
                    pstrMessage = "This is an inactive item and can't be ordered."
                    MsgBox(pstrMessage, vbExclamation, "Inactive Item")
                    Throw New Exception(pstrMessage)
                End If
            End If

            pstrMessage = ""
            Return True
        Catch ex As Exception
            pstrMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists units for an order. "0-SSU" is always first and is the default selection. Units 1 to 4
    ''' are added when their flag is "Y" or "1", unless that unit is the standard sell unit. For
    ''' example, strU2SS "Y" with strStdSell "2" leaves unit 2 out. The leading digit of each entry
    ''' is the unit's index.
    ''' </summary>
    Public Function LoadUnitCBOForOrder(ByVal pobjItem As clsSQLItem) As Boolean

        Try
            CboItemUnit.Items.Clear()

            'let user select stocking unit for all items
            CboItemUnit.Items.Add("0-SSU")

            If pobjItem.strU1SS = "Y" Or pobjItem.strU1SS = "1" Then
                If pobjItem.strStdSell.Trim <> "1" Then
                    CboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                End If
            End If

            If pobjItem.strU2SS = "Y" Or pobjItem.strU2SS = "1" Then
                If pobjItem.strStdSell.Trim <> "2" Then
                    CboItemUnit.Items.Add("2-" & pobjItem.strUM2)
                End If
            End If

            If pobjItem.strU3SS = "Y" Or pobjItem.strU3SS = "1" Then
                If pobjItem.strStdSell.Trim <> "3" Then
                    CboItemUnit.Items.Add("3-" & pobjItem.strUM3)
                End If
            End If

            If pobjItem.strU4SS = "Y" Or pobjItem.strU4SS = "1" Then
                If pobjItem.strStdSell.Trim <> "4" Then
                    CboItemUnit.Items.Add("4-" & pobjItem.strUM4)
                End If
            End If

            CboItemUnit.SelectedIndex = 0

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks the item up for a credit and refocuses the entry box only on success. The lookup reads
    ''' TxtEnteredData itself, so pstr is used only for the refocus.
    ''' </summary>
    Public Sub ValidateItemForCredit(ByVal pstr As String)
        Try
            'GetItemDetailsForOrder
            If GetItemDetailsForCredit() Then
                FocusOnEnteredDataBox(pstr)
            End If

        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the order lookup but reads the code straight from TxtEnteredData. It skips
    ''' CanItemBeOrdered and the last-order label. A guaranteed-return flag of "N" only shows a
    ''' notice and does not block the credit. The notice appears on the direct 6-character path, and
    ''' on the search path only when IntType is 1.
    ''' </summary>
    Private Function GetItemDetailsForCredit() As Boolean
        '***********************************************************************
        'This module is called after the user scans the item number and blends
        'the itemmaster table values with the new barcodes table values.
        'Because items require more than 1 record in the barcodes table this
        'module was rewritten to look at that record and then return the values
        '***********************************************************************
        Dim blnFoundCodeStatus As Boolean = False
        Try
            'clean up mobjItem2
            If mobjItem2 IsNot Nothing Then
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If
            mobjItem2 = New clsSQLItem

            'See if we have a 6 digit item number
            If TxtEnteredData.Text.Trim.Length = 6 Then
                'Try to find the item number
                If mobjItem2.LoadItem(TxtEnteredData.Text) Then
                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim

                    If mobjItem2.strGuReturn = "N" Then
                        MsgBox("This item is not a guaranteed return item.")
                    End If

                    LoadUnitCBOForCredit(mobjItem2)
                    Return True
                End If
            End If

            'didn't find item here. Try other searches
            If Not blnFoundCodeStatus Then
                mobjItem2.FindViaDACLogic(TxtEnteredData.Text, "None")
                'If value blank then unknownn
                If mobjItem2.strItem.Trim.Length > 0 Then
                    'If value returned is not in file then double check
                    If mobjItem2.strItem = "Not in File" Then
                        PlaySound("NotFound")
                        Dim intReply As Integer = MsgBox("Item not on file, Add anyway?", vbYesNo, "CALRODOR Express- Add to Order?")
                        If intReply <> vbYes Then
                            Throw New Exception("Item not found.")
                        End If
                    End If
                    'Item should be on file here
                    'populate fields
                    If mobjItem2.strItemNum = "000000" Then
                        mobjItem2.strItemNum = TxtEnteredData.Text
                    Else
                        TxtEnteredData.Text = mobjItem2.strItemNum
                    End If

                    TxtEnteredData.Text = mobjItem2.strItemNum

                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim

                    If objSettings.objSelOrder.IntType = 1 And mobjItem2.strGuReturn = "N" Then
                        MsgBox("This item is not a guaranteed return item.")
                    End If
                    LoadUnitCBOForCredit(mobjItem2)
                    Return True
                Else
                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    Return False
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Credit units run from "0-SSU" up to the unit just below the standard sell unit, with no
    ''' per-unit flags checked. For example, strStdSell "3" gives 0-SSU, 1 and 2. A value outside 1
    ''' to 4 leaves only 0-SSU.
    ''' </summary>
    Public Function LoadUnitCBOForCredit(ByVal pobjItem As clsSQLItem) As Boolean

        Try
            CboItemUnit.Items.Clear()

            'let user select stocking unit for all items
            CboItemUnit.Items.Add("0-SSU")

            Select Case pobjItem.strStdSell.Trim
                Case 1
                Case 2
                    CboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                Case 3
                    CboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                    CboItemUnit.Items.Add("2-" & pobjItem.strUM2)
                Case 4
                    CboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                    CboItemUnit.Items.Add("2-" & pobjItem.strUM2)
                    CboItemUnit.Items.Add("3-" & pobjItem.strUM3)
            End Select
            CboItemUnit.SelectedIndex = 0

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Refocuses the entry box only when GetItemDetailsForOther returns True, and any exception is
    ''' shown with a beep.
    ''' </summary>
    Public Sub ValidateItemForOther(ByVal pstr As String)
        Try
            If GetItemDetailsForOther() Then
                FocusOnEnteredDataBox(pstr)
            End If

        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try

    End Sub

End Class
