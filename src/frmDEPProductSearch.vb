''' <summary>
''' Lists the items of the selected order's warehouse in the class the order screen's history
''' filter picks (clsDEPProductSearch), with this customer's prices and the quantities on the order.
''' A chosen item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPProductSearch
    Inherits frmDEPItemLookup

    Public Sub New()
        MyBase.New()
        Text = "Product Search"
        mstrItemColumn = "ItemNum"
    End Sub

    Private Sub frmDEPProductSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objSearch As New clsDEPProductSearch
        Try
            dgItems.DataSource = objSearch(frmParent.mintFilterBy, If(frmParent.mstrFilterBy, ""), 0, "", "I.Item", False, "")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
