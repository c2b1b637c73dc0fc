''' <summary>
''' Shows and changes the header of objSettings.objSelOrder: order type, PO number, message, route,
''' ship date, warehouse and default credit reason. Each changed field is written through the
''' order's Change methods and the order is then reloaded. DgLines is the order screen's grid:
''' order type and warehouse stay fixed once it has lines.
''' </summary>
Public Class DiaZALVERIAOrderHeader

    Public mstrError As String = ""
    Public BlnPlayAudio As Boolean = False
    Public DgLines As DataGridView

    Private Sub DiaZALVERIAOrderHeader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblMessage.Text = ""
            With objSettings.objSelOrder
                If Not objSettings.LoadOrderTypesCBO(CboOrderType, .IntType) Then Throw New Exception(objSettings.strError)
                TxtPONum.Text = .StrPONum
                TxtMessage.Text = .StrMessage
                TxtRoute.Text = .StrRoute
                ' Ship dates are kept as MMddyy; the box is unticked when the order has none.
                DtpShipDate.Checked = (.StrShipDate.Trim.Length = 6)
                If DtpShipDate.Checked Then DtpShipDate.Value = Date.ParseExact(.StrShipDate, "MMddyy", Globalization.CultureInfo.InvariantCulture)
                If Not objSettings.LoadWarehouseCBO(CboWarehouse, 0) Then Throw New Exception(objSettings.strError)
                CboWarehouse.SelectedIndex = CboWarehouse.FindStringExact(.StrWhse)
                If Not objSettings.LoadReasonsCBO(CboReason) Then Throw New Exception(objSettings.strError)
                CboReason.SelectedIndex = -1
                For intIdx As Integer = 0 To CboReason.Items.Count - 1
                    If .StrDefaultCR.Trim.Length > 0 AndAlso CboReason.Items(intIdx).ToString.StartsWith(.StrDefaultCR) Then
                        CboReason.SelectedIndex = intIdx
                        Exit For
                    End If
                Next
            End With
            CboOrderType.Enabled = (DgLines.Rows.Count = 0)
            CboWarehouse.Enabled = (DgLines.Rows.Count = 0)
        Catch ex As Exception
            mstrError = ex.Message
            LblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim strShipDate As String
        Try
            LblMessage.Text = ""
            With objSettings.objSelOrder
                If CboOrderType.SelectedIndex >= 0 AndAlso CInt(Val(CboOrderType.Text)) <> .IntType Then
                    If Not .ChangeOrderType(CInt(Val(CboOrderType.Text))) Then Throw New Exception(.StrError)
                End If
                If TxtPONum.Text <> .StrPONum AndAlso Not .ChangePONum(TxtPONum.Text) Then Throw New Exception(.StrError)
                If TxtMessage.Text <> .StrMessage AndAlso Not .ChangeMessage(TxtMessage.Text) Then Throw New Exception(.StrError)
                If TxtRoute.Text <> .StrRoute AndAlso Not .ChangeRoute(TxtRoute.Text) Then Throw New Exception(.StrError)
                strShipDate = ""
                If DtpShipDate.Checked Then strShipDate = DtpShipDate.Value.ToString("MMddyy")
                If strShipDate <> .StrShipDate AndAlso Not .ChangeShipDate(strShipDate) Then Throw New Exception(.StrError)
                If CboWarehouse.SelectedIndex >= 0 AndAlso CboWarehouse.Text <> .StrWhse Then
                    If Not .ChangeWhse(CboWarehouse.Text) Then Throw New Exception(.StrError)
                End If
                If CboReason.SelectedIndex >= 0 AndAlso CboReason.Text.Substring(0, 1) <> .StrDefaultCR Then
                    If Not .ChangeReason(CboReason.Text.Substring(0, 1)) Then Throw New Exception(.StrError)
                End If
                ' The Change methods write only the database, so the order is reloaded to match it.
                If Not .LoadOrder(.IntOrderID) Then Throw New Exception(.StrError)
            End With
            Me.Close()
        Catch ex As Exception
            If BlnPlayAudio Then Beep()
            mstrError = ex.Message
            LblMessage.Text = mstrError
        End Try
    End Sub
End Class
