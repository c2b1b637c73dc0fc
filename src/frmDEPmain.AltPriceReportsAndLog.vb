' Adds to the main form the code that downloads the alternate price file over FTP, redraws the
' price and DO report status labels, sends or writes out checked orders, and writes messages to
' the notes box. The status refreshes read file records from objSettings.objDatabase. They colour
' labels green when a file is current and red otherwise. They may also start a reload, guarded by
' mblnAutoLoadFiles so that the reload's own refresh does not recurse. Errors go to mstrError,
' which callers read after a False return, and are shown through strMessage or strMessageBox,
' which both also append to rtbNotes. The send and create-file handlers pass the same gates in
' order: a checked row, a version-expiry check, account activation, then a confirmation.
Imports Chilkat

Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

#Region "Properties and Variables"

#End Region

#Region "FTM Tab & Grid"

    ''' <summary>
    ''' Connects with settings from objSettings, moves to the host folder and then its OUT
    ''' subfolder, and saves strAltPriceFilename from there to strAltPricePathFile. It returns True
    ''' only when every step succeeds. Any failure returns False with the reason in mstrError, so
    ''' callers must read mstrError right after a False result.
    ''' </summary>
    Private Function DownloadAltPriceFile() As Boolean
        Dim lngFileSize As Long
        Dim strLocalFilePath As String
        Dim strRemoteFilePath As String

        Try
            DownloadAltPriceFile = False

            ' The component must be unlocked with the license before any other call; if unlocking
            ' fails, its LastErrorText becomes the error.
            If Not ftp.UnlockComponent(mstrFTPLicense) Then Throw New Exception(ftp.LastErrorText)

            ' blnHostUseInternal chooses the internal host name over the public one; user,
            ' password and every other option below apply to both.
            If objSettings.blnHostUseInternal Then
                ftp.Hostname = objSettings.strHostFTPSiteI
            Else
                ftp.Hostname = objSettings.strHostFTPSite
            End If

            ftp.Username = objSettings.strHostUsername
            ftp.Password = objSettings.strHostPassword
            If objSettings.blnHostUsePassive Then
                ftp.Passive = True
                ftp.PassiveUseHostAddr = True
            Else
                ftp.Passive = False
                ftp.PassiveUseHostAddr = False
            End If
            ftp.KeepSessionLog = True

            If objSettings.blnHostUseBinary Then
                ftp.SetTypeBinary()
            Else
                ftp.SetTypeAscii()
            End If

            ' Val returns 0 for a blank or non-numeric port, so those fall back to a default: 990,
            ' the implicit-TLS FTP port, when SSL is on, else 21. A set port such as "2121" is
            ' used as is.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    ftp.Port = 990
                Else
                    ftp.Port = 21
                End If
            Else
                ftp.Port = CInt(objSettings.strHostFTPPort)
            End If
            Try
                ' The setting is divided by 1000 before use, so "30000" gives 30 and a blank value
                ' gives 0. Any conversion error is ignored and the component keeps its existing
                ' timeout.
                ftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)
            Catch ex As Exception
            End Try

            ' Ssl on with AuthTls off selects TLS from the start of the connection, matching the
            ' 990 default above; with SSL off neither property is set here.
            If objSettings.blnHostEnableSSL Then
                ftp.AuthTls = False
                ftp.Ssl = True
            End If

            ' Connecting and logging in are separate calls, so the error text shows which of the
            ' two failed.
            If Not ftp.ConnectOnly() Then Throw New Exception(ftp.LastErrorText)
            If Not ftp.LoginAfterConnectOnly() Then Throw New Exception(ftp.LastErrorText)
            ' The folder test ignores case, and the change, made in upper case, happens only when
            ' the session does not already start in that folder.
            If ftp.GetCurrentRemoteDir().ToUpper() <> objSettings.strHostDACFolder.ToUpper Then
                ftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
            End If

            ' The file is read from the OUT folder under the host folder; if OUT cannot be
            ' entered, the download ends as an error.
            If Not ftp.ChangeRemoteDir("OUT") Then Throw New Exception(ftp.LastErrorText)


            strLocalFilePath = objSettings.strAltPricePathFile
            ' Both paths come from settings: the remote name is taken relative to the OUT folder,
            ' and the local path is where the copy is written.
            strRemoteFilePath = objSettings.strAltPriceFilename

            ' Lets the component learn the remote size first, so download progress can be reported
            ' as a share of the whole file.
            ftp.AutoGetSizeForProgress = True
            If Not ftp.GetFile(strRemoteFilePath, strLocalFilePath) Then Throw New Exception(ftp.LastErrorText)

            ftp.Disconnect()

            DownloadAltPriceFile = True
        Catch ex As Exception
            mstrError = ex.Message
            DownloadAltPriceFile = False
        End Try
    End Function

