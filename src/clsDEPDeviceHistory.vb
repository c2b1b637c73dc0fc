' Builds a per-item order-history grid for the customer of the currently selected order, read from
' a SQLite database. The default indexer stores two category filters in fields, then LoadDataTable
' runs LoadHistoryDates, which collects the entry dates of the customer's status 2 orders. It then
' runs FilterItems, which turns the filters into a WHERE fragment and passes it to
' LoadHistoryOrders. That method builds a table with 32 fixed item columns plus one column per
' history date, then fills each date column and Qty with summed quantities. Failures travel up as
' False with the message in mstrError, and the indexer turns them into an exception.
Imports System.Data
Imports System.Data.SQLite
Imports Newtonsoft.Json

Imports Chilkat

Public Class clsDEPDeviceHistory

    Private mstrError As String = ""
    Private mblnLoaded As Boolean = False

    ''' <summary>
    ''' Replaced on each load by ResetDT; its column order, 32 item columns followed by the date
    ''' columns, is what the index 32 + i in LoadHistoryOrders depends on.
    ''' </summary>
    Private mdtHistory As DataTable
    ''' <summary>
    ''' Comma-joined entry dates, newest first, set by LoadHistoryDates and read twice by
    ''' LoadHistoryOrders: once to add the columns and once to fill them.
    ''' </summary>
    Private mstrHistoryDates As String
    ''' <summary>
    ''' Filter codes 1 to 5 pick CatNum, SCNum, PCNum, PHNum or Brand, and any other code adds no
    ''' condition; the paired strings hold the value, of which only the text before the first colon
    ''' is used.
    ''' </summary>
    Private mintFilterBy As Integer = 0
    Private mstrFilterBy As String = ""
    Private mintFilterBy2 As Integer = 0
    Private mstrFilterBy2 As String = ""

#Region " New/CleanUp"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' If nothing has been loaded yet, the Clear call on Nothing throws and the empty Catch ignores
    ''' it.
    ''' </summary>
    Public Sub CleanUp()
        Try
            mdtHistory.Clear()
            mdtHistory = Nothing
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Indexers"

    ''' <summary>
    ''' Every read goes back to the database, so the table reflects the order and customer currently
    ''' selected in objSettings. The four arguments are copied into fields first because FilterItems
    ''' reads them from there rather than from parameters.
    ''' </summary>
    Default Public ReadOnly Property dtHistory(pintFilterBy As Integer, pstrFilterBy As String, pintFilterBy2 As Integer, pstrFilterBy2 As String) As DataTable
        Get
            If Not mdtHistory Is Nothing Then mdtHistory = New DataTable
            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            If Not LoadDataTable() Then Throw New Exception(mstrError)
            dtHistory = mdtHistory
        End Get
    End Property


#End Region

