''' <summary>
''' The order screen's item lookups (device history, product search, customer history, hot list,
''' voids): each fills dgItems in its Load and names the column its item number is in. A chosen item
''' goes back to the order screen's item box.
''' </summary>
Public Class frmDEPItemLookup

    Public frmParent As frmDEPOrderEdit
    Protected mstrItemColumn As String = "ItemNum"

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
            If frmParent.UpdateItemBox(CStr(dgItems.CurrentRow.Cells(mstrItemColumn).Value).Trim) Then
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
