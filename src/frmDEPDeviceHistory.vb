''' <summary>
''' Shows the order history of the selected order's customer (clsDEPDeviceHistory: one column per
''' past order date), filtered as the order screen's history filter is set. A chosen item goes
''' back to the order screen's item box.
''' </summary>
Public Class frmDEPDeviceHistory

    Public frmParent As frmDEPOrderEdit

    Private Sub frmDEPDeviceHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objHistory As New clsDEPDeviceHistory
        Try
            dgItems.DataSource = objHistory(frmParent.mintFilterBy, If(frmParent.mstrFilterBy, ""), 0, "")

            ' Columns 5 to 31 are the item record; the date columns that follow are the history.
            For i As Integer = 5 To Math.Min(31, dgItems.Columns.Count - 1)
                dgItems.Columns(i).Visible = False
            Next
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
