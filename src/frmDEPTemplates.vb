' A dialog that lists either saved template orders or sent (history) orders in the grid dgOrders
' and lets the user view, copy or delete them through mobjSQLOrders. The list comes from LoadGrid.
' Load calls it once, and CopyOrder and DeleteOrders call it again after they finish. ShowHistory
' must set history mode before the dialog opens, because Load reads it. The current row and its
' order number live in three fields that mouse clicks, arrow keys on the buttons, SelectOrder and
' ViewOrder all read and write, while copy and delete act on the ticked first column instead;
' errors travel as text in mstrError and reach the user through strMessage on a status label or
' strMessageBox in a message box.
Option Explicit On


Public Class frmDEPTemplates
    Private mblnCopy As Boolean = False
    Private mblnHistory As Boolean = False
    ''' <summary>
    ''' Holds the text of the most recent error; SelectOrder leaves its reason here and returns
    ''' False, and its callers rethrow this text so their own Catch shows it.
    ''' </summary>
    Private mstrError As String = ""
    Private WithEvents mobjSQLOrders As clsSQLOrders

    ''' <summary>
    ''' Current order selection shared by the mouse handler, the arrow-key handlers, SelectOrder and
    ''' ViewOrder; a row of -1 means nothing is chosen, which SelectOrder turns into the last row.
    ''' CopyOrder and DeleteOrders also overwrite the order number with each order they process.
    ''' </summary>
    Private mstrSelOrderNo As String = ""
    Private mintSelOrderRow As Integer = -1
    Private mintSelOrderCol As Integer = -1

    ''' <summary>
    ''' Grid column positions counted from 0 in display order, so inteColOrderNo is column 5; cells
    ''' are read by these indexes, so any change to the grid's column order must be matched here.
    ''' </summary>
    Private Enum enumGridColumns2
        inteColSelect = 0
        inteColSelected
        inteColSR
        inteColCustNo
        inteColCustomer
        inteColOrderNo
        inteColCreated
        inteColType
        inteColLines
        inteColQty
        inteColCount
    End Enum

    ''' <summary>
    ''' The data object is created here, before Load runs, because LoadGrid reads from it as soon as
    ''' the form opens.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjSQLOrders = New clsSQLOrders()
    End Sub

    Private Sub frmDEPTemplates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim frmControls As New clsCDRControls(Me)

            ' Init Tablet PC Options
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        ' A second Try, so a failure while setting up tablet events is reported but does not stop
        ' the grid from loading.
        Try
            ' mblnHistory is set only by ShowHistory before ShowDialog, so by this point it
            ' already tells which list is shown.
            lblInst.Text = If(mblnHistory, "Click on order to View.", "Click on template to View, Delete or Copy.")

            ' Clears the status text left by InitTabletEvents.
            strMessage("")
            LoadGrid()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    ''' <summary>
    ''' Fills the grid from the template or history list, depending on the mode. A load that reports
    ''' failure shows a message, but the grid is still bound to whatever mobjSQLOrders.dt holds and
    ''' the function still returns True; False comes only from an exception.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            If Not If(mblnHistory, mobjSQLOrders.LoadHistoryOrders, mobjSQLOrders.LoadTemplateOrders) Then
                strMessage("Couldn't load orders", 1)
            End If

            dgOrders.DataSource = mobjSQLOrders.dt

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Lists the sent orders instead of the templates, to view only: copy, delete and select all
    ''' are hidden.
    ''' </summary>
    Public Sub ShowHistory()
        ' The flag must be set before ShowDialog, since the Load handler reads it to choose the
        ' list and the instruction text; the dialog is modal, so this call returns only when the
        ' form closes.
        mblnHistory = True
        Text = gstrAppName & " - History"
        btnCopy.Visible = False
        btnDelete.Visible = False
        btnSelectAll.Visible = False
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Each time the grid gains focus the current row is settled again, so the stored order number
    ''' matches the highlighted row before a button is used.
    ''' </summary>
    Private Sub dgOrders_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles dgOrders.Enter

        Try
            strMessage("")
            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Settles the current row and reads its order number. A row outside 0 to Rows.Count - 1,
    ''' including -1, is moved to the last row, so with 3 rows and nothing chosen the row becomes 2;
    ''' with an empty grid it becomes -1 and the no-orders error is raised. The order number always
    ''' comes from the OrderNo column, whatever column was clicked. Returns False with the reason in
    ''' mstrError instead of throwing.
    ''' </summary>
    Private Function SelectOrder() As Boolean
        Dim lintCurrentRow As Integer
        Dim lintCurrentCol As Integer

        Try
            'Check for valid selection 
            If mintSelOrderRow < 0 Or mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            End If

            lintCurrentRow = mintSelOrderRow
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("There are no orders to view.")
            ElseIf lintCurrentRow < 0 Then
                Throw New Exception("Select an order to view.")
            ElseIf lintCurrentRow >= 0 Then
                mintSelOrderRow = lintCurrentRow
                mintSelOrderCol = enumGridColumns2.inteColOrderNo

                mstrSelOrderNo = CStr(dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value)

            End If

            'Make sure valid row
            If mintSelOrderRow >= 0 And mintSelOrderRow < dgOrders.Rows.Count Then
                'Select the proper row
                dgOrders.Rows(mintSelOrderRow).Selected = True
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts rows whose tick cell compares equal to True; CopyOrder and DeleteOrders use this
    ''' count to refuse to run when nothing is ticked.
    ''' </summary>
    Private Function countSelected() As Integer
        Dim lintCounter As Integer

        countSelected = 0

        For lintCounter = 0 To dgOrders.Rows.Count - 1
            If dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = True Then
                countSelected += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' On a left or right click, a hit outside any row clears the selection, and otherwise the
    ''' clicked row becomes current. A click in the tick column flips its value; any other right
    ''' click highlights the row and opens the context menu at the pointer; any other left click
    ''' goes through SelectOrder.
    ''' </summary>
    Private Sub dgOrders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles dgOrders.MouseUp

        Dim lHitInfo As DataGridView.HitTestInfo

        Try
            strMessage("")

            ' Any other button, such as the middle one, is ignored.
            If e.Button = Windows.Forms.MouseButtons.Right Or e.Button = MouseButtons.Left Then
                lHitInfo = dgOrders.HitTest(e.X, e.Y)

                ' RowIndex is -1 for the column header and for empty space below the rows.
                If lHitInfo.RowIndex < 0 Then
                    'No row header  - do nothing
                    mstrSelOrderNo = modDEPGlobals.strNull
                    mintSelOrderRow = -1
                    mintSelOrderCol = -1
                    Exit Sub
                End If

                ' The order number comes from the OrderNo column even when another column was
                ' clicked.
                mstrSelOrderNo = CStr(dgOrders.Rows(lHitInfo.RowIndex).Cells(enumGridColumns2.inteColOrderNo).Value)
                mintSelOrderRow = lHitInfo.RowIndex
                mintSelOrderCol = lHitInfo.ColumnIndex

                ' In the tick column the value is stored as the text True or False, while
                ' SelectAll and ClearAll store Boolean values.
                If lHitInfo.Type = DataGridViewHitTestType.Cell And lHitInfo.ColumnIndex = enumGridColumns2.inteColSelect Then
                    'First column - select check box
                    If dgOrders.Rows(lHitInfo.RowIndex).Cells(enumGridColumns2.inteColSelect).Value = "True" Then
                        dgOrders.Rows(lHitInfo.RowIndex).Cells(enumGridColumns2.inteColSelect).Value = "False"
                    Else
                        dgOrders.Rows(lHitInfo.RowIndex).Cells(enumGridColumns2.inteColSelect).Value = "True"
                    End If
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

                    'Show context menu
                    dgOrders.Rows(mintSelOrderRow).Selected = True

                    ' The menu opens only over a cell, not over the row header, where ColumnIndex
                    ' is -1.
                    If lHitInfo.Type = DataGridViewHitTestType.Cell And lHitInfo.ColumnIndex >= 0 Then
                        mnuOrders.Show(dgOrders, New System.Drawing.Point(e.X, e.Y))
                    End If
                Else
                    ' The return value is ignored here, so a failure leaves its text only in
                    ' mstrError.
                    SelectOrder()
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Lets Up and Down (or 8 and 2 on the number pad) move the grid selection while this button
    ''' has focus. Any other key leaves the row number as it is but still clamps and reselects it.
    ''' For example, with 4 rows and row 3 current, Down gives 4, which is clamped back to 3.
    ''' </summary>
    Private Sub btnView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles btnView.KeyDown

        Try
            If dgOrders.Rows.Count = 0 Then
                Exit Sub
            End If

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If

            ' The row is highlighted first, then SelectOrder reads its order number into
            ' mstrSelOrderNo.
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            ' Passing 0 shows the reason in a box titled as a message rather than an error.
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Same arrow-key handling as btnView_KeyDown, for when the Delete button has focus.
    ''' </summary>
    Private Sub btnDelete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles btnDelete.KeyDown

        Try
            If dgOrders.Rows.Count = 0 Then
                Exit Sub
            End If

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If

            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Same arrow-key handling as btnView_KeyDown, for when the Copy button has focus.
    ''' </summary>
    Private Sub btnCopy_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles btnCopy.KeyDown

        Try
            If dgOrders.Rows.Count = 0 Then
                Exit Sub
            End If

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If

            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Same arrow-key handling as btnView_KeyDown, for when the Cancel button has focus.
    ''' </summary>
    Private Sub btnCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles btnCancel.KeyDown

        Try
            If dgOrders.Rows.Count = 0 Then
                Exit Sub
            End If

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If

            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Same arrow-key handling as the other button KeyDown handlers.
    ''' </summary>
    Private Sub btnHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Try
            If dgOrders.Rows.Count = 0 Then
                Exit Sub
            End If

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If

            dgOrders.Rows(mintSelOrderRow).Selected = True

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 0)
        End Try
    End Sub

    ''' <summary>
    ''' The caption itself holds the toggle state: SelectAll and ClearAll switch it, so clicks
    ''' alternately tick and clear every row. The &amp; marks the Alt-key mnemonic, so the text
    ''' compared here must match the caption exactly.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnSelectAll.Click

        Try
            strMessage("")
            If btnSelectAll.Text = "Select &All" Then
                SelectAll()
            Else
                ClearAll()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Ticks every row by storing Boolean True, then changes the caption to Clear All. Any
    ''' exception is swallowed without a message, and because the caption is set after the loop, it
    ''' then keeps its old text.
    ''' </summary>
    Private Sub SelectAll()

        Try
            Dim lintCounter As Integer

            For lintCounter = 0 To dgOrders.Rows.Count - 1
                If dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = False Then
                    dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = True
                End If
            Next lintCounter

            btnSelectAll.Text = "Clear &All"

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reverse of SelectAll: stores Boolean False in every ticked row and restores the Select All
    ''' caption; exceptions are likewise swallowed.
    ''' </summary>
    Private Sub ClearAll()

        Try
            Dim lintCounter As Integer

            For lintCounter = 0 To dgOrders.Rows.Count - 1
                If dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = True Then
                    dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = False
                End If
            Next lintCounter

            btnSelectAll.Text = "Select &All"

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The form closes only when CopyOrder returns True, that is after the user confirmed and the
    ''' copies ran; cancelling or an error keeps it open.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnCopy.Click

        Try
            If CopyOrder() Then
                Me.Close()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every ticked order through mobjSQLOrders.CopyOrder after a confirm box. Each order is
    ''' tried on its own, and its outcome, including the reason for a failure, is added to one
    ''' summary shown at the end, so one failed copy does not stop the rest. Cancelling raises the
    ''' error No orders copied, so the function returns False. The grid is reloaded afterwards,
    ''' which shows the new copies and drops the ticks.
    ''' </summary>
    Private Function CopyOrder() As Boolean
        Dim lblnResult As Boolean = False
        Dim lstrResult As String = ""

        Try
            strMessage("")

            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders to copy.")

            ElseIf countSelected() > 0 Then
                ' OK confirms; Cancel goes to the Else branch below.
                If MsgBox("Are you sure you want to copy the SELECTED orders?  Click OK to copy all selected orders, cancel to return without copying.", _
                                vbOKCancel, gstrAppName & " - Copy SELECTED Orders?") = MsgBoxResult.Ok Then

                    lstrResult = ""
                    For lintCounter As Integer = 0 To dgOrders.Rows.Count - 1
                        If dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = "True" Then
                            mstrSelOrderNo = CStr(dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColOrderNo).Value)

                            ' CInt needs the order number to be numeric; if it is not, the
                            ' exception leaves the loop and skips the summary and the reload, and
                            ' orders already copied stay copied.
                            If Not mobjSQLOrders.CopyOrder(CInt(mstrSelOrderNo)) Then
                                lstrResult &= "*** Couldn't Copy order " & mstrSelOrderNo & vbCrLf
                                lstrResult &= "*** " & mobjSQLOrders.strError & vbCrLf
                            Else
                                lstrResult &= "Copied Order: " & mstrSelOrderNo & vbCrLf
                            End If
                        End If
                    Next
                Else
                    Throw New Exception("No orders copied.")
                End If
            Else
                Throw New Exception("No orders selected for copy.")
            End If

            ' Trim keeps an empty box from showing when no ticked row matched.
            If lstrResult.Trim.Length > 0 Then
                MsgBox(lstrResult)
            End If

            LoadGrid()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' DeleteOrders reports its own errors and its result is not used, so the form stays open after
    ''' deleting.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnDelete.Click
        Try
            DeleteOrders()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes each ticked order after a confirm box, collecting a line of success or failure per
    ''' order into one summary, then reloads the grid so deleted rows disappear. Unlike CopyOrder,
    ''' choosing Cancel raises no error: nothing is deleted, no summary appears, the grid is still
    ''' reloaded and True is returned.
    ''' </summary>
    Private Function DeleteOrders() As Boolean
        Dim lblnResult As Boolean = False
        Dim lstrResult As String = ""

        Try
            strMessage("")

            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders to delete.")

            ElseIf countSelected() > 0 Then

                If MsgBox("Are you sure you want to delete the SELECTED orders?  Click OK to delete all selected orders, cancel to return without deleting.", _
                    vbOKCancel, gstrAppName & " - Delete SELECTED Orders?") = MsgBoxResult.Ok Then

                    lstrResult = ""
                    For lintCounter As Integer = 0 To dgOrders.Rows.Count - 1
                        ' Rows are tested against the text True, the value the mouse handler
                        ' stores when a tick is set.
                        If dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColSelect).Value = "True" Then
                            mstrSelOrderNo = CStr(dgOrders.Rows(lintCounter).Cells(enumGridColumns2.inteColOrderNo).Value)

                            If Not mobjSQLOrders.DeleteOrder(CInt(mstrSelOrderNo)) Then
                                lstrResult &= "*** Couldn't delete order " & mstrSelOrderNo & vbCrLf
                                lstrResult &= "*** " & mobjSQLOrders.strError & vbCrLf
                            Else
                                lstrResult &= "Deleted Order: " & mstrSelOrderNo & vbCrLf
                            End If
                        End If

                    Next

                End If
            Else
                Throw New Exception("No orders selected for delete.")
            End If


            If lstrResult.Trim.Length > 0 Then
                MsgBox(lstrResult)
            End If

            LoadGrid()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The context menu's View entry and the View button share ViewOrder.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ViewToolStripMenuItem.Click

        Try
            ViewOrder()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnView_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnView.Click

        Try
            ViewOrder()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' SelectOrder runs first so the order number belongs to a valid row; with no row chosen it
    ''' falls back to the last row, so that order is the one viewed. The order number is then handed
    ''' to frmDEPOrderView.Dialog_Load as text.
    ''' </summary>
    Private Sub ViewOrder()
        Try
            If dgOrders.Rows.Count = 0 Then
                Throw New Exception("No orders to view.")
            End If

            If Not SelectOrder() Then
                Throw New Exception(mstrError)
            End If

            Dim objForm As New frmDEPOrderView
            objForm.Dialog_Load(mstrSelOrderNo)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnCancel.Click

        Try
            strMessage("")
            ' Closing raises FormClosed, which removes the display-settings handler.
            Me.Close()

        Catch ex As Exception
            'Display Message on screen
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Opens help as a PDF; Process.Start with a document path opens it in the program associated
    ''' with that file type.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim lstrHelpPDFFile As String
            Dim lstrCurrentPDFFile As String

            ' The installed fallback below is built by plain concatenation with
            ' objSettings.strInstallPath, so that path has to end in a backslash.
            Dim lstrCurrentPDFFileNet As String

            ' There are two help locations. First comes the support path with "Start.pdf"
            ' replaced. If gstrSupportPath ends in "\Start.pdf", the result ends in
            ' "\ZALVERIA-ViewTemplates.pdf"; without that text the path is used unchanged. If starting
            ' it fails, the installed copy is used, and if that file is absent the error is shown.
            lstrHelpPDFFile = objSettings.strInstallPath & "DEPHelp\DEPViewTemplates.pdf"
            lstrCurrentPDFFile = gstrSupportPath

            lstrCurrentPDFFileNet = lstrCurrentPDFFile.Replace("Start.pdf", "ZALVERIA-ViewTemplates.pdf")

            Try
                Process.Start(lstrCurrentPDFFileNet)
            Catch ex As Exception

                ' The first failure's text is kept only in mstrError; the user sees a message only
                ' if the installed copy is also missing.
                mstrError = ex.Message
                If IO.File.Exists(lstrHelpPDFFile) Then
                    Process.Start(lstrHelpPDFFile)
                Else
                    Throw New Exception("Help file has not been installed.")
                End If

            End Try
        Catch ex As Exception
            ' Returns the pointer to the arrow before the error text is shown.
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' While the pointer rests on Help, the status line explains what the button does; MouseLeave
    ''' clears it again.
    ''' </summary>
    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnHelp.MouseHover

        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try

    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnHelp.MouseLeave

        Try
            strMessage("")

        Catch ex As Exception
            strMessage("")
        End Try

    End Sub

    ''' <summary>
    ''' Writes to the status label. A colour above 0 marks an error: the text gets an Error prefix,
    ''' and a blank error text is ignored so an earlier message stays. Otherwise the text is shown
    ''' as given, so an empty string clears the label.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim lColor As Color

        lColor = Color.Black

        If pintColor > 0 Then
            lColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then 'Only set error on real error message
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            lblMessage.Text = pstrMessage
        End If

    End Sub

    ''' <summary>
    ''' Like strMessage but also shows a message box, titled Error or Message by the colour
    ''' argument, both with the information icon. A blank text does nothing at all: the label keeps
    ''' its text and no box appears.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim lColor As Color

        lColor = Color.Black

        If Not pstrMessage.Trim.Length = 0 Then
            If pintColor > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            Else
                lblMessage.Text = pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            End If

        End If
    End Sub

    ''' <summary>
    ''' The display-settings handler is added only when screen rotation is enabled in the settings.
    ''' SystemEvents is static, so it keeps a reference to this form until FormClosed removes the
    ''' handler.
    ''' </summary>
    Private Sub InitTabletEvents()
        Try

            strMessage("Initializing Tablet Functions...")

            If objSettings.blnScreenRotate Then
                AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation

            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub frmDEPTemplates_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' RemoveHandler for a handler that was never added does nothing, so this also runs without
        ' effect when rotation is off.
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

    ''' <summary>
    ''' Runs when display settings change, such as on a rotation, and shows the orientation from
    ''' gobjSettings on the status line.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation)

            Dim screenSize As Rectangle

            screenSize = Screen.PrimaryScreen.Bounds

            screenSize = Screen.GetBounds(screenSize)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

End Class