#Region "Get data"

    ''' <summary>
    ''' A fresh table on each load keeps date columns from an earlier customer or date set from
    ''' carrying over into the next Load.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try

            If Not mdtHistory Is Nothing Then mdtHistory = Nothing

            mdtHistory = New DataTable
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function LoadDataTable() As Boolean
        Try

            ' Dates must be loaded first: LoadHistoryOrders, reached through FilterItems, builds
            ' its columns from mstrHistoryDates.
            If Not LoadHistoryDates() Then Throw New Exception("Can't load history dates")
            If Not FilterItems() Then Throw New Exception("Can't filter items")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function


    Private Function FilterItems() As Boolean
        Try
            Dim strVal As String = ""
            Dim strSQL As String = ""
            Dim blnSLStyle As Boolean = False

            ' When the host folder setting begins with this prefix, filter values are compared as
            ' bare numbers; otherwise they are compared as quoted, upper-cased text.
            If objSettings.strHostDACFolder.StartsWith("\SupplyLogic") Then
                blnSLStyle = True
            End If

            'First one
            strVal = mstrFilterBy.Trim.Split(":")(0).Replace("'", "''")
            ' Before this, only the part before the first colon is kept and single quotes are
            ' doubled so the value stays inside its SQL literal, so "12:Hardware" gives 12. In
            ' numeric style Val reads leading digits, so "12A" becomes 12 and a value with no
            ' leading digits becomes 0.
            Select Case mintFilterBy
                Case 1 'Cat no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "CatNum = " & Val(strVal) & " "
                        Else
                            strSQL += "CatNum = '" & strVal & "' "
                        End If
                    End If

                Case 2 'Sub Cat no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "SCNum = " & Val(strVal) & " "
                        Else
                            strSQL += "SCNum = '" & strVal & "' "
                        End If
                    End If

                Case 3 'Prod Cat no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "PCNum = " & Val(strVal) & " "
                        Else
                            strSQL += "PCNum = '" & strVal & "' "
                        End If
                    End If

                Case 4 'Proc Hier no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "PHNum = " & Val(strVal) & " "
                        Else
                            strSQL += "PHNum = '" & strVal & "' "
                        End If
                    End If

                Case 5 'Brand
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "Brand = " & Val(strVal) & " "
                        Else
                            strSQL += "Brand = '" & strVal & "' "
                        End If
                    End If

                Case Else
                    ' The first filter adds nothing here; strSQL is still empty at this point.
                    strSQL = ""

            End Select

            'Second One
            strVal = mstrFilterBy2.Trim.Split(":")(0).Replace("'", "''")
            ' The second condition is joined with AND only when the first produced one. With only
            ' one filter set, its condition stands alone, and with neither, strSQL stays empty.
            Select Case mintFilterBy2
                Case 1 'Cat no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "CatNum = " & Val(strVal) & " "
                        Else
                            strSQL += "CatNum = '" & strVal & "' "
                        End If
                    End If

                Case 2 'Sub Cat no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "SCNum = " & Val(strVal) & " "
                        Else
                            strSQL += "SCNum = '" & strVal & "' "
                        End If
                    End If

                Case 3 'Prod Cat no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "PCNum = " & Val(strVal) & " "
                        Else
                            strSQL += "PCNum = '" & strVal & "' "
                        End If
                    End If

                Case 4 'Proc Hier no
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "PHNum = " & Val(strVal) & " "
                        Else
                            strSQL += "PHNum = '" & strVal & "' "
                        End If
                    End If

                Case 5 'Brand
                    If strVal.Length > 0 Then
                        strVal = strVal.ToUpper
                        If strSQL.Trim.Length > 0 Then strSQL += " AND "
                        If blnSLStyle Then
                            strSQL += "Brand = " & Val(strVal) & " "
                        Else
                            strSQL += "Brand = '" & strVal & "' "
                        End If
                    End If

                Case Else
                    ' No second filter; the first one still applies.

            End Select

            ' An empty strSQL is meaningful: LoadHistoryOrders then lists the customer's
            ' previously ordered items instead of the filtered warehouse catalogue.
            If Not LoadHistoryOrders(strSQL) Then Throw New Exception(mstrError)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Collects distinct EntryDt values from the customer's status 2 orders, newest first, into a
    ''' comma-joined string; with no such orders the string stays empty. The customer number comes
    ''' from the selected order in objSettings.
    ''' </summary>
    Public Function LoadHistoryDates() As Boolean
        LoadHistoryDates = False
        Dim strSql As String = ""

        Try
            Dim drDates As SQLite.SQLiteDataReader

            mstrHistoryDates = ""

            Using dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)
                dbConn.Open()
                Using cmd As SQLiteCommand = dbConn.CreateCommand
                    strSql = "select distinct O.entrydt from orders O where O.CustNum = @CustNum and O.status =2 order by O.EntryDt desc"
                    cmd.CommandText = strSql
                    cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.ObjCustomer.strNum)
                    drDates = cmd.ExecuteReader

                    ' The first date is stored bare and each later one gets a leading comma, so
                    ' the list has no empty entries unless a date value itself is blank.
                    Do While drDates.Read
                        If mstrHistoryDates.Trim.Length = 0 Then
                            mstrHistoryDates = drDates.Item("EntryDt")
                        Else
                            mstrHistoryDates += "," & drDates.Item("EntryDt")
                        End If
                    Loop

                End Using

            End Using ' dbConn

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills mdtHistory in two passes: one query loads the item rows with a zero column per history
    ''' date, then per-date and per-item scalar queries overwrite those zeros and Qty. pstrFilter is
    ''' spliced into the SQL text as given.
    ''' </summary>
    Public Function LoadHistoryOrders(pstrFilter As String) As Boolean
        LoadHistoryOrders = False
        Dim strSql As String = ""

        Try
            ResetDT()
            Dim drDates As SQLite.SQLiteDataReader

            Using dbConn As New SQLiteConnection(objSettings.objDatabase.strConn)
                dbConn.Open()
                Using cmd As SQLiteCommand = dbConn.CreateCommand

                    'Loop through all history dates and come up with a column name for each
                    '  then do our select statement
                    Dim strCols As String = "Qty,Unit,I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4,I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand,I.PHNum"
                    ' Qty comes from the selected order's line or 0, and Unit falls back to
                    ' StdSell when the line has no unit or a unit of 0. These 32 columns take
                    ' indexes 0 to 31, so the first date column lands at index 32.
                    Dim strCols2 As String = "ifNull(L.Qty,0) as Qty,ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit,I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4,I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand,I.PHNum"
                    ' Each date becomes a column named after the date text, bracketed so
                    ' characters such as slashes are legal in the name, and starts at 0. An empty
                    ' date list splits into one empty entry, which adds no column.
                    For i As Integer = 0 To mstrHistoryDates.Split(",").Length - 1
                        Dim strDate As String = ""
                        Try : strDate = mstrHistoryDates.Split(",")(i)
                        Catch ex As Exception
                        End Try
                        If strDate.Trim.Length > 0 Then
                            strCols += ",[" & strDate & "]"
                            strCols2 += ",0 as [" & strDate & "]"
                        End If
                    Next

                    cmd.Parameters.Clear()
                    If pstrFilter.Trim.Length > 0 Then
                        ' With a filter, every warehouse item matching it is listed, left joined
                        ' to the lines of the selected order so items not on the order still
                        ' appear.
                        strSql = "Select " & strCols2 & " from Items I left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.IntOrderID.ToString & " and L.ItemNum =I.ItemNum) Where I.Whse = @Whse "
                        strSql += " and " & pstrFilter
                    Else
                        ' Without a filter, only items from the customer's status 2 orders are
                        ' listed, distinct across orders. Qty is forced to 0 because no line of
                        ' the selected order is joined in.
                        strCols2 = strCols2.Replace("ifNull(L.Qty,0)", "0")
                        strSql = "Select distinct " & strCols2 & " from OrderLines L join orders O on ( O.orderid = L.orderid and O.custnum = @CustNum and O.status =2) Join Items I on ( I.ItemNum= L.ItemNum ) Where I.Whse = @Whse "
                        cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.ObjCustomer.strNum)
                    End If
                    cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.StrWhse)

                    cmd.CommandText = strSql
                    drDates = cmd.ExecuteReader
                    ' Load creates the table's columns from the reader in SELECT order, which
                    ' fixes the positions used below.
                    mdtHistory.Load(drDates)

                    'Update any history counts
                    For i As Integer = 0 To mstrHistoryDates.Split(",").Length - 1
                        Dim strDate As String = ""
                        Dim strSystemDate As String = ""

                        Try
                            strDate = mstrHistoryDates.Split(",")(i)
                            ' Rebuilds the date as year-month-day with two-digit month and day,
                            ' taking the day from the second slash-separated part, so it can match
                            ' O.EntryDt. If parsing fails, the query runs with an empty date
                            ' string.
                            strSystemDate = Year(strDate) & "-" & Month(strDate).ToString.PadLeft(2, "0") & "-" & strDate.Split("/")(1).PadLeft(2, "0")
                        Catch ex As Exception

                        End Try
                        ' Errors are caught per date, so a failure on one date still lets the
                        ' remaining dates be filled.
                        Try
                            ' Update Qty for each order count
                            For Each dr As DataRow In mdtHistory.Rows

                                strSql = "Select sum(Qty) from orderlines L join orders O on (O.orderID = L.orderid) where O.custnum = @CustNum and O.EntryDt = @EntryDt and O.status =2 and L.ItemNum = @ItemNum "
                                cmd.CommandText = strSql
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.ObjCustomer.strNum)
                                cmd.Parameters.AddWithValue("@EntryDt", strSystemDate)
                                cmd.Parameters.AddWithValue("@ItemNum", dr("ItemNum").ToString)
                                ' Column 32 + i is the i-th date column, in the order the columns
                                ' were added; for the third date, i = 2, that is column 34. A SUM
                                ' over no matching lines returns NULL, which is stored as DBNull.
                                dr((32 + i)) = cmd.ExecuteScalar
                                strSql = "Select sum(Qty) from orderlines L join orders O on (O.orderID = L.orderid) where O.custnum = @CustNum and O.OrderID = " & objSettings.objSelOrder.IntOrderID & " and L.ItemNum = @ItemNum "
                                cmd.CommandText = strSql
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.ObjCustomer.strNum)
                                cmd.Parameters.AddWithValue("@ItemNum", dr("ItemNum").ToString)
                                ' Column 0 is Qty; it is overwritten with this item's summed
                                ' quantity on the selected order, which also replaces the 0 set by
                                ' the unfiltered query.
                                dr(0) = cmd.ExecuteScalar
                            Next
                        Catch ex As Exception

                        End Try

                    Next

                End Using

            End Using ' dbConn

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


#End Region


End Class
