''' <summary>
''' The newer customer history screen: the selected order's customer's purchase history in the
''' order's warehouse with last purchase and per-unit prices and order quantities
''' (clsDEPCustHistory.LoadHistoryV2), filtered as the order screen's history filter is set. A chosen
''' item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPCustHistory2

    Public frmParent As frmDEPOrderEdit

    Private Sub frmDEPCustHistory2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objHistory As New clsDEPCustHistory
        Try
            If Not objHistory.LoadHistoryV2(frmParent.mintFilterBy, If(frmParent.mstrFilterBy, ""), 0, "", "Item", False) Then Throw New Exception(objHistory.strError)
            dgItems.DataSource = objHistory.dt
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub dgItems_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgItems.CellDoubleClick
        If e.RowIndex >= 0 Then SelectItem()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        SelectItem()
    End Sub

    ''' <summary>
    ''' Hands the current row's item to the order screen and closes; a refused item keeps the
    ''' screen open with a message.
    ''' </summary>
    Private Sub SelectItem()
        Try
            If frmParent.UpdateItemBox(CStr(dgItems.CurrentRow.Cells("ItemNum").Value).Trim) Then
                Me.Close()
            Else
                frmParent.PlayBeep()
                lblMessage.Text = "Item not on file."
            End If
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
