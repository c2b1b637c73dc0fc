' Loads scans from the configured scanner or file into the selected order's lines, and handles
' editing of those lines on the order form. The dump button picks a reader by
' objSettings.intScanType. Each Receive function fills the shared mclsBarCodes, then
' ProcessScanCodes walks it to add items and apply quantity codes, and the grid and prices are
' refreshed afterwards. Grid mouse clicks store the chosen line in mstrSelItemNo, mstrSelUnit and
' the row and column fields, which the delete, quantity and edit-line routines read later, so a
' click must come before them. Failures are kept in mstrError and most are shown through
' StrMessage at level 1.
Imports System.IO

Partial Public Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the CSV file named in objSettings.strPathFileLoadCSV, returning True on success and
    ''' False with mstrError set on failure. Any deletion error is replaced by a message naming the
    ''' path. File.Delete raises no error when the file does not exist, so a missing file still
    ''' returns True.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean
        Dim strPathFileLoadCSV As String
        Dim ei As Exception

        Try
            strPathFileLoadCSV = objSettings.strPathFileLoadCSV
            ' Clears the status line before work so an old message does not stay shown.
            StrMessage("", 0)

            Try
                File.Delete(strPathFileLoadCSV)
            Catch ei
                Throw New Exception("Could not delete file " & strPathFileLoadCSV)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only for the five scan types that BtnScannerDump_Click branches on; any other value of
    ''' intScanType returns False. A failure reading the setting also returns False, with mstrError
    ''' set.
    ''' </summary>
    Private Function ValidScannerForLoad() As Boolean
        Try
            Select Case objSettings.intScanType
                Case ScanType.DEPFlash, ScanType.TextFile, ScanType.CSVFile, ScanType.Opticon9728, ScanType.Motorola3070
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads scans from the scanner or file chosen by intScanType and adds them to the selected
    ''' order. mblnAlreadyLoaded records that the device still holds data already loaded, so a later
    ''' dump from the device asks before loading the same scans again. Each failure path throws with
    ''' mstrError as its message, so the error already set by the receive routine reaches the status
    ''' line once more through the Catch.
    ''' </summary>
    Private Sub BtnScannerDump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnScannerDump.Click
        Dim blnOK As Boolean
        Try
            ' The wait cursor is reset to Arrow on both the normal path and the Catch path.
            Me.Cursor = Cursors.WaitCursor

            Select Case objSettings.intScanType
                Case ScanType.DEPFlash
                    ' Because of OrElse, the prompt shows only when items were already loaded. Of
                    ' Yes, No and Cancel, only Yes reloads; the other two leave the order
                    ' untouched.
                    If Not mblnAlreadyLoaded OrElse MsgBox("Items have already been loaded, would you like to load these items again?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") = MsgBoxResult.Yes Then
                        ' The device clock is set before reading. Its result is not checked, so a
                        ' failed set only shows a status message and the load goes on.
                        SetTime()

                        blnOK = ReceiveData()
                        If Not blnOK Then
                            Throw New Exception(mstrError)
                        End If

                        ' When the scanner is cleared the flag goes back to False, since nothing
                        ' loaded remains on it. If clearing fails or is turned off, the flag stays
                        ' True so the next dump asks first.
                        If objSettings.blnClearScanner Then
                            If Not Clear() Then
                                StrMessage("Items loaded and scanner could not be cleared.", 1)
                                mblnAlreadyLoaded = True
                            Else
                                StrMessage("Items loaded and scanner cleared.", 0)
                                mblnAlreadyLoaded = False
                            End If
                        Else
                            mblnAlreadyLoaded = True
                        End If
                    End If

                ' File sources keep no loaded flag, so pressing the button again reads the file
                ' again without a prompt.
                Case ScanType.TextFile
                    blnOK = ReceiveDataViaText()
                    If Not blnOK Then
                        Throw New Exception(mstrError)
                    End If

                Case ScanType.CSVFile
                    blnOK = ReceiveDataViaCSV()
                    If Not blnOK Then
                        Throw New Exception(mstrError)
                    End If

                Case ScanType.Opticon9728
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")

                Case ScanType.Motorola3070
                    ' Follows the same reload prompt and clear-flag rules as the DEPFlash branch,
                    ' but uses ReceiveDataViaCS3070 and ClearCS3070 and does not set the device
                    ' time.
                    If Not mblnAlreadyLoaded OrElse MsgBox("Items have already been loaded, would you like to load these items again?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") = MsgBoxResult.Yes Then
                        blnOK = ReceiveDataViaCS3070()
                        If Not blnOK Then
                            Throw New Exception(mstrError)
                        End If

                        If objSettings.blnClearScanner Then
                            If Not ClearCS3070() Then
                                StrMessage("Items loaded and scanner could not be cleared.", 1)
                                mblnAlreadyLoaded = True
                            Else
                                StrMessage("Items loaded and scanner cleared.", 0)
                                mblnAlreadyLoaded = False
                            End If
                        Else
                            mblnAlreadyLoaded = True
                        End If
                    End If

                Case Else
                    ' Unknown scan types end in the Catch, which shows this text on the status
                    ' line.
                    Throw New Exception("Scanner type not available.")
            End Select

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the current local time, to the second, through Opticon.csp2.SetTime, and treats any
    ''' nonzero return code as failure. The error is shown at status level 0, and mstrError is left
    ''' unchanged.
    ''' </summary>
    Public Function SetTime() As Boolean
        Dim intError As Integer
        Try
            ' Building the Date from its parts drops the milliseconds of Now.
            intError = Opticon.csp2.SetTime(New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second))
            If intError <> 0 Then
                Throw New Exception("Time could not set (" & intError.ToString & ").")
            End If
            Return True
        Catch ex As Exception
            StrMessage(ex.Message, 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads scans from the device on the configured port into mclsBarCodes and turns them into
    ''' order lines. The error code selects the outcome: 0 processes the scans, 1 means no scanner
    ''' at the port, 2 means the scanner holds no data, and any other value is a lost connection.
    ''' Every failure shows a dialog, throws, and ends with mstrError set and False returned, so the
    ''' grid and prices refresh only on success.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        Dim lngError As Long
        Dim lngPort As Long
        Dim blnOK As Boolean

        Try
            ' Starting at -1 means that a code left unchanged by getBarcodes falls into Case Else
            ' rather than counting as success.
            lngError = -1
            ' Val reads the leading number of the port setting, so "3" gives port 3 and text with
            ' no leading digits gives 0.
            lngPort = CLng(Val(objSettings.strColDevPort))
            StrMessage("", 0)
            mclsBarCodes = modOpticon.getBarcodes(CInt(lngPort), lngError)
            Select Case lngError
                Case 0
                    blnOK = ProcessScanCodes()
                    If Not blnOK Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        ' ProcessScanCodes returns False only when it throws, and mstrError then
                        ' holds its reason, which is appended here.
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    StrMessage("Receive complete.", 0)

                Case 1
                    MsgBox("The scanner could not be found at port " & lngPort & ".  Please verify that the scanner is connected correctly. ", MsgBoxStyle.Exclamation, "Scanner NOT Connected")
                    Throw New Exception("The scanner cannot be found at port " & lngPort & ".")

                Case 2
                    MsgBox("There is no data on the scanner. ", MsgBoxStyle.Exclamation, "No Data on Scanner")
                    Throw New Exception("There is no data on the scanner. ")

                Case Else
                    MsgBox("Problem with scanner, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with scanner, restart " & gstrAppName & " and try again. (" & lngPort & ")")
            End Select

            ' Runs only after the success case, since every other case throws past it.
            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as ReceiveData but reads the text file named by strPathFileLoadText,
    ''' split into folder and name for getBarcodesViaText. Code 1 means the file was not found, 2
    ''' means it is empty, and any other nonzero code is a read problem.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean
        Dim lngError As Long
        Dim strPath As String
        Dim strFileName As String
        Dim blnOK As Boolean

        Try
            lngError = -1
            ' For a setting such as C:\Scans\data.txt, strPath is C:\Scans and strFileName is
            ' data.txt; the messages below join them again with a backslash.
            strPath = Path.GetDirectoryName(objSettings.strPathFileLoadText)
            strFileName = Path.GetFileName(objSettings.strPathFileLoadText)
            StrMessage("", 0)
            mclsBarCodes = getBarcodesViaText(strPath, strFileName, lngError)
            Select Case lngError
                Case 0
                    blnOK = ProcessScanCodes()
                    If Not blnOK Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    StrMessage("Receive complete.", 0)

                Case 1
                    MsgBox("The text file could not be found at " & strPath & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPath & "\" & strFileName & ".")

                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")

                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPath & "\" & strFileName & ")")
            End Select

            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as ReceiveDataViaText, but for the CSV file named by
    ''' strPathFileLoadCSV, read through getBarcodesViaCSV, with the same meaning for codes 0, 1, 2
    ''' and others.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean
        Dim lngError As Long
        Dim strPath As String
        Dim strFileName As String
        Dim blnOK As Boolean

        Try
            lngError = -1
            strPath = Path.GetDirectoryName(objSettings.strPathFileLoadCSV)
            strFileName = Path.GetFileName(objSettings.strPathFileLoadCSV)
            StrMessage("", 0)
            mclsBarCodes = getBarcodesViaCSV(strPath, strFileName, lngError)
            Select Case lngError
                Case 0
                    blnOK = ProcessScanCodes()
                    If Not blnOK Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    StrMessage("Receive complete.", 0)

                Case 1
                    MsgBox("The CSV file could not be found at " & strPath & "\" & strFileName & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The CSV file could not be found at " & strPath & "\" & strFileName & ".")

                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")

                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPath & "\" & strFileName & ")")
            End Select

            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads scans through modMotorola.getBarcodes, which returns no error code, so an empty
    ''' barCodes list is the only sign of a missing or empty scanner. After ProcessScanCodes
    ''' succeeds, the grid and prices are refreshed; any failure sets mstrError and returns False.
    ''' </summary>
    Private Function ReceiveDataViaCS3070() As Boolean
        Dim blnOK As Boolean

        Try
            StrMessage("", 0)
            mclsBarCodes = modMotorola.getBarcodes()
            ' Zero scans stop here, before ProcessScanCodes would delete the order's earlier scan
            ' records.
            If mclsBarCodes.barCodes.Count = 0 Then
                MsgBox("The scanner is empty. ", MsgBoxStyle.Exclamation, "No Data")
                Throw New Exception("The scanner is not connected or empty. " & mstrError)
            End If

            blnOK = ProcessScanCodes()
            If Not blnOK Then
                MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
            End If
            StrMessage("Receive complete.", 0)

            RefreshGridNew()
            UpdatePrices()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks modMotorola.clearScanner to erase the reader. A False result shows a dialog and returns
    ''' False, which the dump handler uses to keep mblnAlreadyLoaded set.
    ''' </summary>
    Private Function ClearCS3070() As Boolean

        Try
            StrMessage("", 0)
            If modMotorola.clearScanner() Then
                StrMessage("Scanner cleared.", 0)
            Else
                MsgBox("Could not clear scanner. ", MsgBoxStyle.Exclamation, "Scanner Error")
                Throw New Exception("Could not clear scanner. " & mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records which order line was clicked so the delete, quantity and edit routines know what to
    ''' act on. Both left and right clicks select; other buttons leave the previous selection in
    ''' place.
    ''' </summary>
    Private Sub DgLines_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DgLines.MouseDown
        ' check to see if it's the right or left mouse button
        Try
            If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Left Then
                Dim hti As DataGridView.HitTestInfo = Me.DgLines.HitTest(e.X, e.Y)

                ' see the cell over which the user clicked
                If hti.RowIndex < 0 Then
                    ' the user did not click over a particular cell
                    ' so reset the selection
                    mstrSelItemNo = strNull
                    ' A unit of "0" and a row and column of -1 mark that no line is selected.
                    mstrSelUnit = "0"
                    mintSelItemRow = -1
                    mintSelItemCol = -1
                Else
                    ' The Item and Unit cell values identify the line for DeleteItem, and the row
                    ' index is what LoadLine receives.
                    mstrSelItemNo = CStr(DgLines.Rows(hti.RowIndex).Cells("Item").Value)
                    mstrSelUnit = CStr(DgLines.Rows(hti.RowIndex).Cells("Unit").Value)
                    mintSelItemRow = hti.RowIndex
                    mintSelItemCol = hti.ColumnIndex
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub DgLines_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgLines.MouseHover
        StrMessage("Click on item line in grid to Change or Delete.", 0)
    End Sub

    ''' <summary>
    ''' Opens the quantity dialog for the selected line, then refreshes the grid and prices. Label
    ''' and inventory batches are refused before the dialog is created, with a beep, a dialog and an
    ''' error on the status line.
    ''' </summary>
    Private Sub ShowQtyScreen()
        Dim DiaQty As DiaZALVERIAQty
        Try
            StrMessage("", 0)
            'This section checks if Batch has Label Printed or Inventory Batch
            If objSettings.objSelOrder.IntType = Order_Type.Label Then
                Beep()
                MsgBox("You can't change the quantity or unit on a retail label batch.")
                Throw New Exception("You can't change the quantity or unit on a retail label batch.")
            ElseIf objSettings.objSelOrder.IntType = Order_Type.Inventory Then
                Beep()
                MsgBox("You can't change the quantity or unit on a retail inventory batch.")
                Throw New Exception("You can't change the quantity or unit on a retail inventory batch.")
            End If
            DiaQty = New DiaZALVERIAQty
            DiaQty.frmParent = Me

            ' load the line object for the current row 
            If Not objSettings.objSelOrder.ObjLines.LoadLine(mintSelItemRow) Then
                ' LoadLine must succeed for mintSelItemRow before the dialog opens; when it fails,
                ' no dialog is shown.
                Throw New Exception("can't load line")
            End If

            ' ShowDialog is modal, so the refresh below runs only after the dialog closes.
            DiaQty.ShowDialog()
            RefreshGridNew()
            UpdatePrices()
            StrMessage("Edited item " & mstrSelItemNo, 0)

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the line-reason dialog for the selected line in the same load, show and refresh order
    ''' as ShowQtyScreen, but without the batch type check.
    ''' </summary>
    Private Sub ShowEditLineScreen()
        Dim DiaComment As frmDEPLineReason
        Try
            StrMessage("", 0)
            DiaComment = New frmDEPLineReason
            DiaComment.frmParent2 = Me

            ' load the line object for the current row 
            If Not objSettings.objSelOrder.ObjLines.LoadLine(mintSelItemRow) Then
                Throw New Exception("can't load line")
            End If

            DiaComment.ShowDialog()
            RefreshGridNew()
            UpdatePrices()
            StrMessage("Edited item " & mstrSelItemNo, 0)

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    'Delete Line on the Order
    Private Sub BtnLineDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLineDel.Click
        ' Deletes the selected line, matched by item number and unit, from the order's lines. An
        ' empty item number means nothing is selected, so only a hint is shown.
        Try
            StrMessage("", 0)
            If mstrSelItemNo = "" Then
                MsgBox("Select an item in the grid first, then click the 'Delete Line' button to delete it.", vbInformation + vbOKOnly, "Select Line to Delete")
            Else
                ' A failed delete beeps and throws, so the refresh and the clearing of the
                ' selection are skipped.
                If objSettings.objSelOrder.ObjLines.DeleteItem(mstrSelItemNo, mstrSelUnit) Then
                    PlaySound("Deleted")
                Else
                    PlayBeep()
                    Throw New Exception("Unable to delete line")
                End If
                RefreshGridNew()
                UpdatePrices()
                StrMessage("Deleted item " & mstrSelItemNo, 0)
                ' Clearing the item number makes the next click of the button ask for a selection
                ' instead of deleting again; the unit and row fields keep their values.
                mstrSelItemNo = ""
                LoadTotalTab()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the scans in mclsBarCodes, in order, into order lines. A code starting with Q sets the
    ''' quantity of the last item scanned, U only notes a unit change, and anything else is looked
    ''' up as an item and added with quantity 1. Failed scans are collected into strInvalidItems and
    ''' shown in one dialog, and they do not make the result False. False comes only from an
    ''' exception, with mstrError set; an empty scan code is one case, since Substring(0, 1) throws
    ''' on it.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        Dim strScanCode As String
        Dim strSymbology As String
        Dim strInvalidItems As String
        Dim objItem As clsSQLItem
        Dim objSQLScanner As clsSQLScanner
        Dim lngQtyTemp As Integer
        Dim blnAdd As Boolean
        Dim blnItemScanned As Boolean
        Dim blnFound As Boolean

        Try
            strScanCode = ""
            strSymbology = ""
            strInvalidItems = ""
            objItem = New clsSQLItem
            objSQLScanner = New clsSQLScanner
            lngQtyTemp = 0
            ' blnAdd True means the next Q code is the first after an item, so it replaces the
            ' quantity; later Q codes for the same item go to UpdateQtyOnOrder.
            blnAdd = True
            blnItemScanned = False
            'Will delete all the scans that are currently in the database table for this current order that match the intOrderID of this current order.
            objSQLScanner.DeleteScansForOrder(objSettings.objSelOrder.IntOrderID)
            With mclsBarCodes
                ' barCodes is read from index 1 through Count.
                For i As Integer = 1 To .barCodes.Count
                    strScanCode = CStr(.barCodes(i).barcode)
                    strSymbology = .barCodes(i).readableSymbology
                    'Looks at the first character of the field to determine the processing method.
                    Select Case strScanCode.Substring(0, 1)
                        Case "Q"
                            'If it is a Q this will update the quantity of the last item that was added and add it to the current order
                            If Not blnItemScanned Then
                                strInvalidItems += .barCodes(i).barcode & "  " & .barCodes(i).readableSymbology & "  SKIPPED no item has been scanned "
                            Else
                                ' The digits after Q are the quantity: "Q12" takes Substring(1, 2)
                                ' = "12" and gives 12, while text not starting with a number gives
                                ' 0.
                                lngQtyTemp = CInt(Val(strScanCode.Substring(1, strScanCode.Length - 1)))
                                ' For example, scans A, Q5, Q3 add A with quantity 1, then call
                                ' ReplaceQty with 5, then UpdateQty with 3.
                                If blnAdd Then
                                    If Not ReplaceQtyOnOrder(objItem, lngQtyTemp) Then
                                        strInvalidItems += "Didn't replace Qty: " & strScanCode & vbCrLf
                                    End If
                                    blnAdd = False
                                Else
                                    If Not UpdateQtyOnOrder(objItem, lngQtyTemp) Then
                                        strInvalidItems += "Didn't update Qty: " & strScanCode & vbCrLf
                                    End If
                                End If
                            End If
                        ' A U code changes neither the line's unit nor blnAdd. Before any item is
                        ' scanned, it names the empty item created at the start.
                        Case "U"
                            'If it is a U then a unit change message for the current item is added to strInvalidItems
                            strInvalidItems += .barCodes(i).barcode & "  " & .barCodes(i).readableSymbology & "  Unit Changed for " & objItem.strItemNum & "  " & objItem.strItem
                        Case Else
                            'If the code doesn't start with Q or U, then it is an item. 
                            ' A new item each scan, so a code not found keeps nothing of the one
                            ' before; it is reported and not added, unless the setting loads it as
                            ' an item not in file.
                            objItem = New clsSQLItem
                            ' The lookup uses the scan code and its symbology, and intCount tells
                            ' how many matches were found.
                            objItem.FindViaDACLogic(strScanCode, strSymbology)
                            blnFound = objItem.intCount > 0 OrElse objSettings.blnAddItemsNotInFile
                            ' OrElse skips the scan insert and the order add for codes not found.
                            ' So an unknown "12345" with the setting off adds both "Invalid UPC:
                            ' 12345" and "Didn't Add: 12345".
                            If Not blnFound OrElse Not objSQLScanner.AddScanWithItem(i, strScanCode, strSymbology, objItem.strItemNum) Then
                                strInvalidItems += "Invalid UPC: " & strScanCode & vbCrLf
                            End If
                            If Not blnFound OrElse Not AddScanToOrder(objItem) Then
                                strInvalidItems += "Didn't Add: " & strScanCode & vbCrLf
                            End If
                            ' Each item scan resets blnAdd, so the next Q replaces this item's
                            ' quantity even if the item was not added.
                            blnAdd = True
                            blnItemScanned = True
                    End Select
                Next
            End With

            ' Trim keeps a text of only spaces or line breaks from opening the dialog.
            If strInvalidItems.Trim.Length > 0 Then
                MsgBox(strInvalidItems, MsgBoxStyle.Exclamation, "Some Items NOT Added")
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the items for this order's stored scans through clsSQLScanner.FindItems, shows any
    ''' invalid items it reports, then adds the scans through AddScansToOrders. A lookup failure
    ''' copies the scanner object's error to mstrError and returns False without adding anything.
    ''' </summary>
    Private Function FindScannedItems() As Boolean
        Dim objSQLScanner As clsSQLScanner

        Try
            objSQLScanner = New clsSQLScanner
            If Not objSQLScanner.FindItems(objSettings.objSelOrder.IntOrderID) Then
                Throw New Exception(objSQLScanner.strError)
            End If
            ' add invalid items to a message
            If objSQLScanner.strInvalidItems.Trim.Length > 0 Then
                MsgBox(objSQLScanner.strInvalidItems, MsgBoxStyle.Exclamation, "Some Items NOT Added")
            End If

            Return AddScansToOrders()
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Has clsSQLScanner.AddToOrder add the stored scans to the selected order, passing the order
    ''' type and a quantity of 0. A failure copies its strError to mstrError and returns False.
    ''' </summary>
    Private Function AddScansToOrders() As Boolean
        Dim objSQLScanner As clsSQLScanner
        Dim intQty As Integer

        Try
            objSQLScanner = New clsSQLScanner
            intQty = 0
            If Not objSQLScanner.AddToOrder(objSettings.objSelOrder.IntOrderID, objSettings.objSelOrder.IntType, intQty) Then
                Throw New Exception(objSQLScanner.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one unit of the item to the order lines, in the unit DetermineSalesOrderUnit chooses
    ''' starting from 0. Errors are caught and only False is returned, leaving mstrError untouched,
    ''' so the caller reports the scan as not added.
    ''' </summary>
    Private Function AddScanToOrder(ByVal pobjItem As clsSQLItem) As Boolean
        Dim intQty As Integer
        Dim intUnit As Integer

        Try
            intQty = 0
            intUnit = 0
            intUnit = pobjItem.DetermineSalesOrderUnit(intUnit)

            If Not objSettings.objSelOrder.ObjLines.AddItem(pobjItem, 1, CStr(intUnit)) Then
                Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the quantity of the item's line, matched by item number and sales unit, through
    ''' ReplaceQty. Like AddScanToOrder, it returns False on any error without setting mstrError.
    ''' </summary>
    Private Function ReplaceQtyOnOrder(ByVal pobjItem As clsSQLItem, ByVal pintQty As Integer) As Boolean
        Dim intUnit As Integer

        Try
            intUnit = 0
            intUnit = pobjItem.DetermineSalesOrderUnit(intUnit)
            If Not objSettings.objSelOrder.ObjLines.ReplaceQty(pobjItem.strItemNum, pintQty, CStr(intUnit)) Then
                Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like ReplaceQtyOnOrder but calls UpdateQty; ProcessScanCodes uses it for the second
    ''' and later Q codes after an item.
    ''' </summary>
    Private Function UpdateQtyOnOrder(ByVal pobjItem As clsSQLItem, ByVal pintQty As Integer) As Boolean
        Dim intUnit As Integer

        Try
            intUnit = 0
            intUnit = pobjItem.DetermineSalesOrderUnit(intUnit)
            If Not objSettings.objSelOrder.ObjLines.UpdateQty(pobjItem.strItemNum, pintQty, CStr(intUnit)) Then
                Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the item search dialog with the wait cursor on the button; the cursor is reset on both
    ''' paths.
    ''' </summary>
    Private Sub BtnItemSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnItemSearch.Click
        Try
            StrMessage("", 0)
            BtnItemSearch.Cursor = Cursors.WaitCursor
            PerformSearch("")
            BtnItemSearch.Cursor = Cursors.Arrow
            StrMessage("", 0)
        Catch ex As Exception
            BtnItemSearch.Cursor = Cursors.Arrow
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the item search dialog modally, then closes it and sets DiaItemSearch to Nothing, so
    ''' each search starts with a new dialog. Afterwards, focus returns to TxtEnteredData with its
    ''' text selected, so typing replaces it.
    ''' </summary>
    Private Sub PerformSearch(ByVal pstrCritera As String)
        Try
            If DiaItemSearch Is Nothing Then
                DiaItemSearch = New frmDEPItemSearch2
            End If
            ' The parent reference frmParent2 is set only while frmParent is Nothing.
            If DiaItemSearch.frmParent Is Nothing Then
                DiaItemSearch.frmParent2 = Me
            End If

            DiaItemSearch.ShowDialog()
            DiaItemSearch.Close()
            DiaItemSearch = Nothing
            TxtEnteredData.Select(0, TxtEnteredData.Text.Length)
            TxtEnteredData.Focus()

        Catch Ex As Exception
            mstrError = Ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Limits typing in the item number box to digits and backspace, with at most 15 digits. Enter
    ''' is marked handled so the box does not process it, and any other key is rejected with a
    ''' status message.
    ''' </summary>
    Private Sub TxtItemNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtItemNum.KeyPress
        Dim strNum As String
        Dim strFieldName As String
        Dim intMaxLength As Integer

        Try
            strNum = TxtItemNum.Text.Trim
            strFieldName = "Item/UPC Number"
            intMaxLength = 15


            intMaxLength = 15 'To make the allowed length equal to that of a UPC. Database primary key has a defined width of 15 characters.
            Select Case e.KeyChar
                Case vbCr
                    e.Handled = True

                Case "0"c To "9"c
                    ' Selected text is subtracted because a typed digit replaces it. With 15
                    ' digits and 3 selected, the count is 12, so the digit is allowed; with 15
                    ' digits and none selected, it beeps and is blocked.
                    If strNum.Length - TxtItemNum.SelectionLength >= intMaxLength Then
                        PlayBeep()
                        e.Handled = True
                        StrMessage(strFieldName & " cannot be greater than " & intMaxLength.ToString & " numbers.", 0)
                    End If

                ' Backspace falls through with Handled left False, so it always edits the text.
                Case Chr(Keys.Back)

                Case Else
                    e.Handled = True
                    StrMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try


    End Sub
End Class
