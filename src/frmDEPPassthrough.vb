' Windows form that takes a batch of barcodes from a scanner on a comm port, a text file or a CSV
' file, chosen by objSettings.intScanType, and turns it into a pass-through order. The Retrieve
' button drives the sequence: ClearUI drops the previous batch, one receive function fills
' mclsBarCodes, ProcessScanCodes folds the codes into order lines in mobjSelItems, SaveData stores
' the order under the next sequence number, SendData optionally uploads it, and ClearData
' optionally empties the scanner or deletes the file. Each step reports failure by setting
' mstrError and returning False, and its caller rethrows that text, so later steps are skipped.
' Status text goes to lblMessage through strMessage. Other handlers open a scan-sheet PDF, switch
' order printing, show help and follow display changes when screen rotation is enabled.
Imports System.IO

Public Class frmDEPPassthrough
    ''' <summary>
    ''' Methods that fail store the exception message here and return False; callers such as
    ''' btnRetrieve_Click rethrow it, so the text the user sees is the innermost failure.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Note text set by FindItemInItemsFile when a barcode is not in DAC Number format.
    ''' </summary>
    Private mstrMessage As String = ""
    Private mobjCustomer As New clsDEPCustomer
    Private mobjUPC As New clsDEPUpc
    Private mobjItem As clsDEPItem
    ''' <summary>
    ''' Order lines built from the scanned codes. ClearUI sets this to Nothing before each retrieve
    ''' and ProcessScanCodes creates a new list, so a new batch starts with no lines.
    ''' </summary>
    Private mobjSelItems As New clsDEPSelItems
    ''' <summary>
    ''' Barcodes from the last receive step, read by index from 1 to barCodes.Count in
    ''' ProcessScanCodes and set to Nothing by ClearUI.
    ''' </summary>
    Private mclsBarCodes As clsCDRBarcodes
    ''' <summary>
    ''' Comm port number taken from objSettings.strColDevPort in LoadCustomerUI; Val turns a
    ''' non-numeric setting into 0.
    ''' </summary>
    Private mlngCommPort As Long
    Private mintItemIndex As Integer = -1       'New Variable to keep track of where you are at


