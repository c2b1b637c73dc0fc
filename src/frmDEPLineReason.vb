''' <summary>
''' Shows a modal-style dialog for changing the credit reason code on the currently selected line of
''' the selected order in objSettings. On load it reads the order type, the order's default reason
''' and the line's current reason, then fills and preselects the reason combo through LoadUI. Save
''' writes the first character of the chosen combo item back through ObjLines.UpdateReason, or an
''' empty code when the default is picked. Sounds and placement go to whichever parent form is
''' active, chosen by objSettings.blnOrdEntryV2, so the matching frmParent or frmParent2 must be set
''' before the form loads.
''' </summary>
Public Class frmDEPLineReason

    ''' <summary>
    ''' Last error text; LoadUI sets it on failure and the load handler then shows it in lblMessage.
    ''' </summary>
    Public mstrError As String = ""
    Public frmParent As frmDEPOrderEdit
    Public frmParent2 As FrmZALVERIAOrderEdit

    ''' <summary>
    ''' Filled from the order's IntType as a string; LoadUI only proceeds when it equals "1", the
    ''' credit type.
    ''' </summary>
    Private mstrOrderType As String = "O" 'O-rder P-uarchase credit
    Private mstrDefReason As String = ""
    Private mstrCurReason As String = ""
    Private mstrChgReason As String = ""

#Region "Utilities"
    ''' <summary>
    ''' A positive pintColor marks an error and prefixes "Error : "; a blank or whitespace message
    ''' leaves lblMessage unchanged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Int32 = 0)
        Dim intBackColor As Color = Color.Black
        Dim intForeColor As Color = Color.Black
        If pintColor > 0 Then
            intForeColor = Color.Red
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
    ''' Same labelling rule as strMessage, but also pops a message box whose title ends in " -
    ''' Error" or " - Message".
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Int32 = 0)
        Dim intBackColor As Color = Color.Black
        Dim intForeColor As Color = Color.Black
        If pstrMessage.Trim.Length > 0 Then
            If pintColor > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            Else
                lblMessage.Text = pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            End If
        End If
    End Sub
#End Region


    Private Sub frmDEPLineReason_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Missing order or line throws straight to the catch, so the message shows but LoadUI
            ' and positioning are skipped.
            If objSettings.objSelOrder Is Nothing Then Throw New Exception("Order not valid.")
            mstrOrderType = CStr(objSettings.objSelOrder.IntType)
            mstrDefReason = objSettings.objSelOrder.StrDefaultCR

            If objSettings.objSelOrder.ObjLines.objSelLine Is Nothing Then Throw New Exception("Item not valid.")
            lblItem.Text = objSettings.objSelOrder.ObjLines.objSelLine.strItem & " : " & objSettings.objSelOrder.ObjLines.objSelLine.strItemDesc.Trim
            mstrCurReason = objSettings.objSelOrder.ObjLines.objSelLine.strCR
            mstrChgReason = ""

            ' On failure the controls are disabled so a non-credit order or an unloaded list
            ' cannot be saved.
            If Not LoadUI() Then
                btnSave.Enabled = False
                cboReason.Enabled = False
                strMessage(mstrError, 1)
            End If

            If objSettings.blnOrdEntryV2 Then
                Me.Location = New System.Drawing.Point(frmParent2.Width - 420, frmParent2.Height - 470)
                ' Puts the dialog at the parent's bottom-right with a 20 pixel margin, e.g. a
                ' 1000x800 parent and a 400x300 dialog give (580, 480).
                Me.Location = New System.Drawing.Point(frmParent2.Width - Me.Width - 20, frmParent2.Height - Me.Height - 20)
            Else
                Me.Location = New System.Drawing.Point(frmParent.Width - 420, frmParent.Height - 470)
                Me.Location = New System.Drawing.Point(frmParent.Width - Me.Width - 20, frmParent.Height - Me.Height - 20)
            End If

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Public Function LoadUI() As Boolean
        Try
            If Not objSettings.LoadReasonsCBO(cboReason) Then
                ' The on-screen note only appears when logging is enabled, but mstrError is set
                ' either way.
                If objSettings.blnWriteToLog Then strMessage("*** Error Loading- reasons", 1)
                mstrError = "Could not reasons."
                Return False
            End If
            If mstrOrderType = "1" Then
                lblDefReason.Text = mstrDefReason
                lblCurReason.Text = mstrCurReason
                ' Reason codes are matched on the first character of each combo item's text; the
                ' line's current reason wins, and the order default is used only when the line has
                ' none.
                For idx As Int32 = 0 To cboReason.Items.Count - 1
                    If mstrCurReason.Trim <> "" Then
                        ' If no item matches, the loop ends without changing the selection.
                        If mstrCurReason = cboReason.Items.Item(idx).ToString.Substring(0, 1) Then
                            cboReason.SelectedIndex = idx
                            Exit For
                        End If
                    Else
                        If mstrDefReason = cboReason.Items.Item(idx).ToString.Substring(0, 1) Then
                            cboReason.SelectedIndex = idx
                            Exit For
                        End If
                    End If

                Next
            Else
                Throw New Exception("Can only change a reason on a credit")
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub cboReason_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReason.SelectedIndexChanged
        Try
            ' Also fires when LoadUI sets SelectedIndex, so the code is captured for the
            ' preselected item too.
            mstrChgReason = cboReason.SelectedItem.ToString.Substring(0, 1)
        Catch ex As Exception
            strMessage(ex.Message)
        End Try
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            lblMessage.Text = ""
            PerformCancel()
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Call PerformSave()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub PerformSave()
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor

            ' Choosing the order's default stores an empty code instead of the default letter, so
            ' the line is left without its own reason.
            If mstrDefReason = cboReason.SelectedItem.Substring(0, 1) Then
                'default reason selected, need to clear out
                If Not objSettings.objSelOrder.ObjLines.UpdateReason(objSettings.objSelOrder.ObjLines.objSelLine.strItem, objSettings.objSelOrder.ObjLines.objSelLine.strUnit, "") Then
                    PlayBeep()
                    ' The throw lands in the local catch, which shows the error and keeps the
                    ' dialog open so the user can retry.
                    Throw New Exception("Unable to update reason")
                Else
                    PlaySound("QtyUpdated")
                End If
            Else
                'specific reason selected, need to set it
                If Not objSettings.objSelOrder.ObjLines.UpdateReason(objSettings.objSelOrder.ObjLines.objSelLine.strItem, objSettings.objSelOrder.ObjLines.objSelLine.strUnit, CStr(cboReason.SelectedItem.Substring(0, 1))) Then
                    PlayBeep()
                    Throw New Exception("Unable to update reason")
                Else
                    PlaySound("QtyUpdated")
                End If
            End If

            Me.Cursor = Cursors.Arrow
            ' The dialog closes only after a successful update.
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    Private Sub PerformCancel()
        Try
            lblMessage.Text = ""
            Me.Cursor = Cursors.Arrow
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' Errors from the parent's beep are swallowed so a sound problem cannot interrupt a save.
    ''' </summary>
    Private Sub PlayBeep()
        Try
            If objSettings.blnOrdEntryV2 Then
                frmParent2.PlayBeep()
            Else
                frmParent.PlayBeep()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' pstr is passed to the active parent's PlaySound; failures are swallowed like PlayBeep.
    ''' </summary>
    Private Sub PlaySound(ByVal pstr As String)
        Try
            If objSettings.blnOrdEntryV2 Then
                frmParent2.PlaySound(pstr)
            Else
                frmParent.PlaySound(pstr)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