#End Region

#Region "Alt Price File"
    ''' <summary>
    ''' Runs when mobjHost raises UpdateAltPriceUI. It records the alternate price file's details
    ''' only when a file name is configured, then reloads the price counts and redraws the labels. A
    ''' failed update shows the database log and clears it, so the next message does not repeat old
    ''' text.
    ''' </summary>
    Private Sub mobjHost_UpdateAltPriceUI() Handles mobjHost.UpdateAltPriceUI
        If objSettings.strAltPriceFilename.Trim.Length > 0 Then
            If Not objSettings.objDatabase.UpdateFileInfo(objSettings.strAltPriceFilename) Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If
        End If
        objSettings.objDatabase.LoadPriceCountFromDB()

        Call RefreshAltPriceUI()
    End Sub
    ''' <summary>
    ''' Redraws the pricing controls from the file records and returns False only if an error
    ''' escapes the outer handler; the label lookups have their own handler. The count label shows
    ''' the main price file's lines, a slash, then the alternate file's lines, so 1200 and 300 give
    ''' "1200/300".
    ''' </summary>
    Private Function RefreshAltPriceUI() As Boolean
        Try
            ' Starts True, so the labels end red whenever the current flag is not read, including
            ' when pricing is hidden.
            Dim blnRefreshPrice As Boolean = True

            strMessage("")

            ' A failed load is reported but does not stop the refresh.
            If Not objSettings.objDatabase.LoadFilesFromDB Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If

            If objSettings.blnShowPricing = True Then
                Try
                    chkExcludePricing.Visible = True
                    btnPriceUpdate.Visible = True
                    lblPriceHdr.Visible = True
                    lblPriceDate.Visible = True
                    lblPriceCnt.Visible = True
                    lblPriceDate.Text = objSettings.objDatabase.Item(objSettings.strPriceFilename).strModified
                    lblPriceCnt.Text = objSettings.objDatabase.Item(objSettings.strPriceFilename).intLines
                    blnRefreshPrice = Not objSettings.objDatabase.Item(objSettings.strPriceFilename).blnIsCurrent


                    ' If the alternate file's lookup throws, blnRefreshPrice has already been set
                    ' from the main file. The date then shows "Never" while the colour still
                    ' follows the main file's current flag.
                    lblPriceCnt.Text = lblPriceCnt.Text & "/" & objSettings.objDatabase.Item(objSettings.strAltPriceFilename).intLines
                Catch ex As Exception
                    lblPriceDate.Text = "Never"
                    lblPriceCnt.Text = ""
                End Try
            Else 'Hide the price buttons on the main form
                ' Hidden pricing leaves the exclude box checked, so the hidden option cannot be
                ' left off.
                chkExcludePricing.Checked = True
                chkExcludePricing.Visible = False
                btnPriceUpdate.Visible = False
                lblPriceHdr.Visible = False
                lblPriceDate.Visible = False
                lblPriceCnt.Visible = False
            End If

            If blnRefreshPrice Then
                lblPriceDate.ForeColor = Color.Red
                lblPriceCnt.ForeColor = Color.Red
                ' Off while it runs, as the import's redraw comes back here.
                If mblnAutoLoadFiles Then
                    mblnAutoLoadFiles = False
                    InternalLoadPrice()
                    mblnAutoLoadFiles = True
                End If
            Else
                lblPriceDate.ForeColor = Color.Green
                lblPriceCnt.ForeColor = Color.Green
            End If

            strMessage("")
            RefreshAltPriceUI = True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshPriceUI : " & mstrError)
            strMessageBox(mstrError, 1)
            RefreshAltPriceUI = False
        End Try
    End Function
