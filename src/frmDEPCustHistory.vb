''' <summary>
''' Shows the selected order's customer's purchase history (clsDEPCustHistory.LoadHistory) with the
''' quantities already on the order, filtered as the order screen's history filter is set. A chosen
''' item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPCustHistory
    Inherits frmDEPItemLookup

    Public Sub New()
        MyBase.New()
        Text = "Customer History"
        mstrItemColumn = "ItemNo"
    End Sub

    Private Sub frmDEPCustHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objHistory As New clsDEPCustHistory
        Try
            If Not objHistory.LoadHistory(frmParent.mintFilterBy, If(frmParent.mstrFilterBy, ""), 0, "", "Item", False) Then Throw New Exception(objHistory.strError)
            dgItems.DataSource = objHistory.dt
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
