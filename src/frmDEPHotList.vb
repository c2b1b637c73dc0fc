Imports System.Data.SQLite

''' <summary>
''' Shows the hot lists loaded from the DAC Office hot list file (HOTLISTS) and the items of the one
''' chosen (HOTLISTITEMS) in the selected order's warehouse. A chosen item goes back to the order
''' screen's item box.
''' </summary>
Public Class frmDEPHotList
    Inherits frmDEPItemLookup

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Text = "Hot List"
        ' The base form's SelectItem reads the item number from this column, which the hot list
        ' item query below returns as ItemNo.
        mstrItemColumn = "ItemNo"
    End Sub

    Private Sub frmDEPHotList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtLists As New DataTable
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Using cmd As SQLiteCommand = cn.CreateCommand
                    cmd.CommandText = "Select ID, HotList from HotLists order by HotList"
                    dtLists.Load(cmd.ExecuteReader)
                End Using
            End Using

            ' DisplayMember and ValueMember are set before DataSource because binding the table
            ' raises SelectedIndexChanged. That handler needs SelectedValue to be the ID already,
            ' not a row.
            cboHotList.DisplayMember = "HotList"
            cboHotList.ValueMember = "ID"
            cboHotList.DataSource = dtLists
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every list change, including the first one from binding, and replaces the grid's
    ''' contents with a fresh query rather than filtering them.
    ''' </summary>
    Private Sub cboHotList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHotList.SelectedIndexChanged
        Dim dtItems As New DataTable
        Try
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Using cmd As SQLiteCommand = cn.CreateCommand
                    cmd.CommandText = "Select ItemNo, Item, CatNo, SCNo, PCNo, Brand, PHNo from HotListItems where ID = @ID and Whse = @Whse order by Item"
                    ' The parameters carry the list ID and the order's warehouse, so only items
                    ' for that warehouse appear. With no matching rows, the grid is bound to an
                    ' empty table.
                    cmd.Parameters.AddWithValue("@ID", CStr(cboHotList.SelectedValue))
                    cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.StrWhse)
                    dtItems.Load(cmd.ExecuteReader)
                End Using
            End Using

            dgItems.DataSource = dtItems
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
