Imports System.Data

''' <summary>
''' Builds a filtered, sorted item table. The default property stores its arguments in fields.
''' FilterItems turns them into a WHERE clause and sort string for
''' objSettings.objItems.LoadItemsSave, and RefreshDT returns the loaded table.
''' </summary>
Public Class clsDEPProductSearch

    ''' <summary>
    ''' Message from the last failed load; the dtHistory getter rethrows it as an exception.
    ''' </summary>
    Dim mstrError As String = ""
    Dim mblnLoaded As Boolean = False

    ''' <summary>
    ''' After a load this references objItems.dt itself, or a new empty table when no rows came
    ''' back, so it is shared with objItems.
    ''' </summary>
    Private mdtHistory As DataTable

    ''' <summary>
    ''' There are two filter slots, each a column selector (1 CatNum, 2 SCNum, 3 PCNum, 4 PHNum, 5
    ''' Brand) with a text key. mstrFilterBy3 is raw SQL text.
    ''' </summary>
    Dim mintFilterBy As Integer = 0
    Dim mstrFilterBy As String = ""
    Dim mintFilterBy2 As Integer = 0
    Dim mstrFilterBy2 As String = ""
    Dim mstrFilterBy3 As String = ""
    Dim mstrSortBy As String = ""
    Dim mblnSortDesc As Boolean = False

    ''' <summary>
    ''' Clear empties whatever mdtHistory references, which after a load may be objItems.dt. The
    ''' empty Catch swallows the exception raised when nothing has been loaded yet.
    ''' </summary>
    Public Sub CleanUp()
        Try
            mdtHistory.Clear()
            mdtHistory = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Callers index the object directly, e.g. obj(1, "12: Widgets", 0, "", "Descr", False, "").
    ''' Every read reloads from the data layer.
    ''' </summary>
    Default Public ReadOnly Property dtHistory( _
        ByVal pintFilterBy As Integer, ByVal pstrFilterBy As String, _
        ByVal pintFilterBy2 As Integer, ByVal pstrFilterBy2 As String, _
        ByVal pstrSortBy As String, _
        ByVal pblnSortDesc As Boolean, ByVal pstrFilterBy3 As String) _
        As DataTable
        Get
            If mdtHistory Is Nothing Then mdtHistory = New DataTable
            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            mstrFilterBy3 = pstrFilterBy3
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc
            ' Load failures surface as exceptions here, unlike the Boolean results used elsewhere.
            If Not LoadDataTable() Then Throw New Exception(mstrError)
            Return mdtHistory
        End Get
    End Property

    ''' <summary>
    ''' Filtering must run first because RefreshDT only reads the table that LoadItemsSave filled.
    ''' </summary>
    Private Function LoadDataTable() As Boolean
        Try
            If Not FilterItems() Then
                Throw New Exception("Can't filter items")
            End If
            If Not RefreshDT() Then
                Throw New Exception("Can't display items")
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function FilterItems() As Boolean
        Try
            Dim strKey As String = ""
            Dim strWhere As String = ""
            Dim blnDACIsMySQL As Boolean = False

            ' A host data folder starting with \SupplyLogic switches to unquoted numeric
            ' comparisons; otherwise keys are compared as quoted strings.
            If objSettings.strHostDACFolder.StartsWith("\SupplyLogic") Then
                blnDACIsMySQL = True
            End If

            ' Only the text before the first colon is kept, and single quotes are doubled for SQL
            ' literals. For example, "12: Widgets" becomes "12", which gives CatNum = 12 in
            ' numeric mode or CatNum = '12' otherwise.
            strKey = mstrFilterBy.Trim().Split(New Char() {":"c})(0)
            strKey = strKey.Replace("'", "''")
            ' An empty key adds no condition, and an unrecognized selector such as 0 leaves the
            ' clause empty.
            Select Case mintFilterBy
                Case 1
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        ' strWhere is still empty for the first filter, so this AND check only
                        ' takes effect in the second block.
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            ' Val reads the leading number and ignores the rest, so "12A" gives 12
                            ' and a key with no leading digits gives 0.
                            strWhere &= "CatNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "CatNum = '" & strKey & "' "
                        End If
                    End If
                Case 2
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "SCNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "SCNum = '" & strKey & "' "
                        End If
                    End If
                Case 3
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "PCNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "PCNum = '" & strKey & "' "
                        End If
                    End If
                Case 4
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "PHNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "PHNum = '" & strKey & "' "
                        End If
                    End If
                Case 5
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "Brand = " & Val(strKey) & " "
                        Else
                            strWhere &= "Brand = '" & strKey & "' "
                        End If
                    End If
                Case Else
                    strWhere = ""
            End Select
            strKey = mstrFilterBy2.Trim().Split(New Char() {":"c})(0)
            strKey = strKey.Replace("'", "''")
            ' The second filter uses the same column mapping and is joined with AND, e.g. CatNum =
            ' '12' AND Brand = 'ACME'. There is no Case Else here, so an unmatched selector keeps
            ' the first filter's condition.
            Select Case mintFilterBy2
                Case 1
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "CatNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "CatNum = '" & strKey & "' "
                        End If
                    End If
                Case 2
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "SCNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "SCNum = '" & strKey & "' "
                        End If
                    End If
                Case 3
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "PCNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "PCNum = '" & strKey & "' "
                        End If
                    End If
                Case 4
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "PHNum = " & Val(strKey) & " "
                        Else
                            strWhere &= "PHNum = '" & strKey & "' "
                        End If
                    End If
                Case 5
                    If strKey.Length > 0 Then
                        strKey = strKey.ToUpper
                        If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                        If blnDACIsMySQL Then
                            strWhere &= "Brand = " & Val(strKey) & " "
                        Else
                            strWhere &= "Brand = '" & strKey & "' "
                        End If
                    End If
            End Select
            ' The third filter is appended verbatim, so the caller must supply valid SQL with any
            ' quoting already applied.
            If mstrFilterBy3.Trim.Length > 0 Then
                If strWhere.Trim.Length > 0 Then strWhere &= " AND "
                strWhere &= mstrFilterBy3
            End If
            ' Descending order is requested by appending DESC to the sort expression, e.g. "Descr"
            ' becomes "Descr DESC ".
            If mblnSortDesc Then mstrSortBy &= " DESC "
            ' LoadItemsSave receives the condition text without the WHERE keyword, or an empty
            ' string when no filter applies.
            If Not objSettings.objItems.LoadItemsSave(strWhere, mstrSortBy) Then
                Throw New Exception(objSettings.objItems.strError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function RefreshDT() As Boolean
        Try
            ' With no rows, a new table with no columns is returned instead of objItems.dt.
            If objSettings.objItems.dt.Rows.Count = 0 Then
                mdtHistory = New DataTable
            Else
                mdtHistory = objSettings.objItems.dt
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
