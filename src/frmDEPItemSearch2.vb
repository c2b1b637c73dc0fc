''' <summary>
''' Lists the items of the selected order's warehouse (ITEMS, through clsDEPItemSearch) to pick
''' one. The chosen item number goes to the parent's UpdateItemBox, as if keyed in.
''' </summary>
Public Class frmDEPItemSearch2

    Public mstrError As String = ""
    Public frmParent As frmDEPOrderEdit
    Public frmParent2 As FrmZALVERIAOrderEdit
    Private mobjSearch As clsDEPItemSearch
    ''' <summary>
    ''' Kept so TxtSearch can filter the same view the grid is bound to.
    ''' </summary>
    Private mdt As DataTable

    Private Sub frmDEPItemSearch2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblMessage.Text = ""
            mobjSearch = New clsDEPItemSearch
            mdt = mobjSearch.dtHistory("", "Item", False)
            ' Binding DefaultView rather than the table makes RowFilter changes show in the grid
            ' at once.
            DgItems.DataSource = mdt.DefaultView
            TxtSearch.Select()
        Catch ex As Exception
            mstrError = ex.Message
            LblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub TxtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Try
            Dim strText As String = TxtSearch.Text.Trim.Replace("'", "''")
            ' Item matches the text anywhere and ItemNum only at its start. For example, 12 keeps
            ' ItemNum 1234, but keeps 5123 only if its Item text holds 12. If the load failed, mdt
            ' is Nothing and the error shows in LblMessage.
            mdt.DefaultView.RowFilter = "Item LIKE '*" & strText & "*' OR ItemNum LIKE '" & strText & "*'"
            LblMessage.Text = ""
        Catch ex As Exception
            LblMessage.Text = ex.Message
        End Try
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click
        SelectItem()
    End Sub

    Private Sub DgItems_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgItems.CellDoubleClick
        If e.RowIndex >= 0 Then SelectItem()
    End Sub

    Private Function SelectItem() As Boolean
        Dim strItemNum As String
        Try
            If DgItems.CurrentRow Is Nothing Then Throw New Exception("Select an item first.")
            strItemNum = CStr(DgItems.CurrentRow.Cells("ItemNum").Value).Trim
            ' DialogResult is set before the hand-off and UpdateItemBox's result is not checked,
            ' so the dialog closes after this handler even if the parent refuses the item.
            ' frmParent2 wins when both parents are set, and with neither set no item is passed.
            Me.DialogResult = DialogResult.OK
            If frmParent2 IsNot Nothing Then
                frmParent2.UpdateItemBox(strItemNum)
            ElseIf frmParent IsNot Nothing Then
                frmParent.UpdateItemBox(strItemNum)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            LblMessage.Text = mstrError
            Return False
        End Try
    End Function
End Class