#End Region

#Region "DO Reports"
    ''' <summary>
    ''' The DO load runs only when the office interface is enabled; otherwise the user is told and
    ''' nothing is loaded.
    ''' </summary>
    Private Sub btnDOUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnDOUpdate.Click
        If objSettings.blnDACOffice Then
            Call InternalLoadDOReports()
        Else
            strMessageBox("The DO interface is not turned on.")
        End If
    End Sub
    ''' <summary>
    ''' Checks the connection, then imports the four office files in a fixed order. The first import
    ''' that fails stops the rest, and its strDOLog text becomes the error. The labels are redrawn
    ''' only after all four succeed, and errors are logged and shown rather than returned.
    ''' </summary>
    Private Sub InternalLoadDOReports()
        Try
            If Not RefreshCnn() Then
                strMessage("Connection could not be established.")
                Throw New Exception("Connection could not be established.")
            End If
            strMessage("Downloading CALRODOR Office Files...")

            If objSettings.blnDACOffice Then
                If Not objSettings.objHostServer.ImportDOOGFile Then Throw New Exception(objSettings.objHostServer.strDOLog)
                If Not objSettings.objHostServer.ImportDOHotListFiles Then Throw New Exception(objSettings.objHostServer.strDOLog)
                If Not objSettings.objHostServer.ImportDOCustHistoryFiles Then Throw New Exception(objSettings.objHostServer.strDOLog)
                If Not objSettings.objHostServer.ImportDOVoidFiles Then Throw New Exception(objSettings.objHostServer.strDOLog)
                Call RefreshDOUI()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - DO Updates : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Works like RefreshAltPriceUI for the office report file strDOSRFilename. Here, though, the
    ''' colours and the automatic reload apply only while the interface is enabled, so hidden labels
    ''' keep their previous colour.
    ''' </summary>
    Private Function RefreshDOUI() As Boolean
        Try
            Dim blnRefreshDO As Boolean = True

            strMessage("")

            If Not objSettings.objDatabase.LoadFilesFromDB Then
                MsgBox(objSettings.objDatabase.strLog)
                objSettings.objDatabase.ClearLog()
            End If

            If objSettings.blnDACOffice Then
                btnDOUpdate.Visible = True
                lblDOHdr.Visible = True
                lblDODate.Visible = True
                lblDOCnt.Visible = True
                Try
                    lblDODate.Text = objSettings.objDatabase.Item(objSettings.strDOSRFilename).strModified
                    lblDOCnt.Text = objSettings.objDatabase.Item(objSettings.strDOSRFilename).intLines

                    ' A file that is not current turns the labels red below; a failed lookup
                    ' leaves blnRefreshDO True, with the same result.
                    blnRefreshDO = Not objSettings.objDatabase.Item(objSettings.strDOSRFilename).blnIsCurrent

                Catch ex As Exception
                    lblDODate.Text = "Never"
                    lblDOCnt.Text = ""
                End Try
            Else 'hide the DO buttons on the main form
                btnDOUpdate.Visible = False
                lblDOHdr.Visible = False
                lblDODate.Visible = False
                lblDOCnt.Visible = False
            End If


            If objSettings.blnDACOffice Then
                If blnRefreshDO Then
                    ' The automatic reload runs after the colours are set, as the load redraws the
                    ' labels itself. It is off while it runs, so that redraw does not load again.
                    lblDODate.ForeColor = Color.Red
                    lblDOCnt.ForeColor = Color.Red
                    If mblnAutoLoadFiles Then
                        mblnAutoLoadFiles = False
                        InternalLoadDOReports()
                        mblnAutoLoadFiles = True
                    End If
                Else
                    lblDODate.ForeColor = Color.Green
                    lblDOCnt.ForeColor = Color.Green
                End If
            End If

            strMessage("")
            RefreshDOUI = True
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - RefreshDOUI : " & mstrError)
            strMessageBox(mstrError, 1)
            RefreshDOUI = False
        End Try
    End Function
