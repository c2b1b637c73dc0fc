Imports Chilkat

Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the objects the main window works through, runs its Init steps and shows the file
    ''' counts and the orders grid.
    ''' </summary>
    Private Sub frmDEPmain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The orders object is created before RefreshUI runs below, because LoadGrid reads its
            ' current orders; the send and file buttons use the same instance.
            mobjSQLOrders = New clsSQLOrders
            dgOrders.ContextMenuStrip = mnuOrders
            ' mobjHost carries the Handles clauses below, so assigning the host server here
            ' connects its UpdateCustomerUI, UpdateItemUI, UpdateClassUI, UpdateScanUI,
            ' UpdatePriceUI and UpdateAltPriceUI events to this window.
            mobjHost = objSettings.objHostServer
            ' One Ftp2 object is kept for the window's lifetime, and DownloadAltPriceFile
            ' reconfigures and unlocks it on every call, so it must exist before any price load.
            ftp = New Ftp2
            ' This is copied before the first RefreshUI, so a stale price or DO file can start an
            ' automatic reload while the window is still loading.
            mblnAutoLoadFiles = objSettings.blnAutoUpdateFiles
            lblVersion.Text = "Version " & gstrVersion

            ' InitLog replaces the notes text, so it must run before InitTabletEvents, which
            ' appends to it.
            InitLog()
            InitTabletEvents()
            InitTickerSettings()
            InitTelxonSettings()

            ' RefreshUI reports its own errors and returns False, so its result is not checked
            ' here; the Catch only sees failures from the steps above.
            RefreshUI()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the current orders into the grid; the Send box follows each order's Selected flag.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            ' On failure the orders object's strError is rethrown, and callers then read it from
            ' mstrError.
            If Not mobjSQLOrders.LoadCurrentOrders Then Throw New Exception(mobjSQLOrders.strError)

            dgOrders.DataSource = mobjSQLOrders.dt
            For Each objRow As DataGridViewRow In dgOrders.Rows
                ' Only a Selected value whose text is exactly "1" ticks Send; "0", any other
                ' value, or DBNull (which gives "") writes "false". The text "true" is what the
                ' export handlers test for.
                objRow.Cells("Send").Value = If(objRow.Cells("Selected").Value.ToString = "1", "true", "false")
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Redraws the file dates and counts, the price and DO labels, and the orders grid.
    ''' </summary>
    Private Function RefreshUI() As Boolean
        Try
            ' A failed load is reported in red and cleared, but the redraw continues; labels
            ' without a record then show "Never".
            If Not objSettings.objDatabase.LoadFilesFromDB Then
                strMessage(objSettings.objDatabase.strLog, 1)
                objSettings.objDatabase.ClearLog()
            End If

            ' These calls rely on the file records loaded just above, so they must come after
            ' LoadFilesFromDB.
            RefreshFileUI(objSettings.strCustFile, lblCustDate, lblCustCnt)
            RefreshFileUI(objSettings.strItemFile, lblItemDate, lblItemCnt)
            RefreshFileUI(objSettings.strScanFile, lblScanDate, lblScanCnt)
            ' Both return values are ignored because each shows its own errors; either can start a
            ' reload while mblnAutoLoadFiles is set.
            RefreshAltPriceUI()
            RefreshDOUI()

            ' The grid loads last; LoadGrid leaves its reason in mstrError, which is rethrown so
            ' it reaches the notes.
            If Not LoadGrid() Then Throw New Exception(mstrError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows one file's date and line count: green when current, red otherwise, "Never" when the
    ''' file has no record.
    ''' </summary>
    Private Sub RefreshFileUI(pstrFilename As String, plblDate As Label, plblCnt As Label)
        ' Starting False means any failure below leaves both labels red.
        Dim blnCurrent As Boolean = False
        Try
            ' Item throws when the file has no record, so the Catch shows "Never" and an empty
            ' count.
            Dim objFile As clsCDRFile = objSettings.objDatabase.Item(pstrFilename)
            plblDate.Text = objFile.strModified
            plblCnt.Text = objFile.intLines
            blnCurrent = objFile.blnIsCurrent
        Catch ex As Exception
            plblDate.Text = "Never"
            plblCnt.Text = ""
        End Try
        ' The colour is set after the Try so it applies on both paths; for example, a record that
        ' exists but is not current shows its date in red.
        plblDate.ForeColor = If(blnCurrent, Color.Green, Color.Red)
        plblCnt.ForeColor = plblDate.ForeColor
    End Sub

    ''' <summary>
    ''' Checks that the host answers, shows the result and returns it.
    ''' </summary>
    Private Function RefreshCnn() As Boolean
        ' On failure the host's strError goes to the notes in red; the online or offline icon is
        ' updated in both cases.
        Dim blnOnline As Boolean = objSettings.objHostServer.TestFTPConnection()
        If Not blnOnline Then strMessage(objSettings.objHostServer.strError, 1)
        DisplayCnnStatus(blnOnline)
        Return blnOnline
    End Function

    Private Sub DisplayCnnStatus(pblnOnline As Boolean)
        picCnnOnline.Visible = pblnOnline
        picCnnOffline.Visible = Not pblnOnline
    End Sub

    ''' <summary>
    ''' Imports the price file through the host, then fetches the alt price file, when one is named,
    ''' with this window's FTP object so that its progress shows, and loads it.
    ''' </summary>
    Private Sub InternalLoadPrice()
        Try
            ' A failed connection check stops before either download is tried.
            If Not RefreshCnn() Then Throw New Exception("Connection could not be established.")
            strMessage("Downloading Price Files...")

            ' The main price import must succeed before the alt price file is attempted.
            If Not objSettings.objHostServer.ImportPriceFile Then Throw New Exception(objSettings.objHostServer.strError)
            ' A blank or whitespace-only alt price name skips both alt price steps.
            If objSettings.strAltPriceFilename.Trim.Length > 0 Then
                ' DownloadAltPriceFile stores its reason in mstrError, which is rethrown
                ' unchanged.
                If Not DownloadAltPriceFile() Then Throw New Exception(mstrError)
                If Not objSettings.objHostServer.ImportAltPriceFileNoDL Then Throw New Exception(objSettings.objHostServer.strError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            ' Price failures go to the event log and a message box, whereas InternalImport only
            ' writes to the status line and notes.
            objEvents.WriteToLog(genuEventLog.inteDEError, "Summary - Price Updates : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub

#Region "Host Files"
    Private Sub btnCustUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnCustUpdate.Click
        ' The import is passed as a lambda, so it runs only after InternalImport has checked the
        ' connection.
        InternalImport(Function() objSettings.objHostServer.ImportCustomerFile, "Downloading Customer File...")
    End Sub
    ''' <summary>
    ''' Products bring their classes with them when classes are in use.
    ''' </summary>
    Private Sub btnItemUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnItemUpdate.Click
        ' AndAlso runs the class import only after a successful item import; when classes are off,
        ' OrElse short-circuits to True. For example, with classes on, a successful item import
        ' followed by a failed class import returns False.
        InternalImport(Function() objSettings.objHostServer.ImportItemFile AndAlso (Not objSettings.blnDACClasses OrElse objSettings.objHostServer.ImportClassFile), "Downloading Product File...")
    End Sub
    Private Sub btnScanUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnScanUpdate.Click
        InternalImport(Function() objSettings.objHostServer.ImportScanFile, "Downloading UPC File...")
    End Sub
    Private Sub btnPriceUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnPriceUpdate.Click
        InternalLoadPrice()
    End Sub
    Private Sub btnUpdateAll_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateAll.Click
        ' The alt price import runs only when the combined import succeeded, pricing is shown and
        ' an alt name is set; it bypasses InternalImport, so it gets no connection check, cursor
        ' change or error report, and its result is ignored.
        If InternalImport(Function() objSettings.objHostServer.ImportAllDATFiles(True, True, objSettings.blnDACClasses, True, objSettings.blnShowPricing), "Downloading All Files...") _
            AndAlso objSettings.blnShowPricing AndAlso objSettings.strAltPriceFilename.Trim.Length > 0 Then objSettings.objHostServer.ImportAltPriceFile()
    End Sub

    ''' <summary>
    ''' Runs one host import after checking the connection; what the host logged goes to the notes.
    ''' </summary>
    Private Function InternalImport(pfnImport As Func(Of Boolean), pstrMessage As String) As Boolean
        Try
            ' The Finally block restores the arrow cursor on every path, including failures.
            Cursor = Cursors.WaitCursor
            If Not RefreshCnn() Then Throw New Exception("Connection could not be established.")
            strMessage(pstrMessage)
            Dim blnResult As Boolean = pfnImport()
            ' The host log is written even when the import fails, before the error line; an empty
            ' log adds nothing to the notes.
            strMessage(objSettings.objHostServer.strHostLog)
            ' The failure text comes from the host's strError, not from the log shown above.
            If Not blnResult Then Throw New Exception(objSettings.objHostServer.strError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Function

    ''' <summary>
    ''' Each host event records the file's details and then redraws the whole window through
    ''' UpdateFileUI.
    ''' </summary>
    Private Sub mobjHost_UpdateCustomerUI() Handles mobjHost.UpdateCustomerUI
        UpdateFileUI(objSettings.strCustFile)
    End Sub
    Private Sub mobjHost_UpdateItemUI() Handles mobjHost.UpdateItemUI
        UpdateFileUI(objSettings.strItemFile)
    End Sub
    Private Sub mobjHost_UpdateClassUI() Handles mobjHost.UpdateClassUI
        UpdateFileUI(objSettings.strClassFile)
    End Sub
    Private Sub mobjHost_UpdateScanUI() Handles mobjHost.UpdateScanUI
        UpdateFileUI(objSettings.strScanFile)
    End Sub
    Private Sub mobjHost_UpdatePriceUI() Handles mobjHost.UpdatePriceUI
        UpdateFileUI(objSettings.strPriceFilename)
    End Sub
    ''' <summary>
    ''' Records the imported file's details, as mobjHost_UpdateAltPriceUI does, and redraws.
    ''' </summary>
    Private Sub UpdateFileUI(pstrFilename As String)
        ' A failure to record the details is shown in red and cleared, but the redraw still runs.
        If Not objSettings.objDatabase.UpdateFileInfo(pstrFilename) Then
            strMessage(objSettings.objDatabase.strLog, 1)
            objSettings.objDatabase.ClearLog()
        End If
        ' This is a full RefreshUI, so every import event also reloads the orders grid and can
        ' start automatic reloads.
        RefreshUI()
    End Sub
#End Region

#Region "Connection"
    Private Sub btnTestCnn_Click(sender As System.Object, e As System.EventArgs) Handles btnTestCnn.Click
        ' This button tests with TestDeviceCnn, while RefreshCnn uses TestFTPConnection.
        Dim blnOnline As Boolean = objSettings.objHostServer.TestDeviceCnn()
        If blnOnline Then
            strMessage("Connection verified.")
        Else
            strMessage(objSettings.objHostServer.strError, 1)
        End If
        DisplayCnnStatus(blnOnline)
    End Sub

    ''' <summary>
    ''' Shows the host settings to change and save, then runs the host tests and reports each.
    ''' </summary>
    Private Sub HostConnectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HostConnectToolStripMenuItem.Click
        Dim frm As New frmDEPInitialSettings
        ' The dialog result is not checked, so the tests run even if the dialog is cancelled.
        frm.ShowDialog()
        ' Starts True, and any failed test sets it to False; all three tests run regardless of
        ' earlier failures.
        Dim blnOnline As Boolean = True
        ' The host is read after the dialog closes, so the tests use whichever host object the
        ' settings hold at that point.
        Dim objHost As clsCDRHostServer = objSettings.objHostServer
        For Each objTest As KeyValuePair(Of String, Func(Of Boolean)) In New Dictionary(Of String, Func(Of Boolean)) From {
                {"FTP connection", AddressOf objHost.TestFTPConnection},
                {"Order folder", AddressOf objHost.TestDeviceCnn},
                {"Upload", AddressOf objHost.TestFTPUpload}}
            If objTest.Value.Invoke() Then
                strMessage(objTest.Key & ": OK")
            Else
                ' Each failing test writes the host's strError alongside its own label.
                strMessage(objTest.Key & ": " & objHost.strError, 1)
                blnOnline = False
            End If
        Next
        DisplayCnnStatus(blnOnline)
    End Sub
#End Region

#Region "Orders Grid Selection"
    ''' <summary>
    ''' Keeps the order number of the grid's current row, as frmDEPTemplates does for its grid.
    ''' </summary>
    Private Function SelectOrder() As Boolean
        Try
            ' An empty grid and a grid with no current row give different messages.
            If dgOrders.Rows.Count = 0 Then Throw New Exception("There are no orders to select.")
            If dgOrders.CurrentRow Is Nothing Then Throw New Exception("Select an order.")
            ' The row index is stored together with the order number taken from the OrderID cell.
            mintSelOrderRow = dgOrders.CurrentRow.Index
            mstrSelOrderNo = CStr(dgOrders.CurrentRow.Cells("OrderID").Value)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub dgOrders_Enter(sender As Object, e As EventArgs) Handles dgOrders.Enter
        strMessage("")
        ' Entering an empty grid clears the status line and reports nothing.
        If dgOrders.Rows.Count > 0 AndAlso Not SelectOrder() Then strMessage(mstrError, 1)
    End Sub

    Private Sub dgOrders_KeyDown(sender As Object, e As KeyEventArgs) Handles dgOrders.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key as handled stops the grid's own handling of Enter and Delete.
                e.Handled = True
                EditOrder()
            Case Keys.Delete
                e.Handled = True
                DeleteOrder()
        End Select
    End Sub

    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click, EditToolStripMenuItem.Click
        EditOrder()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        DeleteOrder()
    End Sub

    ''' <summary>
    ''' Loads the selected order and opens it in the order screen that btnNew_Click would choose.
    ''' </summary>
    Private Sub EditOrder()
        Dim frm As Object = Nothing
        Try
            strMessage("")
            If Not SelectOrder() Then Throw New Exception(mstrError)

            ' As in btnNew_Click, the previous selected order is cleaned up so that only one
            ' exists at a time.
            If Not objSettings.objSelOrder Is Nothing Then
                objSettings.objSelOrder.Cleanup()
                objSettings.objSelOrder = Nothing
            End If
            objSettings.objSelOrder = New ClsSQLOrder
            ' CInt throws on a non-numeric order number, which reaches the Catch; the order is
            ' loaded into objSelOrder before the edit form opens, and the form receives only the
            ' number.
            If Not objSettings.objSelOrder.LoadOrder(CInt(mstrSelOrderNo)) Then Throw New Exception(objSettings.objSelOrder.StrError)
            If objSettings.blnOrdEntryV2 Then
                frm = New FrmZALVERIAOrderEdit
            Else
                frm = New frmDEPOrderEdit
            End If
            ' frm is an Object, so Dialog_Load binds late on whichever edit form was created.
            frm.Dialog_Load(mstrSelOrderNo)

            ' The grid reloads after the dialog returns, so edits appear in it.
            If Not LoadGrid() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected order after the user confirms it.
    ''' </summary>
    Private Sub DeleteOrder()
        Try
            strMessage("")
            If Not SelectOrder() Then Throw New Exception(mstrError)

            ' Cancel skips the delete, but the grid is still reloaded below.
            If MsgBox("Are you sure you want to delete order " & mstrSelOrderNo & "?  Click OK to delete it, Cancel to return without deleting.",
                      vbOKCancel, gstrAppName & " - Delete Order?") = MsgBoxResult.Ok Then
                ' The order number taken from the grid is converted with CInt, so a non-numeric
                ' value fails before the delete.
                If Not mobjSQLOrders.DeleteOrder(CInt(mstrSelOrderNo)) Then Throw New Exception(mobjSQLOrders.strError)
                strMessage("Deleted Order: " & mstrSelOrderNo)
            End If

            If Not LoadGrid() Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "Menus"
    Private Sub InitialSettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InitialSettingsToolStripMenuItem.Click
        Dim frm As New frmDEPInitialSettings
        ' The labels and grid are redrawn after the dialog so that changed settings take effect.
        frm.ShowDialog()
        RefreshUI()
    End Sub

    Private Sub CollectionDeviceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CollectionDeviceToolStripMenuItem.Click
        Dim frm As New frmDEPCollection
        ' No redraw follows this dialog.
        frm.ShowDialog()
    End Sub

    Private Sub ModeSettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModeSettingsToolStripMenuItem.Click
        Dim frm As New frmDEPMode
        frm.ShowDialog()
        RefreshUI()
    End Sub

    Private Sub PassthroughToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PassthroughToolStripMenuItem.Click
        Dim frm As New frmDEPPassthrough
        frm.ShowDialog()
        RefreshUI()
    End Sub

    ''' <summary>
    ''' Lists the sent orders in the templates screen, to view only; says so when there are none.
    ''' </summary>
    Private Sub ViewHistoryToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewHistoryToolStripMenuItem.Click
        Try
            strMessage("")
            ' A separate orders object is used, so the main grid's data is left untouched.
            Dim objHistory As New clsSQLOrders
            If Not objHistory.LoadHistoryOrders Then Throw New Exception(objHistory.strError)
            If objHistory.intCount = 0 Then
                strMessage("There are no sent orders.")
            Else
                Dim frm As New frmDEPTemplates
                ' The loaded history is used only for the count; ShowHistory is given nothing from
                ' it.
                frm.ShowHistory()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub ViewTemplatesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewTemplatesToolStripMenuItem.Click
        Dim frm As New frmDEPTemplates
        frm.ShowDialog()
        ' Only the grid is reloaded, and a failure to reload it is not reported.
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Each numbered help item opens its PDF: the support copy first, else the installed one.
    ''' </summary>
    Private Sub HelpItem_Click(sender As System.Object, e As System.EventArgs) Handles GettingStartedToolStripMenuItem.Click, NewOrderToolStripMenuItem.Click,
            CreditRequestToolStripMenuItem.Click, PrebookOrderToolStripMenuItem.Click, LabelBatchToolStripMenuItem.Click, RetailInventoryToolStripMenuItem.Click
        ' The item's name becomes the help name; for example, NewOrderToolStripMenuItem gives
        ' "NewOrder", and GettingStartedToolStripMenuItem gives "Start".
        Dim strName As String = CType(sender, ToolStripMenuItem).Name.Replace("ToolStripMenuItem", "").Replace("GettingStarted", "Start")
        Try
            Try
                ' "Start" opens gstrSupportPath as is, while other names replace its "Start.pdf"
                ' ending with a name built from strName; if the path has no "Start.pdf", Replace
                ' leaves it unchanged and the start guide opens.
                System.Diagnostics.Process.Start(If(strName = "Start", gstrSupportPath, gstrSupportPath.Replace("Start.pdf", "ZALVERIA-" & strName & ".pdf")))
            Catch exH As Exception
                ' The fallback is the install path followed by DEPHelp\DEP, the name and .pdf, for
                ' example DEPNewOrder.pdf; the install path is joined directly, so it must end
                ' with a separator.
                Dim strHelpFile As String = objSettings.strInstallPath & "DEPHelp\DEP" & strName & ".pdf"
                ' A missing local copy produces a plain message instead of an error from
                ' Process.Start.
                If Not System.IO.File.Exists(strHelpFile) Then Throw New Exception("Help file has not been installed.")
                System.Diagnostics.Process.Start(strHelpFile)
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox(gstrAppName & vbCrLf & "Version " & gstrVersion, MsgBoxStyle.Information, "About " & gstrAppName)
    End Sub
#End Region

End Class
