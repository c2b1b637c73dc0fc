' Builds a filtered, sorted copy of item rows for display. Reading dtHistory stores the filter,
' sort column and direction in fields. It then runs LoadDataTable, which calls FilterItems to have
' objSettings.objItems load rows with that filter and sort, and then RefreshDT to copy the loaded
' table into mdtHistory. A failure in either step leaves a message in mstrError, which the
' property raises as an exception.
Imports Newtonsoft

Public Class clsDEPItemSearch
    Private mstrError As String = ""
    Private mblnLoaded As Boolean = False
    Private mdtHistory As DataTable
    Private mstrFilterBy As String = ""
    Private mstrSortBy As String = ""
    Private mblnSortDesc As Boolean = False
    Public Sub CleanUp()
        Try
            ' When nothing has been loaded yet, mdtHistory is Nothing and Clear throws; the empty
            ' Catch swallows this, so CleanUp can be called at any time.
            mdtHistory.Clear()
            mdtHistory = Nothing
        Catch ex As Exception

        End Try
    End Sub
    Public ReadOnly Property dtHistory(pstrFilterBy As String, pstrSortBy As String, pblnSortDesc As Boolean) As DataTable
        Get
            'Loads rows into a DataTable
            'and returns the table object

            If mdtHistory Is Nothing Then mdtHistory = New DataTable()
            ' These fields are overwritten on every read, so mstrSortBy starts again from the
            ' caller's value and FilterItems appends DESC to it at most once per read.
            mstrFilterBy = pstrFilterBy
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            ' If loading fails, the reason is raised to the caller.
            If Not LoadDataTable() Then Throw New Exception(mstrError)

            Return mdtHistory
        End Get
    End Property
    Private Function LoadDataTable() As Boolean

        mstrError = ""
        Try
            ' FilterItems and RefreshDT record their own messages, but the Catch below replaces
            ' them, so callers only ever see "Can't filter items" or "Can't display items".
            If FilterItems() = False Then Throw New Exception("Can't filter items")

            If RefreshDT() = False Then Throw New Exception("Can't display items")


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    Private Function FilterItems() As Boolean
        Dim strFilter As String 'filter rows in the datatable
        Try

            strFilter = ""
            If objSettings.strHostDACFolder.IndexOf("SupplyLogic") Then
            End If


            'add search criteria
            If mstrFilterBy.Trim().Length > 0 Then
                ' With an empty base filter and mstrFilterBy "Qty > 0", strFilter becomes "Qty >
                ' 0"; a non-empty base would give "base AND Qty > 0".
                If strFilter.Trim().Length > 0 Then
                    strFilter += " AND " & mstrFilterBy
                Else
                    strFilter += mstrFilterBy
                End If
            End If

            If mblnSortDesc Then mstrSortBy += " DESC "

            If objSettings.objItems.LoadItems(strFilter, mstrSortBy) = False Then Throw New Exception(objSettings.objItems.strError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function RefreshDT() As Boolean
        Try
            If objSettings.objItems.dt.Rows.Count = 0 Then
                mdtHistory = New DataTable
            Else
                ' Copy gives mdtHistory its own rows, so a later reload of objItems.dt does not
                ' change a table already returned; an empty source yields a new table with no
                ' columns.
                mdtHistory = objSettings.objItems.dt.Copy()
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
