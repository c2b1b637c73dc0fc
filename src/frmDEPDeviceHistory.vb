''' <summary>
''' Shows the order history of the selected order's customer (clsDEPDeviceHistory: one column per
''' past order date), filtered as the order screen's history filter is set. A chosen item goes
''' back to the order screen's item box.
''' </summary>
Public Class frmDEPDeviceHistory
    Inherits frmDEPItemLookup

    Public Sub New()
        MyBase.New()
        Text = "Device History"
        mstrItemColumn = "ItemNum"
    End Sub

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

End Class
