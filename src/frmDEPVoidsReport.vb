''' <summary>
''' Shows the voided items of the selected order's customer (clsDEPVoids.LoadVoids) with the
''' quantities already on the order. A chosen item goes back to the order screen's item box.
''' </summary>
Public Class frmDEPVoidsReport
    Inherits frmDEPItemLookup

    Public Sub New()
        MyBase.New()
        Text = "Voids Report"
        mstrItemColumn = "ItemNum"
    End Sub

    Private Sub frmDEPVoidsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objVoids As New clsDEPVoids
        Try
            If Not objVoids.LoadVoids Then Throw New Exception(objVoids.strError)
            dgItems.DataSource = objVoids.dtVoids
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