#Region "Form Events"
    ''' <summary>
    ''' Load uses two separate Try blocks, so a failure while sizing the form or hooking tablet
    ''' events still lets the mode-specific UI load.
    ''' </summary>
    Private Sub frmDEPPassthrough_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Check for Screen Modes
            'If the screen is small or running on a tablet then limit the display.
            If objSettings.blnSalesmanMode Or objSettings.blnCorporateMode Then
                ' Salesman and corporate modes narrow the form to 460 pixels and keep its height.
                Me.Size = New Size(460, Me.Size.Height)
            End If

            'Make sure the form fits.
            Dim objControls As New clsCDRControls(Me)

            'Check for tablet orientation
            InitTabletEvents()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try
            strMessage("")

            ' The order-sheet button stays hidden; its handler only reports that order sheets are
            ' unavailable.
            btnOrdSheet.Visible = False

            'Pass-through is not available in salesman mode
            If objSettings.blnSalesmanMode Then
                strMessage("Pass-through is only available in Customer Mode.")
                ' In salesman mode the retrieve group is disabled and the message group hidden, so
                ' no batch can be started from this form.
                HideCustomerUI()
            Else
                'Load the UI for customer mode
                LoadCustomerUI()
                strMessage("Customer Mode.")

            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "UI"
    ''' <summary>
    ''' Prepares customer mode: clears the sequence label, enables retrieval, checks the demo
    ''' expiry, loads the collection device settings and port, and shows the customer. Returns
    ''' False, with the error shown, if a required step fails.
    ''' </summary>
    Private Function LoadCustomerUI() As Boolean

        Try
            strMessage("")

            lblSeqNo.Text = ""
            grpRetrieve.Enabled = True
            grpMessages.Visible = True

            'Check for an expired demo version
            Try
                ' The expiry check has its own Try, so an error here is only recorded in mstrError
                ' and the rest of the setup still runs. On expiry only the Retrieve button is
                ' disabled.
                If dateToExpire < Today() Then
                    MsgBox("This demo version of " & gstrAppName & " has expired. Please contact your distributor for details on activating your version. " & vbCrLf & "www.vendor.example", , gstrAppName & " - Activation Required")
                    btnRetrieve.Enabled = False
                Else
                    btnRetrieve.Enabled = True
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            'Get settings for the name and number
            If Not objSettings.LoadCollectionDeviceSettings Then
                ' Without collection device settings the port cannot be known, so this is treated
                ' as a load failure and reported through the outer Catch.
                Throw New Exception("Could not get collection device settings. " & objSettings.strError)
            End If

            'Load the comm port from settings
            mlngCommPort = Val(objSettings.strColDevPort)

            'Show Customer
            lblCustomer.Text = objSettings.objDatabase.dtCusts(1)(1) & "-" & objSettings.objDatabase.dtCusts(1)(2)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Disables retrieval and hides the message list. Used when pass-through is not allowed in the
    ''' current mode.
    ''' </summary>
    Private Function HideCustomerUI() As Boolean

        Try
            strMessage("")

            lblSeqNo.Text = ""
            grpRetrieve.Enabled = False
            grpMessages.Visible = False

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
#End Region

#Region "Modify Info"
    ''' <summary>
    ''' Closing the form raises FormClosed, which detaches the display-settings handler.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("")

            Me.Close()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Print"
    ''' <summary>
    ''' Build a PDF file to be used for scan sheets.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' An existing PDF is reused unless chkDeleteAndRecreate is ticked. In that case the old
        ' file is deleted first, so the check below finds nothing and a new sheet is built.
        Try
            If chkDeleteAndRecreate.Checked Then
                If File.Exists(objSettings.strPDFFilename) Then
                    File.Delete(objSettings.strPDFFilename)
                End If
            End If

            'If the print file has already been created, just open it again
            If File.Exists(objSettings.strPDFFilename) Then
                System.Diagnostics.Process.Start(objSettings.strPDFFilename)
                ' Leaving here means chkPrefixQ has no effect on a sheet that already exists.
                Exit Sub
            End If

            'Print the quantity scan sheet
            Dim PDF As New ClsPDFQtyScanSheet()

            Dim strPrefix As String = ""

            ' The prefix is "Q" or empty. "Q" is also the leading character that ProcessScanCodes
            ' reads as a quantity code in Code 39 barcodes.
            If chkPrefixQ.Checked Then
                strPrefix = "Q"
            End If

            If Not PDF.CreateNewPDF(objSettings.strPDFFilename, strPrefix) Then
                Throw New Exception("Could not create file.")
            End If

            ' The file is opened only if CreateNewPDF left one at the path.
            If File.Exists(objSettings.strPDFFilename) Then
                System.Diagnostics.Process.Start(objSettings.strPDFFilename)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            ' Print errors go to a modal box rather than the status label; the button the user
            ' presses is not used.
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try
    End Sub

    ''' <summary>
    ''' Turn Order Printing on or off.
    ''' When it is turned on, the user will be able to print on the Order Details form.
    ''' </summary>
    Private Sub chkEnableOrderPrint_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableOrderPrint.CheckedChanged
        ' Sets only the shared flag in objSettings and tells the user in a pop-up which way it
        ' went.
        Try
            objSettings.blnEnableOrderPrinting = chkEnableOrderPrint.Checked
            If objSettings.blnEnableOrderPrinting Then
                strMessageBox("A Print button will be available on the Order Edit screen.")
            Else
                strMessageBox("Printing on the Order Edit screen will not be available.")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Me.strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Collection Device Funcs"
    ''' <summary>
    ''' Runs the whole pass-through: receive, process, save, then optionally send and clear. Each
    ''' step throws on failure, so the source data is cleared only after the order has been saved
    ''' and, when chkSend is ticked, sent. A failed save or send leaves the scanner data or file in
    ''' place for another try.
    ''' </summary>
    Private Sub btnRetrieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRetrieve.Click
        Try
            Dim strMoreInfo As String = ""
            Me.Cursor = Cursors.WaitCursor

            strMessage("")

            'Clear the UI
            ClearUI()

            ' The receive function is chosen by objSettings.intScanType. Each one fills
            ' mclsBarCodes and mobjSelItems and returns False with mstrError set on failure.
            Select Case objSettings.intScanType
                Case ScanType.DEPFlash
                    'Opticon Bluetooth Scanner
                    If Not ReceiveData() Then
                        Throw New Exception(mstrError)
                    End If
                    strMoreInfo = "Scanner data was received"

                Case ScanType.TextFile
                    'Text file
                    If Not ReceiveDataViaText() Then
                        Throw New Exception(mstrError)
                    End If
                    strMoreInfo = "Text file was received"

                Case ScanType.CSVFile
                    'CSV file
                    If Not ReceiveDataViaCSV() Then
                        Throw New Exception(mstrError)
                    End If
                    strMoreInfo = "CSV file was received"

                Case Else
                    Throw New Exception("Scanner type not available.")

            End Select

            ' SaveData numbers the order and stores mobjSelItems. The item and piece counts come
            ' from the labels that the receive step filled.
            If Not SaveData() Then
                Throw New Exception("Could not save order.")
            End If

            strMoreInfo &= " and saved."

            ' When chkSend is not ticked, the saved order is only stored, and the message points
            ' the user to editing it.
            If chkSend.Checked Then

                'Check for internet Access
                If Not objSettings.objHostServer.TestDeviceCnnForSend Then
                    Throw New Exception("There seems to be a problem with your activation. Make sure you are connected to the internet.  Contact your distributor if you need help.")
                End If

                If Not SendData() Then
                    Throw New Exception("Could not send data.")
                End If

                strMoreInfo &= " Order has been sent and moved to history."
            Else
                strMoreInfo &= " Select Start to edit or review."
            End If

            'If the Opticon is being used then the ReceiveData function has done a
            'SCNGET and returned the data. Now it can be cleared.

            If chkClear.Checked Then
                If Not ClearData() Then Throw New Exception(mstrError)
            End If

            strMessage(strMoreInfo)
            ' The cursor is reset on both the normal path and in Catch, so the wait cursor does
            ' not stay after an error.
            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Reads barcodes from the scanner on mlngCommPort, or uses built-in test barcodes when chkTest
    ''' is ticked, and logs each stage in lbxCommMessages. ProcessReturnCode turns a non-zero code
    ''' into an error, so only code 0 reaches the processing step.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        Try
            Dim lngReturnCode As Long = -1


            'Try to retrieve items
            strMessage("")
            lbxCommMessages.Items.Clear()

            If chkTest.Checked Then
                lbxCommMessages.Items.Add("READING TEST DATA")
                ' Test data skips the port and forces return code 0, so it goes through the same
                ' processing as a real read.
                mclsBarCodes = getTestBarcodes()
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
                lngReturnCode = 0
            Else
                lbxCommMessages.Items.Add("READING SCANNER INPUT")
                ' The status comes back through the ByRef lngReturnCode. The starting value of -1
                ' would fall into ProcessReturnCode's lost-connection case.
                mclsBarCodes = getBarcodes(mlngCommPort, lngReturnCode)
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
            End If

            'Display the Return Code
            If Not ProcessReturnCode("R", lngReturnCode) Then Throw New Exception(mstrError)

            'If RCode = 0 There is data in buffer
            'If RCode = 1 Not Connected or port in use
            'If RCode = 2 No data on device

            If lngReturnCode = 0 Then

                lbxCommMessages.Items.Add("PROCESSING UPCs")

                ' A processing failure shows a warning box and then throws, so SaveData is not
                ' reached for a batch that could not be turned into lines.
                If Not ProcessScanCodes() Then
                    MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                    Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                End If

                lblItemCnt.Text = mobjSelItems.intCount

                'Get the piece count as well
                Dim intPieces As Integer = 0
                ' Lines without a description or unit get "Item Not In File" and "0". The piece
                ' count is the sum of Val of each quantity; for example, quantities "5" and "2"
                ' give 7. ProcessScanCodes has already done the same, so the labels agree.
                For x As Integer = 1 To mobjSelItems.intCount
                    If mobjSelItems.Item(x).strItemDesc = strNull Then mobjSelItems.Item(x).strItemDesc = "Item Not In File"
                    If mobjSelItems.Item(x).strUnit = strNull Then mobjSelItems.Item(x).strUnit = "0"
                    intPieces += Val(mobjSelItems.Item(x).strQty)
                Next

                lblPieceCnt.Text = intPieces.ToString

                lbxCommMessages.Items.Add("...Processing complete.")

            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lbxCommMessages.Items.Add(mstrError)
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same flow as ReceiveData but reads C:\DAC\DEItems.txt and checks the return code here. Code
    ''' 0 processes the lines, 1 means the file is missing, 2 means it is empty, and any other code
    ''' is a general file problem.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean
        Try
            Dim lngReturnCode As Long = -1
            Dim strPath As String = "C:\DAC"
            Dim strFilename As String = "DEItems.txt"


            'Try to retrieve items
            strMessage("")
            lbxCommMessages.Items.Clear()

            mclsBarCodes = getBarcodesViaText(strPath, strFilename, lngReturnCode)

            Select Case lngReturnCode
                Case 0 ' there is data in the file   
                    lbxCommMessages.Items.Add("PROCESSING UPCs")

                    If Not ProcessScanCodes() Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    lblItemCnt.Text = mobjSelItems.intCount

                    'Get the piece count as well
                    Dim intPieces As Integer = 0
                    For x As Integer = 1 To mobjSelItems.intCount
                        If mobjSelItems.Item(x).strItemDesc = strNull Then mobjSelItems.Item(x).strItemDesc = "Item Not In File"
                        If mobjSelItems.Item(x).strUnit = strNull Then mobjSelItems.Item(x).strUnit = "0"
                        ' Unlike ReceiveData, each line's item number is also listed in
                        ' lbxCommMessages.
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(x).strItemNum)
                        intPieces += Val(mobjSelItems.Item(x).strQty)
                    Next

                    lblPieceCnt.Text = intPieces.ToString

                    lbxCommMessages.Items.Add("...Processing complete.")

                Case 1 ' there is no file 
                    ' Each error case shows a modal warning and then throws, so the problem
                    ' appears both in the box and as an error in lblMessage.
                    MsgBox("The text file could not be found at " & strPath & "\" & strFilename & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPath & "\" & strFilename & ".")

                Case 2 ' there is no data in the file   
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")

                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. " & "(" & strPath & "\" & strFilename & ")")
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' CSV counterpart of ReceiveDataViaText. It reads C:\DAC\DEItems.csv through getBarcodesViaCSV
    ''' and uses the same return-code meanings.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean
        Try
            Dim lngReturnCode As Long = -1
            Dim strPath As String = "C:\DAC"
            Dim strFilename As String = "DEItems.csv"


            'Try to retrieve items
            strMessage("")
            lbxCommMessages.Items.Clear()

            mclsBarCodes = getBarcodesViaCSV(strPath, strFilename, lngReturnCode)

            Select Case lngReturnCode
                Case 0 ' there is data in the file   
                    lbxCommMessages.Items.Add("PROCESSING UPCs")

                    If Not ProcessScanCodes() Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    lblItemCnt.Text = mobjSelItems.intCount

                    'Get the piece count as well
                    Dim intPieces As Integer = 0
                    For x As Integer = 1 To mobjSelItems.intCount
                        If mobjSelItems.Item(x).strItemDesc = strNull Then mobjSelItems.Item(x).strItemDesc = "Item Not In File"
                        If mobjSelItems.Item(x).strUnit = strNull Then mobjSelItems.Item(x).strUnit = "0"
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(x).strItemNum)
                        intPieces += Val(mobjSelItems.Item(x).strQty)
                    Next

                    lblPieceCnt.Text = intPieces.ToString

                    lbxCommMessages.Items.Add("...Processing complete.")

                Case 1 ' there is no file 
                    MsgBox("The CSV file could not be found at " & strPath & "\" & strFilename & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPath & "\" & strFilename & ".")

                Case 2 ' there is no data in the file   
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")

                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. " & "(" & strPath & "\" & strFilename & ")")

            End Select


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Folds the barcodes in mclsBarCodes into order lines. A barcode that is not Code 39 counts
    ''' one piece of its item. A Code 39 barcode without a leading "Q" adds its item with no pieces.
    ''' A Code 39 "Q" barcode sets or adds a quantity for the item scanned just before it. Returns
    ''' False with mstrError set if anything throws.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        Try

            ' ClearUI leaves this Nothing before each retrieve, so a new list is created here.
            If mobjSelItems Is Nothing Then mobjSelItems = New clsDEPSelItems

            'Check for Unit quantity
            Dim objSelItem As New clsDEPSelItem
            ' Becomes True after the first barcode that produced a line. Until then "Q" codes have
            ' no item to apply to and are skipped.
            Dim blnFoundQButton As Boolean = False
            ' True while a run of "Q" codes is applying to the same line; any barcode that is not
            ' a "Q" code resets it.
            Dim blnFoundUnit As Boolean = False

            Dim strBarcode As String = ""
            Dim strItemnum As String = ""
            ' Pieces to add for the current barcode: 1 for a normal scan, 0 for a Code 39 item
            ' number, or the value read from a "Q" code.
            Dim lngUnit As Integer = 0

            ' The collection is read from index 1 to Count. An empty batch leaves mobjSelItems
            ' empty and both counts at 0.
            For x As Integer = 1 To mclsBarCodes.barCodes.Count

                strBarcode = mclsBarCodes.barCodes.Item(x).barcode
                Dim strSymbology As String = mclsBarCodes.barCodes.Item(x).readableSymbology
                strItemnum = strBarcode

                ' Symbology names are upper-cased before comparing, so any capitalisation of "Code
                ' 39" takes the quantity path. An empty Code 39 barcode makes Substring throw,
                ' which ends processing with False.
                Select Case strSymbology.ToUpper
                    Case "CODE 39"

                        'Check for Q Codes
                        If (strBarcode.Substring(0, 1)) = "Q" Then
                            'In Q Mode set the qty and find unit

                            If blnFoundQButton Then

                                ' The first "Q" after an item sets lngUnit to the number after the
                                ' Q. Val gives 0 when no digits follow: "Q12" gives 12 and "QX"
                                ' gives 0.
                                If Not blnFoundUnit Then
                                    'Determine the Unit
                                    lngUnit = Val(strBarcode.Substring(1, (strBarcode.Length - 1)))
                                    blnFoundUnit = True
                                Else
                                    'The line already holds the earlier quantities: add only this one (the update takes 1 off)
                                    lngUnit = Val(strBarcode.Substring(1, (strBarcode.Length - 1))) + 1
                                End If

                            Else
                                'No item for the Q code yet
                                lngUnit = 0
                                ' A "Q" code before any item is skipped, and lngUnit is reset so
                                ' nothing carries into the next barcode.
                                Continue For
                            End If

                        Else

                            'Not Q Mode so continue
                            lngUnit = 0
                            ' A Code 39 item number adds its line with 0 pieces and ends any "Q"
                            ' run, so a following "Q" code sets that line's quantity rather than
                            ' adding to it.
                            blnFoundUnit = False

                        End If


                    ' Any other symbology counts as one scan of one piece.
                    Case Else

                        'Not Q so continue in reg mode
                        lngUnit = 1

                        'Reset the found Q Mode trigger
                        blnFoundUnit = False
                End Select

                'Reset the object
                If Not blnFoundUnit Then
                    ' Outside a "Q" run, a fresh object is passed to the lookup. Inside one, the
                    ' line found for the previous barcode is kept and its item number replaces the
                    ' "Q" code as the key, so the quantity goes to that item.
                    objSelItem = New clsDEPSelItem
                Else
                    strItemnum = objSelItem.strItemNum
                End If

                'Ignore dups unless count is different. 
                'Allow for different units for the same item
                Dim blnDuplicateItem As Boolean = False
                ' FindItemInSelItems returns the existing line for this item or adds a new one,
                ' and returns True unless it throws, so blnFoundQButton is set after the first
                ' processed barcode. The unit "0" is passed, but the lookup matches on item number
                ' only.
                If FindItemInSelItems(strItemnum, "0", objSelItem) Then

                    blnFoundQButton = True

                    ' The list is searched again by item number to apply lngUnit to the first
                    ' matching line. objSelItem is that same line object, so its unit compares
                    ' equal at the first match.
                    For y As Integer = 1 To mobjSelItems.intCount
                        If mobjSelItems.Item(y).strItemNum = objSelItem.strItemNum Then

                            ' Test to see if the selected Item Unit is the same as the scanned Item's Unit
                            If mobjSelItems.Item(y).strUnit = objSelItem.strUnit Then
                                '... it's the same so add to Item quantity and exit look

                                If Not blnFoundUnit Then
                                    ' Outside a "Q" run each repeat scan of a normal barcode adds
                                    ' 1, and a Code 39 item number adds 0.
                                    mobjSelItems.Item(y).strQty += lngUnit
                                Else
                                    ' Worked: an item scanned once (quantity 1) followed by "Q5"
                                    ' gives lngUnit 5 and adds 4, so the line ends at 5 with the
                                    ' scan itself counted. A second "Q3" gives lngUnit 4 (3 + 1)
                                    ' and adds 3, giving 8. A line whose quantity is 0 followed by
                                    ' "Q4" is set straight to 4.
                                    If Val(mobjSelItems.Item(y).strQty) > 0 Then
                                        mobjSelItems.Item(y).strQty += (lngUnit - 1)
                                    Else
                                        mobjSelItems.Item(y).strQty = lngUnit
                                    End If
                                End If
                                Exit For

                            ElseIf mobjSelItems.Item(y).strUnit = "0" Then

                                ' When the first matching line has a different unit but that unit
                                ' is "0", the quantity is applied to it by the same rules.
                                If Not blnFoundUnit Then
                                    mobjSelItems.Item(y).strQty += lngUnit
                                Else
                                    If Val(mobjSelItems.Item(y).strQty) > 0 Then
                                        mobjSelItems.Item(y).strQty += (lngUnit - 1)
                                    Else
                                        mobjSelItems.Item(y).strQty = lngUnit
                                    End If
                                End If

                                Exit For
                            Else
                                blnDuplicateItem = True
                            End If

                        End If
                    Next 'Next existing item record

                End If

            Next 'Next scan code

            ' The counts are written to the labels here and again by the calling receive function.
            lblItemCnt.Text = mobjSelItems.intCount

            'Get the piece count as well
            Dim intPieces As Integer = 0
            For x As Integer = 1 To mobjSelItems.intCount
                ' Blank fields are filled before counting; a quantity Val cannot read counts as 0.
                If mobjSelItems.Item(x).strItemDesc = strNull Then mobjSelItems.Item(x).strItemDesc = "Item Not In File"
                If mobjSelItems.Item(x).strUnit = strNull Then mobjSelItems.Item(x).strUnit = "0"
                intPieces += Val(mobjSelItems.Item(x).strQty)
            Next

            lblPieceCnt.Text = intPieces.ToString

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when IsNumeric accepts each character, and True for an empty string. Positions
    ''' are taken up to the trimmed length, so trailing spaces are not examined.
    ''' </summary>
    Private Function ValidateBarcode(ByVal pstrbarcode As String) As Boolean
        Try

            For x As Integer = 0 To pstrbarcode.Trim.Length - 1
                If Not IsNumeric(CChar(pstrbarcode.Substring(x, 1))) Then
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function FindBarcodeInSelItems(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDEPSelItem) As Boolean
        Try
            Dim objItem As New clsDEPSelItem
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Resolves a barcode to an item number through the items file, keeping the barcode itself on a
    ''' miss, then returns the first order line with that number, adding a new line when there is
    ''' none. pobjItem then refers to the line held in mobjSelItems, so quantity changes made
    ''' through it show in the list. Returns False only when an exception is raised.
    ''' </summary>
    Private Function FindItemInSelItems(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDEPSelItem) As Boolean
        Try
            Dim objItem As New clsDEPSelItem
            'A barcode that is not in the items file stays as scanned
            If Not FindItemInItemsFile(pstrBarcode, pstrUnit, objItem) Then objItem.strItemNum = pstrBarcode
            For x As Integer = 1 To mobjSelItems.intCount
                ' Matching is by item number only, so two barcodes that resolve to the same item
                ' share one line.
                If mobjSelItems.Item(x).strItemNum = objItem.strItemNum Then
                    pobjItem = mobjSelItems.Item(x)
                    Return True
                End If
            Next
            'Not in the list yet, so it becomes a new line
            mobjSelItems.Add(objItem)
            pobjItem = objItem
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' An 8-character barcode whose seventh character is "0" is looked up by its first six
    ''' characters, any other barcode as it is, through clsSQLItem.FindViaDACLogic (ITEMS, or SCANS
    ''' by UPC). A hit leaves the item's number and description in a new pobjItem.
    ''' </summary>
    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDEPSelItem) As Boolean
        Try
            Dim objItem As New clsDEPSelItem
            Dim strItemNum As String

            'Check for the DAC Number format
            If pstrBarcode.Length = 8 AndAlso pstrBarcode.Substring(6, 1) = "0" Then
                strItemNum = pstrBarcode.Substring(0, 6)
            Else
                mstrMessage = "Not in DAC Number format so try and find it as is."
                strItemNum = pstrBarcode
            End If

            ' pobjItem is replaced before the search, so on a miss the caller gets an empty line
            ' object, not the one it passed in.
            pobjItem = New clsDEPSelItem

            Dim objSQLItem As New clsSQLItem
            objSQLItem.FindViaDACLogic(strItemNum)
            If objSQLItem.intCount = 0 Then Return False
            pobjItem.strItemNum = objSQLItem.strItemNum
            pobjItem.strItemDesc = objSQLItem.strItem

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Stores the processed lines as a new order of type "Order", with message "Pass-through" and
    ''' export status "X", numbered one past objSettings.intLastOrderNumber.
    ''' </summary>
    Private Function SaveData() As Boolean
        Try


            'Get a sequence number
            objSettings.intLastOrderNumber += 1
            ' The number is shown first because the order takes its number from lblSeqNo.Text.
            ' Worked: a last number of 41 makes this order 42.
            lblSeqNo.Text = objSettings.intLastOrderNumber

            'Save the selected items
            'Need an order object to pass
            Dim objTmpSelOrder As New clsDEPOrder
            objTmpSelOrder.mstrCustNumber = objSettings.strCustNo
            objTmpSelOrder.mstrOrderNumber = lblSeqNo.Text
            objTmpSelOrder.mstrOrderType = "Order"
            objTmpSelOrder.mstrRoute = ""
            objTmpSelOrder.mstrMessage = "Pass-through"
            objTmpSelOrder.mstrExportStatus = "X"
            ' The item and piece counts are copied from the labels filled during processing, so
            ' those labels must be set before SaveData runs.
            objTmpSelOrder.mstrOrderItemCnt = lblItemCnt.Text
            objTmpSelOrder.mstrOrderPieceCnt = lblPieceCnt.Text

            ' On failure the message comes from objSettings.strError, and SaveSettings below is
            ' not reached, so this method does not write out the incremented number.
            If Not objTmpSelOrder.SaveOrder(mobjSelItems) Then
                Throw New Exception(objSettings.strError)
            End If

            strMessage("Saved order number " & lblSeqNo.Text & ". ")

            'Save the order number in case the app is closed
            objSettings.intLastOrderNumber = lblSeqNo.Text
            ' Settings are saved only after the order is stored, which keeps the last order number
            ' for the next run of the program.
            objSettings.SaveSettings()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' strRCVCode is only advanced after SendCurrentOrder succeeds. Val reads it as a number, so "41"
    ''' becomes "42" and an empty value becomes "1".
    ''' </summary>
    Private Function SendData() As Boolean
        Try
            strMessage("")

            '1. Send the data to host system
            If Not objSettings.objSelOrder.SendCurrentOrder Then
                ' On a send failure the error text comes from the order object, and strRCVCode is
                ' left unchanged.
                Throw New Exception(objSettings.objSelOrder.StrError)
            End If

            '2. Renumber for the next order
            objSettings.strRCVCode = CStr(Val(objSettings.strRCVCode) + 1)
            objSettings.SaveModeSettings()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Drops the previous batch and resets the counts and the sequence label. The labels read "0"
    ''' until processing fills them.
    ''' </summary>
    Private Function ClearUI() As Boolean

        Try

            mclsBarCodes = Nothing
            mobjSelItems = Nothing

            lblItemCnt.Text = "0"
            lblPieceCnt.Text = "0"

            lblSeqNo.Text = ""

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Empties the data source that matches objSettings.intScanType: the scanner memory through
    ''' Clear, or the text or CSV file by deleting it.
    ''' </summary>
    Private Function ClearData() As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor

            strMessage("")

            Select Case objSettings.intScanType
                Case ScanType.DEPFlash
                    'Opticon Bluetooth Scanner
                    If Not Clear() Then Throw New Exception(mstrError)

                Case ScanType.TextFile
                    'Text Files
                    If Not ClearDataViaText() Then Throw New Exception(mstrError)

                Case ScanType.CSVFile
                    'CSV
                    If Not ClearDataViaCSV() Then Throw New Exception(mstrError)

                Case Else
                    Throw New Exception("Load Method not available.")
            End Select

            Me.Cursor = Cursors.Arrow
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the port from settings again rather than using mlngCommPort. The status text is chosen
    ''' from the clearDevice return code, and a code other than 0 becomes mstrError and a False
    ''' result.
    ''' </summary>
    Private Function Clear() As Boolean
        Try
            Dim lngCommPort As Long = Val(objSettings.strColDevPort)
            Dim lngReturnCode As Long = -1

            strMessage("")

            lngReturnCode = clearDevice(lngCommPort)

            'Display the Return Code
            Select Case lngReturnCode
                Case 0
                    'Success
                    strMessage("Data clear successfully!")
                Case 1
                    'Not Connected or port in use
                    strMessage("Could not initialize the device at comm port " & lngCommPort)
                Case 2
                    'Terminal did not return any data, it was probably in use
                    strMessage("Could not clear the data on the device at comm port " & lngCommPort)
                Case Else
                    'Terminal has malfunctioned, is not connected or COM port is in use.
                    strMessage("Could not clear the data on the device at comm port " & lngCommPort)
            End Select

            ' ProcessReturnCode with "C" replaces the status text on success and turns any other
            ' code into mstrError and a False result.
            If Not ProcessReturnCode("C", lngReturnCode) Then Throw New Exception(mstrError)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes the file named by objSettings.strPathFileLoadText, a setting separate from the fixed
    ''' path ReceiveDataViaText reads. File.Delete raises no error when the file is already gone, so
    ''' only failures such as a file in use or a missing folder become "Could not delete file".
    ''' </summary>
    Private Function ClearDataViaText() As Boolean
        Try
            Dim strFile As String = objSettings.strPathFileLoadText

            strMessage("")
            'Delete the file
            Try
                File.Delete(strFile)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFile)
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as ClearDataViaText, but using objSettings.strPathFileLoadCSV.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean
        Try
            Dim strFile As String = objSettings.strPathFileLoadCSV

            strMessage("")
            'Delete the file
            Try
                File.Delete(strFile)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFile)
            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps a device return code to a result. Code 0 shows a success message chosen by pstrMode
    ''' ("R" for receive, "C" for clear). Codes 1, 2 and any other value set mstrError to a specific
    ''' message and return False. Worked: code 7 gives "Scanner lost connection, restart ...
    ''' (Error#: 7)".
    ''' </summary>
    Private Function ProcessReturnCode(ByVal pstrMode As String, ByVal plngRCode As Long) As Boolean
        Try
            'Display the Return Code
            Select Case plngRCode
                Case 0
                    'Success
                    Select Case pstrMode
                        Case "R"
                            strMessage("Data received successfully!")
                        Case "C"
                            strMessage("Data clear successfully!")
                        Case Else
                            strMessage("Success.")
                    End Select
                Case 1
                    'Not Connected or port in use
                    Throw New Exception("Scanner is not connected at port " & mlngCommPort & ".")
                Case 2
                    'Terminal did not return any data, it was probably in use
                    Throw New Exception("No data exists on scanner.")
                Case Else
                    'Terminal has malfunctioned, is not connected or COM port is in use.
                    Throw New Exception("Scanner lost connection, restart " & gstrAppName & ". " & "(Error#: " & plngRCode & ")")
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            'throw the error to the calling sub
            Return False
        End Try
    End Function
