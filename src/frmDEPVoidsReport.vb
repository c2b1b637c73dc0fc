''' <summary>
''' Shows the voided items of the selected order's customer (clsDEPVoids.LoadVoids) with the
''' quantities already on the order. A chosen item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPVoidsReport

    Public frmParent As frmDEPOrderEdit

    Private Sub frmDEPVoidsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objVoids As New clsDEPVoids
        Try
            If Not objVoids.LoadVoids Then Throw New Exception(objVoids.strError)
            dgItems.DataSource = objVoids.dtVoids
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
