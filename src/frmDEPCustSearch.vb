''' <summary>
''' Lists the customers in CUSTS to pick one. The chosen customer becomes
''' objSettings.objCustomers.objSelCustomer, which the parent order screen reads once the dialog
''' closes. Set frmParent2 from the order entry screen, frmParent from the older one.
''' </summary>
Public Class frmDEPCustSearch

    Public mstrError As String = ""
    Public frmParent As frmDEPOrderEdit
    Public frmParent2 As FrmZALVERIAOrderEdit
    Private mobjCustomers As clsSQLCustomers

    ''' <summary>
    ''' Loads the customer list and shows the form modally, so the call returns only after the
    ''' dialog closes. A failed load shows a message box, and the form never opens.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pblnShowAll As Boolean)
        Try
            LblMessage.Text = ""
            mobjCustomers = New clsSQLCustomers
            If Not mobjCustomers.LoadCustomers(pblnShowAll, "") Then Throw New Exception(mobjCustomers.strError)
            DgCustomers.DataSource = mobjCustomers.dt.DefaultView
            Me.ShowDialog()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Error")
        End Try
    End Sub

    Private Sub TxtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        ' Before Dialog_Load has run, mobjCustomers is Nothing. That exception, and a filter the
        ' expression parser refuses, both end up as text in LblMessage.
        Try
            ' Doubling single quotes keeps a name such as O'Neil a valid literal in the filter.
            ' Customer matches the text anywhere, and Num only at its start.
            Dim strText As String = TxtSearch.Text.Trim.Replace("'", "''")
            mobjCustomers.dt.DefaultView.RowFilter = "Customer LIKE '*" & strText & "*' OR Num LIKE '" & strText & "*'"
            LblMessage.Text = ""
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click
        SelectCustomer()
    End Sub

    Private Sub DgCustomers_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgCustomers.CellDoubleClick
        If e.RowIndex >= 0 Then SelectCustomer()
    End Sub

    Private Function SelectCustomer() As Boolean
        Try
            If DgCustomers.CurrentRow Is Nothing Then Throw New Exception("Select a customer first.")
            ' The chosen Num goes to the shared customer list, which the parent reads after the
            ' dialog returns. Setting DialogResult next closes the modal form.
            If Not objSettings.objCustomers.SelectCustomer(CStr(DgCustomers.CurrentRow.Cells("Num").Value)) Then
                Throw New Exception(objSettings.objCustomers.strError)
            End If
            Me.DialogResult = DialogResult.OK
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            LblMessage.Text = mstrError
            Return False
        End Try
    End Function
End Class