#End Region

#Region "Orders Grid"
    ''' <summary>
    ''' Replaces the selected order with a new one, opens the edit form for a new order, then
    ''' reloads the grid. Cleanup runs on the old order before its reference is dropped.
    ''' </summary>
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        ' Declared as Object so that either edit form can be held, with Dialog_Load_New resolved
        ' at run time.
        Dim frm As Object = Nothing

        Try
            strMessage("")

            If Not objSettings.objSelOrder Is Nothing Then
                objSettings.objSelOrder.Cleanup()
                objSettings.objSelOrder = Nothing
            End If

            objSettings.objSelOrder = New ClsSQLOrder
            If objSettings.blnOrdEntryV2 Then
                frm = New FrmZALVERIAOrderEdit
            Else
                frm = New frmDEPOrderEdit
            End If
            mstrSelOrderNo = ""
            frm.Dialog_Load_New()

            ' A grid reload failure arrives through mstrError, which is rethrown so the message
            ' reaches the status line.
            If Not LoadGrid() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the checked orders only after every gate passes. Leaving at any gate resets the
    ''' cursor. Unexpected errors are shown, and the connection status is then displayed as down.
    ''' </summary>
    Private Sub BtnExport_Click(sender As System.Object, e As System.EventArgs) Handles btnExport.Click
        Dim blnHasOrders As Boolean

        Try
            strMessage("")

            Cursor = Cursors.WaitCursor

            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders are available.")

            blnHasOrders = False
            For Each objRow As DataGridViewRow In dgOrders.Rows
                ' The first column holds the check state, compared as the text "true"; one checked
                ' row is enough to go on.
                If objRow.Cells(0).Value = "true" Then
                    blnHasOrders = True
                    Exit For
                End If
            Next
            If Not blnHasOrders Then Throw New Exception("No orders are ready for exporting.")

            'Make sure the installed version is still allowed to send
            Try
                ' Past expiry plus 60 days, a failed device test blocks sending and disables the
                ' button; between expiry and expiry plus 60, a failed test only warns. For
                ' example, an expiry 61 days ago puts expiry plus 60 at yesterday, before today,
                ' so the block applies, while an expiry 30 days ago only warns. Any error in this
                ' check is recorded and the handler goes on.
                If DateAdd(DateInterval.Day, 60, dateToExpire) < Today Then
                    If Not objSettings.objHostServer.TestDeviceCnnForSend Then
                        strMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        btnExport.Enabled = False
                        Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    If dateToExpire < Today Then
                        If Not objSettings.objHostServer.TestDeviceCnnForSend Then
                            strMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                            btnExport.Enabled = True
                        End If
                    Else
                        btnExport.Enabled = True
                    End If
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            'Make sure the host Account is active
            If Not objSettings.objHostServer.ActivateAccount(False) Then
                ' A failed activation offers one retry; a second failure or Cancel ends the
                ' handler without sending.
                If MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection") = MsgBoxResult.Retry Then
                    If Not objSettings.objHostServer.ActivateAccount(False) Then
                        MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                        Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If

            'Confirm before sending orders
            If MsgBox("Are you sure you want to send all selected orders?  No changes can be made to the orders after sending. Click OK to send the orders, Cancel to return without sending.", MsgBoxStyle.OkCancel, gstrAppName & " - Send Orders?") = MsgBoxResult.Ok Then
                If Not mobjSQLOrders.SendCurrentOrders() Then
                    strMessage("Couldn't send orders", 1)
                    MsgBox("Orders FAILED TO SEND.", MsgBoxStyle.Information, "CALRODOR Express - SEND FAILED")
                Else
                    MsgBox("Orders sent successfully and have been moved to history.", MsgBoxStyle.Information, "CALRODOR Express - Orders Sent")
                    ' A successful send advances strRCVCode and saves the settings at once, so the
                    ' new value persists. Cancel or a failed send leaves it unchanged.
                    objSettings.strRCVCode += 1
                    objSettings.SaveModeSettings()
                    RdoClearAll.Select()
                End If
            End If

            ' The labels are refreshed whether the user confirmed, cancelled or the send failed.
            RefreshUI()
            Cursor = Cursors.Arrow
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            DisplayCnnStatus(False)

        End Try
    End Sub
    ''' <summary>
    ''' Passes the same gates as the send handler but writes a file for the checked orders instead
    ''' of sending them. Its version check sets btnExport, the send button, and the clear-all option
    ''' is not selected afterwards.
    ''' </summary>
    Private Sub BtnCreateFileOnly_Click(sender As System.Object, e As System.EventArgs) Handles btnCreateFileOnly.Click
        Dim blnHasOrders As Boolean

        Try
            strMessage("")

            Cursor = Cursors.WaitCursor

            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders are available.")

            blnHasOrders = False
            For Each objRow As DataGridViewRow In dgOrders.Rows
                If objRow.Cells(0).Value = "true" Then
                    blnHasOrders = True
                    Exit For
                End If
            Next
            If Not blnHasOrders Then Throw New Exception("No orders are ready.")

            'Make sure the installed version is still allowed to send
            Try
                If DateAdd(DateInterval.Day, 60, dateToExpire) < Today Then
                    If Not objSettings.objHostServer.TestDeviceCnnForSend Then
                        strMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                        btnExport.Enabled = False
                        Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    If dateToExpire < Today Then
                        If Not objSettings.objHostServer.TestDeviceCnnForSend Then
                            strMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                            btnExport.Enabled = True
                        End If
                    Else
                        btnExport.Enabled = True
                    End If
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            'Make sure the host Account is active
            If Not objSettings.objHostServer.ActivateAccount(False) Then
                If MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection") = MsgBoxResult.Retry Then
                    If Not objSettings.objHostServer.ActivateAccount(False) Then
                        MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                        Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If

            'Confirm before creating the file
            If MsgBox("Are you sure you want to create file for all selected orders?  Click OK to create the file, Cancel to exit.", MsgBoxStyle.OkCancel, gstrAppName & " - Create File?") = MsgBoxResult.Ok Then
                If Not mobjSQLOrders.CreateFileForCurrentOrders() Then
                    strMessage("Couldn't create file", 1)
                Else
                    MsgBox("File created successfully.", MsgBoxStyle.Information, "CALRODOR Express - File Created")
                    ' Success advances strRCVCode and saves the settings just as a send does, so
                    ' both actions advance the same counter.
                    objSettings.strRCVCode += 1
                    objSettings.SaveModeSettings()
                End If
            End If

            RefreshUI()
            Cursor = Cursors.Arrow
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            DisplayCnnStatus(False)

        End Try
    End Sub
#End Region

#Region "Notes Section"
    ''' <summary>
    ''' Rebuilds the notes box as a diagnostic report: the instance counters held in objSettings, a
    ''' divider and the database connection log. It then asks the database to create the order-line
    ''' indexes.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        rtbNotes.Text = ""
        rtbNotes.Text = rtbNotes.Text & "Customer Instances:" & objSettings.intCustInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Class Instances:" & objSettings.intClassInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Product Instances:" & objSettings.intItemInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "UPC Instances:" & objSettings.intUPCInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Price Instances:" & objSettings.intPriceInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Order Instances:" & objSettings.intOrderInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Order Lines Instances:" & objSettings.intOrdLinesInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Selected Items Instances:" & objSettings.intSelItemsInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Selected Item Instances:" & objSettings.intSelItemInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Auth Instances:" & objSettings.intAuthServerInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "Event Log Instances:" & objSettings.intEventLogInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "10 Key form Instances:" & objSettings.intFrm10KeyInstance & vbNewLine
        rtbNotes.Text = rtbNotes.Text & "**********************************" & vbNewLine
        rtbNotes.Text = rtbNotes.Text & objSettings.strDBCnnLog & vbNewLine

        objSettings.objDatabase.CreateOrderLineIndexes()
    End Sub
    ''' <summary>
    ''' Replaces any existing notes text with a greeting plus the screen resolution and orientation,
    ''' so later messages are appended after it.
    ''' </summary>
    Private Sub InitLog()
        Try
            rtbNotes.Text = "Welcome to CALRODOR Express" & vbNewLine
            rtbNotes.Text = rtbNotes.Text & objSettings.ScreenResolution & vbNewLine
            rtbNotes.Text = rtbNotes.Text & objSettings.Orientation & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Shows a message in the status label and appends it to the notes; an empty string clears the
    ''' label without adding a line. Any pintColor above 0 marks the message as an error, with an
    ''' "Error : " prefix in the notes. Failures writing the notes are ignored.
    ''' </summary>
    Private Sub strMessage(pstrMessage As String, Optional pintColor As Integer = 0)
        Dim objColor As System.Drawing.Color

        objColor = Color.Black
        lblInst.Text = pstrMessage

        If pintColor > 0 Then
            objColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                Try
                    rtbNotes.Text = rtbNotes.Text & "Error : " & pstrMessage & vbNewLine
                Catch ex As Exception
                End Try
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                Try
                    rtbNotes.Text = rtbNotes.Text & pstrMessage & vbNewLine
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows a message box and appends the text to the notes; blank text does nothing at all. The
    ''' box is titled as an error when pintColor is above 0, and the status label is left unchanged.
    ''' </summary>
    Private Sub strMessageBox(pstrMessage As String, Optional pintColor As Integer = 0)
        Dim objColor As System.Drawing.Color

        objColor = Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, "CALRODOR Express - Error")
            Try
                rtbNotes.Text = rtbNotes.Text & "Error : " & pstrMessage & vbNewLine
            Catch ex As Exception
            End Try
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, "CALRODOR Express - Message")
            Try
                rtbNotes.Text = rtbNotes.Text & pstrMessage & vbNewLine
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

#Region "Tablet Events"
    'Screen rotate logic
    Private Sub InitTabletEvents()
        ' Screen changes are watched only when blnScreenRotate is on; otherwise a note says so and
        ' no handler is added.
        Try
            rtbNotes.Text = rtbNotes.Text & "Initializing Tablet Functions..." & vbNewLine

            If objSettings.blnScreenRotate = False Then
                rtbNotes.Text = rtbNotes.Text & "...Screen rotation is turned off." & vbNewLine
                Exit Sub
            End If

            ' DisplaySettingsChanged is a shared system event raised when display settings change,
            ' such as on a rotation.
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on each display change and appends the orientation reported by objSettings to the
    ''' notes.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objRect As System.Drawing.Rectangle
        Dim intWidth As Integer
        Dim intHeight As Integer

        objRect = System.Windows.Forms.Screen.GetBounds(System.Windows.Forms.Screen.PrimaryScreen.Bounds)

        rtbNotes.Text = rtbNotes.Text & "Screen Rotation Detected: " & objSettings.Orientation & vbNewLine
    End Sub
#End Region
End Class