#End Region

#Region "Test Scan"
    Private Sub btnOrdSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdSheet.Click
        Try
            strMessage("Order sheets are unavailable in this version.")

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Help Section"
    ''' <summary>
    ''' Opens the help PDF, first from a path built from gstrSupportPath by replacing "Start.pdf"
    ''' with the pass-through file name. Only if starting that fails does it try the DEPHelp folder
    ''' under the install path.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strFilePath As String = objSettings.strInstallPath & "DEPHelp\DEPPassthrough.pdf"
            ' If gstrSupportPath does not contain "Start.pdf", Replace leaves it unchanged and
            ' that path is opened instead.
            Dim strNewFilePath As String = gstrSupportPath.Replace("Start.pdf", "ZALVERIA-Passthrough.pdf")

            'First try at the web location available for clients
            Try
                Process.Start(strNewFilePath)
            Catch ex As Exception
                ' The first failure is only recorded, so the local file is tried before anything
                ' is reported.
                mstrError = ex.Message
                'Then try the local installation path
                If File.Exists(strFilePath) Then
                    Process.Start(strFilePath)
                Else
                    Throw New Exception("Help file has not been installed.")
                End If

            End Try



        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
#End Region

#Region "MessageBox"
    ''' <summary>
    ''' Writes to lblMessage without a pop-up. Blank or whitespace text leaves the label as it is,
    ''' so the strMessage("") calls at the start of methods do not clear it. A pintColor above 0
    ''' adds the prefix "Error : ".
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        'This is a modeless message display so errors do not need to shut down the system

        Dim clrBlack = Color.Black

        If pintColor > 0 Then
            'Red Error
            Dim clrRed = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If

    End Sub
    ''' <summary>
    ''' Pop-up form of strMessage. Empty or whitespace text shows nothing. Otherwise the text goes
    ''' to lblMessage and to a modal box whose title ends in "Error" when pintColor is above 0 and
    ''' "Message" otherwise.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        'This is a pop-up box and needs to be clicked to clear
        Dim clrBlack = Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            'Red Error
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub
#End Region

#Region "Tablet Functions"
    ''' <summary>
    ''' The rotation handler is attached only when objSettings.blnScreenRotate is set.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try
            strMessage("Initializing Tablet Functions...")
            If objSettings.blnScreenRotate Then
                ' SystemEvents.DisplaySettingsChanged is a static event, so it keeps a reference
                ' to this form until FormClosed removes the handler.
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    Private Sub frmDEPPassthrough_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Removal runs whether or not the handler was added; removing a handler that is not
        ' attached does nothing.
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' Reports the orientation from gobjSettings each time the display settings change.
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())
            Dim Bounds = Screen.GetBounds(Screen.PrimaryScreen.Bounds)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

End Class
