''' <summary>
''' The newer customer history screen: the selected order's customer's purchase history in the
''' order's warehouse with last purchase and per-unit prices and order quantities
''' (clsDEPCustHistory.LoadHistoryV2), filtered as the order screen's history filter is set. A chosen
''' item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPCustHistory2
    Inherits frmDEPItemLookup

    Public Sub New()
        MyBase.New()
        Text = "Customer History"
        mstrItemColumn = "ItemNum"
    End Sub

    Private Sub frmDEPCustHistory2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objHistory As New clsDEPCustHistory
        Try
            If Not objHistory.LoadHistoryV2(frmParent.mintFilterBy, If(frmParent.mstrFilterBy, ""), 0, "", "Item", False) Then Throw New Exception(objHistory.strError)
            dgItems.DataSource = objHistory.dt
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
