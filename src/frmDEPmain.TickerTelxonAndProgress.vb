' Handles several parts of the main form: the ticker timer, the Telxon import button, FTP download
' progress, the labels dialog, the item/class count label and bulk selection of orders. The
' select-all and clear-all handlers walk every grid row, set its Selected and Send cells, and mark
' the order ready or on hold through mobjSQLOrders. They then rebuild the grid with LoadGrid. The
' two FTP event handlers update the progress bar, labels and notes box as Chilkat Ftp2 reports
' progress. Failures are stored in mstrError and passed to strMessage with level 1, or shown in a
' message box.
Imports Chilkat

Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members take the values 0 through 10 in declaration order, so inteColCount equals the number
    ''' of columns listed before it.
    ''' </summary>
    Private Enum enumGridColumns
        inteColSend
        inteColStatus
        inteColSR
        inteColCustNo
        inteColCustomer
        inteColOrderNo
        inteColOrdered
        inteColType
        inteColLines
        inteColQty
        inteColCount
    End Enum
    Private Enum enumGridSQLColumns
        inteColSelect
        inteColStatus
        inteColSlsrep
        inteColCustNo
        inteColCustomer
        inteColOrderID
        inteColOrdered
        inteColType
        inteColLines
        inteColQty
        inteColCount
    End Enum
    Private Sub InitTickerSettings()
        'Sets data for ticker at bottom of form
        Try
            If objSettings.blnDisplayTicker Then
                strMessage("Loading ... Display ticker is on", 0)
                ' A 50 ms interval makes the ticker timer fire about twenty times a second.
                tmrTicker.Interval = 50
                tmrTicker.Enabled = True
            Else
                tmrTicker.Enabled = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub InitTelxonSettings()
        Try
            btnTelxon.Visible = True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    Private Sub btnTelxon_Click(sender As Object, e As EventArgs) Handles btnTelxon.Click
        'Calls to front end Telxon Import screen
        Try

            strMessage("", 0)

            Dim objTFormMain As New frmDEPTelxonImport
            objTFormMain.ShowDialog()

            ' The import dialog is modal, so the grid reloads only after it closes and can show
            ' any orders it added.
            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
    Private Sub ftp_OnPercentDone(sender As Object, args As PercentDoneEventArgs) Handles ftp.OnPercentDone
        Dim intPercent As Integer = args.PercentDone
        ' Static keeps this text across calls, so the reply captured when a download starts is
        ' still shown on the later progress events.
        Static strDACDir As String = ""
        Dim objFTP As Ftp2 = CType(sender, Ftp2)

        pbar.Value = intPercent
        ' For example, a first event of 0 takes the start branch, 37 shows the stored text, and
        ' 100 hides the bar. The start branch also runs whenever the bar is hidden, which covers a
        ' second download after one has finished.
        If intPercent >= 100 Then
            pbar.Visible = False
            lblInst.Text = "Download complete."
            lblPbar.Text = ""
        ElseIf intPercent <= 1 OrElse Not pbar.Visible Then
            lblPbar.Visible = True
            lblInst.Text = "Download started..."
            strDACDir = objFTP.LastReply
            ' String.Replace is case-sensitive, so only an upper-case copy of the host folder is
            ' stripped from the reply.
            strDACDir = strDACDir.Replace(objSettings.strHostDACFolder.ToUpper, "")
            pbar.Visible = True
        Else
            lblInst.Text = strDACDir
        End If

        ' DoEvents lets the form repaint the bar and labels before control returns to the
        ' transfer.
        Application.DoEvents()

    End Sub
    Private Sub ftp_OnProgressInfo(sender As Object, args As ProgressInfoEventArgs) Handles ftp.OnProgressInfo
        Dim strName As String = args.Name
        Dim strValue As String = args.Value
        Dim objFTP As Ftp2 = CType(sender, Ftp2)

        rtbNotes.Text &= objFTP.LastReply & vbCrLf

        Application.DoEvents()
    End Sub
    Private Sub LabelsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LabelsToolStripMenuItem.Click
       Dim frmDEPLabels As New diaDEPLabels

       frmDEPLabels.ShowDialog()

       RefreshUI()
   End Sub
    'Changes between class and item count each time it is clicked
    Private Sub lblItemCnt_DoubleClick(sender As Object, e As EventArgs) Handles lblItemCnt.DoubleClick
        ' The flag is read before it is flipped, so each double-click alternates between the item
        ' file's line count and the class file's.
        If mblnDisplayItemCount Then
            lblItemCnt.Text = objSettings.objDatabase(objSettings.strItemFile).intLines
        Else
            lblItemCnt.Text = objSettings.objDatabase(objSettings.strClassFile).intLines
        End If
        mblnDisplayItemCount = Not mblnDisplayItemCount
    End Sub
    'used to select all orders in the grid
    Private Sub RdoSelectAll_Click(sender As Object, e As EventArgs) Handles RdoSelectAll.Click
        Try
            Dim strOrderID As String

            For intRow As Integer = 0 To dgOrders.Rows.Count - 1

                'Skip any order with no lines
                strOrderID = dgOrders.Rows(intRow).Cells("OrderId").Value.ToString
                ' A row whose LineCnt is "0" shows a message box for that row and is neither
                ' flagged nor passed to ReadyToSend.
                If dgOrders.Rows(intRow).Cells("LineCnt").Value.ToString() = "0" Then
                    MsgBox("Add items to order before sending")
                    Continue For
                End If

                'Set flag so that this order gets selected UI operations 
                dgOrders.Rows(intRow).Cells("Selected").Value = "1"
                dgOrders.Rows(intRow).Cells("Send").Value = "true"

                ' Converting a non-numeric OrderId throws, which ends the loop; rows already
                ' handled stay ready, and the message box reports the error.
                mobjSQLOrders.ReadyToSend(CType(strOrderID, Integer))

            Next intRow

            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    'used to deselect all orders in the grid
    Private Sub RdoClearAll_Click(sender As Object, e As EventArgs) Handles RdoClearAll.Click
        Try

            Dim strOrderID As String

            For intRow As Integer = 0 To dgOrders.Rows.Count - 1

                strOrderID = dgOrders.Rows(intRow).Cells("OrderId").Value.ToString
                'Clear any select bits
                dgOrders.Rows(intRow).Cells("Selected").Value = "0"
                dgOrders.Rows(intRow).Cells("Send").Value = "false"

                ' Unlike select-all, no rows are skipped here: every order, including those with
                ' zero lines, is placed on hold.
                mobjSQLOrders.PlaceOnHold(CType(strOrderID, Integer))

            Next intRow

            If Not LoadGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub
    Private Sub dgOrders_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgOrders.CellContentClick

    End Sub

End Class
