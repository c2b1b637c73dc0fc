''' <summary>
''' Lists the items of the selected order's warehouse in the class the order screen's history
''' filter picks (clsDEPProductSearch), with this customer's prices and the quantities on the order.
''' A chosen item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPProductSearch

    Public frmParent As frmDEPOrderEdit

    Private Sub frmDEPProductSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objSearch As New clsDEPProductSearch
        Try
            dgItems.DataSource = objSearch(frmParent.mintFilterBy, If(frmParent.mstrFilterBy, ""), 0, "", "I.Item", False, "")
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
