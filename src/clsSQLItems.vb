''' <summary>
''' Loads the item list for the currently selected order from a SQLite database into a DataTable,
''' and exposes one item's fields as properties. Both loaders call ResetDT, build a query that joins
''' Items to the price rows of the order's customer, append an optional caller filter and sort, and
''' fill mdt from a data reader. dt and intCount then read that table. Errors are caught rather than
''' thrown: each loader returns a Boolean, stores the message in strError and appends it to strLog.
''' All query inputs come from objSettings (the connection string, plus objSelOrder's order ID,
''' customer number and warehouse), so these must be set before either loader is called.
''' </summary>
Public Class clsSQLItems

    ''' <summary>
    ''' Holds the message of the most recent caught exception; nothing resets it on success, so read
    ''' it only after a method has returned False.
    ''' </summary>
    Private mstrError As String = ""
    Property strError As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property

    Private mstrMessage As String = ""
    Property strMessage As String
        Get
            Return mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Accumulates one CR LF terminated line per AddToLog call and keeps growing until ClearLog
    ''' empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Property strLog As String
        Get
            Return mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor calls this first, so each new instance starts with an empty log.
    ''' </summary>
    Function ClearLog() As Boolean
        Try

            mstrLog = ""

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' pstrMessage has no declared type, so it is Object; the &amp; operator turns values such as
    ''' the row count passed by the loaders into text. A failure here is recorded in mstrError
    ''' instead of the log.
    ''' </summary>
    Private Sub AddToLog(pstrMessage)
        Try

            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Increments the shared objSettings.intItemsInstance counter. It also makes sure mdt and
    ''' mobjSelItem exist, so dt, intCount and objSelItem do not return Nothing before the first
    ''' load. Because field initializers leave mdt empty, the check on mdt always creates a table
    ''' here.
    ''' </summary>
    Public Sub New()

        ClearLog()
        AddToLog("clsSQLItems: New")
        objSettings.intItemsInstance += 1

        If mdt Is Nothing Then mdt = New DataTable()
        If mobjSelItem Is Nothing Then mobjSelItem = New clsSQLItem()
    End Sub

    ''' <summary>
    ''' Only writes a log line; the table and the selected item are left in place.
    ''' </summary>
    Public Sub Cleanup()


        Try
            AddToLog("clsSQLItems: Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try

    End Sub

    Event DisplayUIMessage(ByVal pstrMessage As String)

    Private mdt As DataTable
    Property dt As DataTable
        Get
            Return mdt
        End Get
        Set(value As DataTable)
            mdt = value
        End Set
    End Property


    Private mintCount As Integer = 0
    ''' <summary>
    ''' Reports the live row count of dt, not mintCount. If dt has been set to Nothing, the
    ''' exception is caught, recorded, and 0 is returned.
    ''' </summary>
    ReadOnly Property intCount As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property


    'Problem Counts - !!
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0

    ''' <summary>
    ''' Replaces the table instead of clearing its rows. The two loaders return different column
    ''' sets, so a fresh DataTable stops columns from an earlier load being mixed into the new
    ''' schema. A caller still holding the old dt reference keeps the old rows.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try

            If mdt IsNot Nothing Then mdt = Nothing
            mdt = New DataTable()

            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits on commas and adds one column per piece without trimming, so "A, B" yields columns
    ''' "A" and " B". A repeated name makes Columns.Add throw; the error is logged and False is
    ''' returned, with the earlier columns already added.
    ''' </summary>
    Private Function LoadColumns(pstrColumns As String) As Boolean
        Try

            Dim astrC() As String
            astrC = pstrColumns.Split(",")

            For i As Integer = 0 To astrC.Length - 1 - 0
                mdt.Columns.Add(astrC(i))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Returns one row per warehouse item, left-joined to this order's lines. An item with several
    ''' lines on the order appears once per line, and an item with none gets Qty 0. Column names
    ''' match what InternalFill reads, including Qty.
    ''' </summary>
    Public Function LoadItemsSave(pstrFilter As String, pstrSortBy As String) As Boolean
        LoadItemsSave = False
        Dim strSQL As String = ""
        Try

            ResetDT()

            Dim drR As Data.SQLite.SQLiteDataReader

            Using cn As New Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As Data.SQLite.SQLiteCommand = cn.CreateCommand()

                ' Unit is the order line's unit when it is non-zero, otherwise the item's StdSell.
                ' With no order line, L.Unit is NULL, the CASE yields NULL, and ifNull falls back
                ' to StdSell. For example, a line with Unit 3 gives 3; a line with Unit 0, or no
                ' line at all, gives StdSell.
                strSQL = "Select ifNull(L.Qty,0) as Qty,ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit"

                ' Picks the customer price column that matches StdSell: StdSell 2 gives P.U2Price.
                ' Any StdSell outside 1 to 4 gives 0, and a missing price row gives NULL, which
                ' ifNull turns into 0.
                strSQL &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"
                strSQL &= ", ifNull(P.U1Retail,0) as Retail"
                strSQL &= ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                strSQL &= ",I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                strSQL &= ",I.PHNum"
                strSQL &= " from Items I"
                ' The order ID is inserted as integer text, while the customer number and
                ' warehouse are bound as the @CustNum and @Whse parameters below.
                strSQL &= " left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.IntOrderID.ToString & "  and L.ItemNum =I.ItemNum)"
                strSQL &= " left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum)"
                strSQL &= " Where I.Whse = @Whse "

                ' ItemNum exists in Items, orderlines and price, so unqualified names would be
                ' ambiguous; each known name is prefixed with "I.". The replace works on plain
                ' substrings, so the filter must use unqualified names: "ItemNum = '5'" becomes
                ' "I.ItemNum = '5'", but "I.ItemNum" would become "I.I.ItemNum".
                If pstrFilter.Trim.Length > 0 Then
                    pstrFilter = pstrFilter.Replace("ItemNum", "I.ItemNum")
                    pstrFilter = pstrFilter.Replace("Status", "I.Status")
                    pstrFilter = pstrFilter.Replace("UPC1", "I.UPC1")
                    pstrFilter = pstrFilter.Replace("UPC2", "I.UPC2")
                    pstrFilter = pstrFilter.Replace("UPC3", "I.UPC3")
                    pstrFilter = pstrFilter.Replace("UPC4", "I.UPC4")
                    strSQL &= " and " & pstrFilter
                End If

                ' The sort text is appended exactly as given, with no qualification, so it must
                ' name result aliases or columns that are unambiguous across the joined tables.
                If pstrSortBy.Trim.Length > 0 Then
                    strSQL &= " Order by " & pstrSortBy
                End If

                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.StrCustNum)
                cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.StrWhse)

                ' DataTable.Load takes its schema from the reader's columns, which is why ResetDT
                ' must run first to give an empty table.
                drR = cmd.ExecuteReader()
                mdt.Load(drR)

                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
            End Using

            Return True
        Catch ex As Exception

            ' On failure, mdt keeps whatever ResetDT and any partial Load left in it. The log tag
            ' here is "LoadItems", while LoadItems itself uses "LoadItems2".
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns one row per warehouse item with no orderlines join, unless price holds several rows
    ''' for the same customer and item. Order quantities come from per-unit subqueries instead of a
    ''' joined line. The result has no Qty or Unit column, so its rows have a different shape from
    ''' LoadItemsSave's.
    ''' </summary>
    Public Function LoadItems(pstrFilter As String, pstrSortBy As String) As Boolean
        LoadItems = False
        Dim strSQL As String = ""
        Try

            ResetDT()

            Dim drR As Data.SQLite.SQLiteDataReader

            Using cn As New Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cmd As Data.SQLite.SQLiteCommand = cn.CreateCommand()

                strSQL = "Select I.Item, I.RtlPak, ifNull(P.U1Retail,0) as Retail"

                strSQL &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"


                ' A unit's price is shown only when its sell flag is 'Y'; any other flag, or a
                ' missing price row, gives 0.
                strSQL &= ", ifNull((case I.U1SS when 'Y' then P.U1Price else 0 end),0) as U1Price "
                ' Sums this order's line quantities for the item in unit 1. Two unit-1 lines of 3
                ' and 2 give U1Qty 5, and no lines give NULL, which ifNull turns into 0. The same
                ' pattern repeats for units 2 to 4.
                strSQL &= ", ifNull((Select sum(L1.qty) from orderlines L1 where L1.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L1.itemnum =I.itemnum and L1.unit = 1 ),0) as U1Qty "
                strSQL &= ", ifNull((case I.U2SS when 'Y' then P.U2Price else 0 end),0) as U2Price "
                strSQL &= ", ifNull((Select sum(L2.qty) from orderlines L2 where L2.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L2.itemnum =I.itemnum and L2.unit = 2 ),0) as U2Qty "
                strSQL &= ", ifNull((case I.U3SS when 'Y' then P.U3Price else 0 end),0) as U3Price "
                strSQL &= ", ifNull((Select sum(L3.qty) from orderlines L3 where L3.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L3.itemnum =I.itemnum and L3.unit = 3 ),0) as U3Qty "
                strSQL &= ", ifNull((case I.U4SS when 'Y' then P.U4Price else 0 end),0) as U4Price "
                strSQL &= ", ifNull((Select sum(L4.qty) from orderlines L4 where L4.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L4.itemnum =I.itemnum and L4.unit = 4 ),0) as U4Qty "

                strSQL &= ", I.Whse,I.ItemNum,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                strSQL &= ", I.U4SS,I.QM4,I.UPC4,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                strSQL &= ", I.PHNum"
                strSQL &= " from Items I"
                strSQL &= " left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum)"
                strSQL &= " Where I.Whse = @Whse "

                If pstrFilter.Trim.Length > 0 Then
                    pstrFilter = pstrFilter.Replace("ItemNum", "I.ItemNum")
                    pstrFilter = pstrFilter.Replace("Status", "I.Status")
                    pstrFilter = pstrFilter.Replace("UPC1", "I.UPC1")
                    pstrFilter = pstrFilter.Replace("UPC2", "I.UPC2")
                    pstrFilter = pstrFilter.Replace("UPC3", "I.UPC3")
                    pstrFilter = pstrFilter.Replace("UPC4", "I.UPC4")
                    strSQL &= " and " & pstrFilter
                End If

                If pstrSortBy.Trim.Length > 0 Then
                    strSQL &= " Order by " & pstrSortBy
                End If

                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.StrCustNum)
                cmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.StrWhse)

                drR = cmd.ExecuteReader()
                mdt.Load(drR)

                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
            End Using

            Return True
        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : LoadItems2 " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Set from the Qty column by InternalFill, so it is filled only from a LoadItemsSave-shaped
    ''' row.
    ''' </summary>
    Private mintQtyOnOrder As Integer = 0
    Property intQtyOnOrder As Integer
        Get
            Return mintQtyOnOrder
        End Get
        Set(value As Integer)
            mintQtyOnOrder = value
        End Set
    End Property

    Private mstrWhse As String = ""
    Property strWhse As String
        Get
            Return mstrWhse
        End Get
        Set(value As String)
            mstrWhse = value
        End Set
    End Property


    ''' <summary>
    ''' The defaults "000000" and "Not in File" describe a placeholder item until InternalFill
    ''' copies a real row.
    ''' </summary>
    Private mstrItemNum As String = "000000"
    Property strItemNum As String
        Get
            Return mstrItemNum
        End Get
        Set(value As String)
            mstrItemNum = value
        End Set
    End Property

    Private mstrItem As String = "Not in File"
    Property strItem As String
        Get
            Return mstrItem
        End Get
        Set(value As String)
            mstrItem = value
        End Set
    End Property


    Private mstrUM1 As String = "UM1"
    Property strUM1 As String
        Get
            Return mstrUM1
        End Get
        Set(value As String)
            mstrUM1 = value
        End Set
    End Property


    Private mstrUM2 As String = "UM2"
    Property strUM2 As String
        Get
            Return mstrUM2
        End Get
        Set(value As String)
            mstrUM2 = value
        End Set
    End Property

    Private mstrUM3 As String = "UM3"
    Property strUM3 As String
        Get
            Return mstrUM3
        End Get
        Set(value As String)
            mstrUM3 = value
        End Set
    End Property

    Private mstrUM4 As String = "UM4"
    Property strUM4 As String
        Get
            Return mstrUM4
        End Get
        Set(value As String)
            mstrUM4 = value
        End Set
    End Property

    ''' <summary>
    ''' Per-unit sell flags; LoadItems compares them with 'Y' to decide whether that unit's price is
    ''' returned. The defaults are Y, Y, N, N for units 1 to 4.
    ''' </summary>
    Private mstrU1SS As String = "Y"
    Property strU1SS As String
        Get
            Return mstrU1SS
        End Get
        Set(value As String)
            mstrU1SS = value
        End Set
    End Property

    Private mstrU2SS As String = "Y"
    Property strU2SS As String
        Get
            Return mstrU2SS
        End Get
        Set(value As String)
            mstrU2SS = value
        End Set
    End Property

    Private mstrU3SS As String = "N"
    Property strU3SS As String
        Get
            Return mstrU3SS
        End Get
        Set(value As String)
            mstrU3SS = value
        End Set
    End Property

    Private mstrU4SS As String = "N"
    Property strU4SS As String
        Get
            Return mstrU4SS
        End Get
        Set(value As String)
            mstrU4SS = value
        End Set
    End Property

    ''' <summary>
    ''' QM1 to QM4 default to 1 and are overwritten from the row's QM columns.
    ''' </summary>
    Private mintQM1 As Integer = 1
    Property intQM1 As Integer
        Get
            Return mintQM1
        End Get
        Set(value As Integer)
            mintQM1 = value
        End Set
    End Property

    Private mintQM2 As Integer = 1
    Property intQM2 As Integer
        Get
            Return mintQM2
        End Get
        Set(value As Integer)
            mintQM2 = value
        End Set
    End Property

    Private mintQM3 As Integer = 1
    Property intQM3 As Integer
        Get
            Return mintQM3
        End Get
        Set(value As Integer)
            mintQM3 = value
        End Set
    End Property

    Private mintQM4 As Integer = 1
    Property intQM4 As Integer
        Get
            Return mintQM4
        End Get
        Set(value As Integer)
            mintQM4 = value
        End Set
    End Property

    Private mstrUPC1 As String = ""
    Property strUPC1 As String
        Get
            Return mstrUPC1
        End Get
        Set(value As String)
            mstrUPC1 = value
        End Set
    End Property

    Private mstrUPC2 As String = ""
    Property strUPC2 As String
        Get
            Return mstrUPC2
        End Get
        Set(value As String)
            mstrUPC2 = value
        End Set
    End Property

    Private mstrUPC3 As String = ""
    Property strUPC3 As String
        Get
            Return mstrUPC3
        End Get
        Set(value As String)
            mstrUPC3 = value
        End Set
    End Property

    Private mstrUPC4 As String = ""
    Property strUPC4 As String
        Get
            Return mstrUPC4
        End Get
        Set(value As String)
            mstrUPC4 = value
        End Set
    End Property

    Private mstrRtlPak As String = ""
    Property strRtlPak As String
        Get
            Return mstrRtlPak
        End Get
        Set(value As String)
            mstrRtlPak = value
        End Set
    End Property


    Private mstrSubItem As String = "000000"
    Property strSubItem As String
        Get
            Return mstrSubItem
        End Get
        Set(value As String)
            mstrSubItem = value
        End Set
    End Property


    Private mstrGuReturn As String = "N"
    Property strGuReturn As String
        Get
            Return mstrGuReturn
        End Get
        Set(value As String)
            mstrGuReturn = value
        End Set
    End Property

    Private mstrStatus As String = "A"
    Property strStatus As String
        Get
            Return mstrStatus
        End Get
        Set(value As String)
            mstrStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Selects which of the four unit prices the queries return as SSPrice, and is the unit
    ''' LoadItemsSave falls back to when an order line has none.
    ''' </summary>
    Private mintStdSell As Integer = 1
    Property intStdSell As Integer
        Get
            Return mintStdSell
        End Get
        Set(value As Integer)
            mintStdSell = value
        End Set
    End Property

    Private mintSSUQOH As Integer = 0
    Property intSSUQOH As Integer
        Get
            Return mintSSUQOH
        End Get
        Set(value As Integer)
            mintSSUQOH = value
        End Set
    End Property

    Private mstrCatNum As String = ""
    Property strCatNum As String
        Get
            Return mstrCatNum
        End Get
        Set(value As String)
            mstrCatNum = value
        End Set
    End Property

    Private mstrSCNum As String = ""
    Property strSCNum As String
        Get
            Return mstrSCNum
        End Get
        Set(value As String)
            mstrSCNum = value
        End Set
    End Property

    Private mstrPCNum As String = ""
    Property strPCNum As String
        Get
            Return mstrPCNum
        End Get
        Set(value As String)
            mstrPCNum = value
        End Set
    End Property

    Private mstrBrand As String = ""
    Property strBrand As String
        Get
            Return mstrBrand
        End Get
        Set(value As String)
            mstrBrand = value
        End Set
    End Property

    Private mstrPHNum As String = ""
    Property strPHNum As String
        Get
            Return mstrPHNum
        End Get
        Set(value As String)
            mstrPHNum = value
        End Set
    End Property


    ''' <summary>
    ''' Builds a three-line text from objSettings.intItemInstance and the current item number and
    ''' name. If an exception occurs, it returns whatever text was built before the error.
    ''' </summary>
    Function DebugPrint() As String
        Dim strR As String = ""
        Try
            strR = "Instances: " & objSettings.intItemInstance & vbCrLf
            strR &= "Num:      " & mstrItemNum & vbCrLf
            strR &= "Item: " & mstrItem & vbCrLf

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try


        Return strR
    End Function

    ''' <summary>
    ''' Copies one result row into the item fields using implicit conversions. The row must contain
    ''' Qty, so it needs LoadItemsSave's shape; a LoadItems row throws at the first lookup and
    ''' returns False. A DBNull in any column throws when it is assigned, leaving the fields before
    ''' it updated and the rest unchanged.
    ''' </summary>
    Private Function InternalFill(pdr As DataRow) As Boolean
        Try

            mintQtyOnOrder = pdr("Qty")

            mstrWhse = pdr("Whse")
            mstrItemNum = pdr("ItemNum")
            mstrItem = pdr("Item")

            mstrUM1 = pdr("UM1")
            mstrUM2 = pdr("UM2")
            mstrUM3 = pdr("UM3")
            mstrUM4 = pdr("UM4")

            mstrU1SS = pdr("U1SS")
            mstrU2SS = pdr("U2SS")
            mstrU3SS = pdr("U3SS")
            mstrU4SS = pdr("U4SS")

            mintQM1 = pdr("QM1")
            mintQM2 = pdr("QM2")
            mintQM3 = pdr("QM3")
            mintQM4 = pdr("QM4")

            mstrUPC1 = pdr("UPC1")
            mstrUPC2 = pdr("UPC2")
            mstrUPC3 = pdr("UPC3")
            mstrUPC4 = pdr("UPC4")

            mstrRtlPak = pdr("RtlPak")
            mstrGuReturn = pdr("GuReturn")
            mstrSubItem = pdr("SubItem")
            mstrStatus = pdr("Status")

            mintStdSell = pdr("StdSell")

            mintSSUQOH = pdr("SSUQOH")

            mstrCatNum = pdr("CatNum")

            mstrSCNum = pdr("SCNum")
            mstrPCNum = pdr("PCNum")
            mstrBrand = pdr("brand")

            mstrPHNum = pdr("PHNum")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Created in the constructor, so it is not Nothing unless a caller assigns Nothing to it.
    ''' </summary>
    Private mobjSelItem As clsSQLItem
    Public Property objSelItem As clsSQLItem
        Get
            Return mobjSelItem
        End Get
        Set(value As clsSQLItem)
            mobjSelItem = value
        End Set
    End Property


End Class
