' Reads label layout records, customers, orders and priced item rows from the local SQLite
' database into DataTables and objects that the class keeps. It can also empty and rebuild the
' built-in label sheets and their versions. Each loader opens its own connection from
' objSettings.objDatabase.strConn and swaps a fresh table in before reading. It logs through
' AddToLog, and on an exception it stores the message in strError and returns False.
' LoadVersionFromDB fills ObjLabelVersion first and then loads that version's sheet into
' ObjLabelSheet. The two item imports share DtRetailData and get their SELECT from private
' builders that insert the WHERE text the caller passes. Drop and Init work through the inherited
' strConn instead.
Imports System.Data.SQLite

Public Class ClsCDRLabelVersions
    Inherits clsSQLDatabase
    ' this loads all the label versions from the db

    Private mstrDOTable As String = "LabelVersions"

    ''' <summary>
    ''' Exposes the name "LabelVersions" read-only; the queries below spell their table names out
    ''' and do not read this value.
    ''' </summary>
    Public ReadOnly Property StrDOTable As String
        Get
            Return mstrDOTable
        End Get
    End Property

    Private mdtLabelVersions As DataTable
    ''' <summary>
    ''' Created empty on first read, so callers never get Nothing. Each LoadLabelVersionsFromDB call
    ''' swaps in a new instance, so a reference taken earlier keeps the old rows.
    ''' </summary>
    Public Property DtLabelVersions As DataTable
        Get
            If mdtLabelVersions Is Nothing Then
                mdtLabelVersions = New DataTable
            End If
            Return mdtLabelVersions
        End Get
        Set(value As DataTable)
            mdtLabelVersions = value
        End Set
    End Property

    Public ReadOnly Property IntLabelVersionsCount As Integer
        Get
            Try
                ' DtLabelVersions creates an empty table on demand, so this reads 0 before any
                ' load rather than failing.
                Return DtLabelVersions.Rows.Count
            Catch ex As Exception
                strError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Lists the versions of one sheet and type as single-column rows named IDName, built as
    ''' VersionID, a colon and Name, sorted by Name. For example, VersionID 7 with Name Shelf gives
    ''' "7:Shelf". The result replaces DtLabelVersions.
    ''' </summary>
    Public Function LoadLabelVersionsFromDB(pintSheetID As Integer, pstrType As String) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""

        Try
            If mdtLabelVersions IsNot Nothing Then
                mdtLabelVersions = Nothing
            End If
            ' The table is replaced before any query runs, so a failure below leaves an empty
            ' table rather than the previous list.
            mdtLabelVersions = New DataTable


            Dim dt As New DataTable
            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                odr = Nothing
                Try
                    ' pintSheetID is an Integer, so only digits reach the SQL text, while Type
                    ' goes through a parameter. In SQLite, || yields NULL when either side is
                    ' NULL, so a version with no Name gives a NULL IDName.
                    strSQL = "SELECT (VersionID || ':' || Name) as IDName FROM LabelVersions WHERE SheetID = " & pintSheetID & " and Type=@Type ORDER BY Name "
                    _TmpCmd.CommandText = strSQL
                    _TmpCmd.Parameters.AddWithValue("@Type", pstrType)
                    odr = _TmpCmd.ExecuteReader()
                    ' An error while filling the table is caught here without logging, so the
                    ' method still returns True with whatever rows had been read.
                    Try
                        mdtLabelVersions.Load(odr)
                        AddToLog(" LabelVersions Loaded: " & mdtLabelVersions.Rows.Count)
                    Catch ex As Exception

                    End Try
                Finally
                    ' The reader is disposed in this Finally even when ExecuteReader throws, and
                    ' the outer Using then closes the connection.
                    If odr IsNot Nothing Then
                        odr.Dispose()
                    End If
                    _TmpCmd.Dispose()
                End Try
                _TmpCmd = Nothing
            End Using
            blnRetVal = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadLabelVersionsFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    ''' <summary>
    ''' Same listing as the sheet overload, but filtered only by Type, so versions from different
    ''' sheets appear together, sorted by Name.
    ''' </summary>
    Public Function LoadLabelVersionsFromDB(pstrType As String) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""

        Try
            If mdtLabelVersions IsNot Nothing Then
                mdtLabelVersions = Nothing
            End If
            mdtLabelVersions = New DataTable


            Dim dt As New DataTable
            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                strSQL = "SELECT (VersionID || ':' || Name) as IDName FROM LabelVersions WHERE Type=@Type ORDER BY Name "
                _TmpCmd.CommandText = strSQL
                _TmpCmd.Parameters.AddWithValue("@Type", pstrType)
                odr = _TmpCmd.ExecuteReader()
                Try
                    mdtLabelVersions.Load(odr)
                    AddToLog(" LabelVersions Loaded: " & mdtLabelVersions.Rows.Count)
                Catch ex As Exception

                End Try

                _TmpCmd.Dispose()
                _TmpCmd = Nothing
            End Using
            blnRetVal = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadLabelVersionsFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function


    ''' <summary>
    ''' Lists customers that have at least one Price row, one IDName per customer made as Num, a
    ''' colon and Customer. ByRef lets the method bind the caller's variable to the new table, and
    ''' pblnSortByNum picks ordering by Num instead of by Customer.
    ''' </summary>
    Public Function LoadCustomersDTFromDB(ByRef pdt As DataTable, pblnSortByNum As Boolean) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""

        Try
            If pdt IsNot Nothing Then
                pdt = Nothing
            End If
            pdt = New DataTable


            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                If pblnSortByNum = True Then
                    ' DISTINCT drops repeated Num:Customer strings, and the IN subquery keeps only
                    ' numbers found in Price.CustNum.
                    strSQL = "SELECT DISTINCT (Num || ':' || Customer) as IDName FROM Custs WHERE Num in (SELECT Distinct CustNum FROM Price) ORDER BY num "
                Else
                    strSQL = "SELECT DISTINCT (Num || ':' || Customer) as IDName FROM Custs WHERE Num in (SELECT Distinct CustNum FROM Price) ORDER BY Customer "
                End If


                _TmpCmd.CommandText = strSQL
                odr = _TmpCmd.ExecuteReader()
                Try
                    pdt.Load(odr)
                    AddToLog(" Customers Loaded: " & pdt.Rows.Count)
                Catch ex As Exception

                End Try



                _TmpCmd.Dispose()
                _TmpCmd = Nothing
            End Using
            blnRetVal = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadCustomersDTFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    ''' <summary>
    ''' Binds the caller's pdt to a new table holding every Orders column for one customer, highest
    ''' OrderID first, with the customer number passed as a parameter.
    ''' </summary>
    Public Function LoadCustSOsDTFromDB(ByRef pdt As DataTable, pstrCustNum As String) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""

        Try
            If pdt IsNot Nothing Then
                pdt = Nothing
            End If
            pdt = New DataTable

            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                strSQL = "SELECT DISTINCT * FROM Orders O WHERE O.CustNum = @CustNum ORDER BY O.OrderID desc "

                _TmpCmd.CommandText = strSQL
                _TmpCmd.Parameters.AddWithValue("@CustNum", pstrCustNum)
                odr = _TmpCmd.ExecuteReader()
                Try
                    pdt.Load(odr)
                    AddToLog(" Orders Loaded: " & pdt.Rows.Count)
                Catch ex As Exception

                End Try

                _TmpCmd.Dispose()
                _TmpCmd = Nothing
            End Using
            blnRetVal = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadCustomersDTFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    Private mobjLabelVersion As ClsCDRLabelVersion
    ''' <summary>
    ''' Created on first read. LoadVersionFromDB replaces it with a new object on each call, even
    ''' when the load then fails, so after a failure it holds only what was read before the failure.
    ''' </summary>
    Public ReadOnly Property ObjLabelVersion As ClsCDRLabelVersion
        Get
            If mobjLabelVersion Is Nothing Then
                mobjLabelVersion = New ClsCDRLabelVersion
            End If
            Return mobjLabelVersion
        End Get
    End Property

    Private mobjLabelSheet As ClsCDRLabelSheet
    ''' <summary>
    ''' Created on first read; LoadVersionFromDB replaces it only when the version's SheetID differs
    ''' from the one it holds.
    ''' </summary>
    Public ReadOnly Property ObjLabelSheet As ClsCDRLabelSheet
        Get
            If mobjLabelSheet Is Nothing Then
                mobjLabelSheet = New ClsCDRLabelSheet
            End If
            Return mobjLabelSheet
        End Get
    End Property

    ''' <summary>
    ''' Reads one LabelVersions row into ObjLabelVersion and then loads the sheet that row points to
    ''' into ObjLabelSheet. The result is True only when exactly one row matched and the sheet load
    ''' succeeds.
    ''' </summary>
    Public Function LoadVersionFromDB(pintVersionID As Integer) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""
        Dim intRows As Integer = 0

        Try
            If mobjLabelVersion IsNot Nothing Then
                mobjLabelVersion = Nothing
            End If
            mobjLabelVersion = New ClsCDRLabelVersion

            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                ' The ID is written into the SQL text inside quotes; being an Integer, it puts
                ' only digits into the query.
                strSQL = "SELECT * FROM LabelVersions WHERE VersionID = '" & pintVersionID & "' "
                _TmpCmd.CommandText = strSQL
                odr = _TmpCmd.ExecuteReader()
                ' With several matching rows, each later row overwrites the fields, and the row
                ' count then makes the method return False.
                Do While odr.Read
                    Try
                        intRows += 1

                        mobjLabelVersion.IntVersionID = CInt(odr("VersionID").ToString.Trim)
                        mobjLabelVersion.IntSheetID = CInt(odr("SheetID").ToString.Trim)
                        mobjLabelVersion.StrType = odr("Type").ToString.Trim
                        mobjLabelVersion.StrName = odr("Name").ToString.Trim
                    Catch ex As Exception
                        mobjLabelVersion.StrName = "2 by 1 inch"
                    End Try

                Loop
                odr.Close()
                _TmpCmd.Dispose()
                _TmpCmd = Nothing
            End Using

            ' Zero rows means the ID matched nothing; more than one row is rejected too.
            If intRows = 1 Then
                blnRetVal = True
                ' A new sheet object is made when none exists or when the current one is for
                ' another SheetID. A matching one is kept, but LoadSheetFromDB runs on it in every
                ' case.
                If mobjLabelSheet Is Nothing Then
                    mobjLabelSheet = New ClsCDRLabelSheet
                ElseIf mobjLabelSheet.IntSheetID <> mobjLabelVersion.IntSheetID Then
                    mobjLabelSheet = Nothing
                    mobjLabelSheet = New ClsCDRLabelSheet
                End If
                ' The method's result becomes the sheet load's result, replacing the True set just
                ' above.
                blnRetVal = mobjLabelSheet.LoadSheetFromDB(mobjLabelVersion.IntSheetID)
            Else
                blnRetVal = False
            End If
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadVersionFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    Private mdtVersionData As DataTable
    ''' <summary>
    ''' Holds the LabelVersionData rows from the last LoadVersionDataFromDB call, and is empty
    ''' rather than Nothing before any load.
    ''' </summary>
    Public Property DtVersionData As DataTable
        Get
            If mdtVersionData Is Nothing Then
                mdtVersionData = New DataTable
            End If
            Return mdtVersionData
        End Get
        Set(value As DataTable)
            mdtVersionData = value
        End Set
    End Property

    ''' <summary>
    ''' Loads every LabelVersionData row for one version into a new DtVersionData. It returns False
    ''' both when the query fails and when the version has no data rows; strError is set only in the
    ''' first case.
    ''' </summary>
    Public Function LoadVersionDataFromDB(pintVersionID As Integer) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""
        Dim intRows As Integer = 0

        Try
            If mdtVersionData IsNot Nothing Then
                mdtVersionData = Nothing
            End If
            mdtVersionData = New DataTable

            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                strSQL = "SELECT * FROM LabelVersionData WHERE VersionID=" & pintVersionID.ToString
                _TmpCmd.CommandText = strSQL
                odr = _TmpCmd.ExecuteReader()

                mdtVersionData.Load(odr)
                intRows = mdtVersionData.Rows.Count

                _TmpCmd.Dispose()
            End Using

            If intRows = 0 Then
                blnRetVal = False
            Else
                blnRetVal = True
            End If
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : LoadVersionDataFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    Private mdtRetailData As DataTable
    ''' <summary>
    ''' Shared result of ImportRetailItemsFromDB and ImportSOLinesFromDB; whichever ran last decides
    ''' its contents.
    ''' </summary>
    Public Property DtRetailData As DataTable
        Get
            If mdtRetailData Is Nothing Then
                mdtRetailData = New DataTable
            End If
            Return mdtRetailData
        End Get
        Set(value As DataTable)
            mdtRetailData = value
        End Set
    End Property

    Private mblnActiveOnly As Boolean = True
    Public Property BlnActiveOnly As Boolean
        Get
            Return mblnActiveOnly
        End Get
        Set(value As Boolean)
            mblnActiveOnly = value
        End Set
    End Property

    Private mstrWarehouse As String = "1"
    ''' <summary>
    ''' Blank or whitespace input, whether given on set or found on read, becomes "1", so the getter
    ''' never returns an empty string.
    ''' </summary>
    Public Property StrWarehouse As String
        Get
            If mstrWarehouse.Trim.Length = 0 Then
                mstrWarehouse = "1"
            End If
            Return mstrWarehouse
        End Get
        Set(value As String)
            If value.Trim.Length = 0 Then
                value = "1"
            End If
            mstrWarehouse = value
        End Set
    End Property

    ''' <summary>
    ''' Loads priced item rows for a customer into a new DtRetailData. pstrItems may be empty for
    ''' every item, a single item number, or a comma list, with spaces and single quotes stripped
    ''' around each number. Returns False when no rows come back or the query fails.
    ''' </summary>
    Public Function ImportRetailItemsFromDB(pstrCustNum As String, pstrItems As String, pblnCalcRetail As Boolean) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""
        Dim strWhere As String = ""
        Dim intRows As Integer = 0
        Dim lstItems As New List(Of String)

        Try
            If DtRetailData IsNot Nothing Then
                DtRetailData = Nothing
            End If
            DtRetailData = New DataTable

            If pstrItems.Trim.Length > 0 Then
                ' Example: "A1, 'B2'" splits into A1 and B2, bound as @Item0 and @Item1, giving
                ' WHERE I.ITEMNUM in (@Item0,@Item1). IndexOf must be above 0, so a string
                ' starting with a comma takes the single-item branch.
                If pstrItems.IndexOf(",") > 0 Then
                    Dim lstNames As New List(Of String)
                    For Each strItem As String In pstrItems.Split(","c)
                        ' The name uses the list count before the Add, so names and values stay
                        ' paired by index starting at 0.
                        lstNames.Add("@Item" & lstItems.Count.ToString)
                        lstItems.Add(strItem.Trim().Trim("'"c))
                    Next
                    strWhere = " WHERE I.ITEMNUM in (" & String.Join(",", lstNames.ToArray()) & ") "
                Else
                    strWhere = " WHERE I.ITEMNUM = @ItemNum "
                End If
            End If

            ' An empty pstrItems leaves strWhere empty, so the query returns every item.
            strSQL = getSQLforRSL(pstrCustNum, strWhere)

            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                _TmpCmd.CommandText = strSQL
                _TmpCmd.Parameters.AddWithValue("@CustNum", pstrCustNum)
                _TmpCmd.Parameters.AddWithValue("@ItemNum", pstrItems.Trim().Trim("'"c))
                ' Binds each @ItemN name built above to the value at the same index.
                For intItem As Integer = 0 To lstItems.Count - 1
                    _TmpCmd.Parameters.AddWithValue("@Item" & intItem.ToString, lstItems(intItem))
                Next
                odr = _TmpCmd.ExecuteReader()

                DtRetailData.Load(odr)
                intRows = DtRetailData.Rows.Count

                _TmpCmd.Dispose()
            End Using
            If intRows = 0 Then
                blnRetVal = False
            Else
                blnRetVal = True
            End If
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : ImportRetailItemsFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    ''' <summary>
    ''' Builds the item SELECT for ImportRetailItemsFromDB. Each item is left-joined to its Price
    ''' row and its SC class, so an item lacking either still appears, with prices of 0 and a NULL
    ''' Class. Vendor, EntryDt, MSRP, ConUnits and the MOQ columns are constants, which keeps the
    ''' columns identical to getSQLforRSLOrder's.
    ''' </summary>
    Private Function getSQLforRSL(pstrCustNum As String, pstrWhere As String) As String
        Dim strSQL As String = ""
        Dim strSel As String = ""
        Dim strFrom As String = ""
        Dim strWhere As String = ""
        Dim strOrder As String = ""

        Try
            strSel = "SELECT "
            ' With no customer number, the literal '000000' is used both as the CustNum column and
            ' in the Price join, so prices come from that number's rows.
            If pstrCustNum.Trim.Length > 0 Then
                strSel &= " @CustNum as CustNum"
            Else
                strSel &= " '000000' as CustNum"
            End If
            strSel &= ", I.Whse, I.CatNum,I.SCNum, '' as Vendor, I.ItemNum"
            strSel &= ", I.Item,'' as EntryDt, I.Status "
            strSel &= ", I.PHNum, I.QM1, I.QM2, I.QM3, I.QM4 "
            strSel &= ", I.UM1, I.UM2, I.UM3, I.UM4 "
            strSel &= ", I.UPC1, I.UPC2, I.UPC3, I.UPC4 "
            ' IFNull turns a missing Price row into 0, so Retail and the unit prices are never
            ' NULL.
            strSel &= ", 0 MSRP, IFNull(P.U1Retail,0) as Retail, 0 as ConUnits, I.RtlPak as RtlPakDesc "
            strSel &= ", I.GuReturn as GRet, I.StdSell  "

            strSel &= ", 0 as U1MOQ, 0 as U2MOQ, 0 as U3MOQ, 0 as U4MOQ "


            strSel &= ", IFNull(P.U1Price,0) as U1Price, IFNull(P.U2Price,0) as U2Price, IFNull(P.U3Price,0) as U3Price, IFNull(P.U4Price,0) as U4Price  "
            strSel &= ", C.ClsName as Class "

            strFrom = " FROM ITEMS I "

            If pstrCustNum.Trim.Length > 0 Then
                strFrom &= " left join price P on (P.CustNum = @CustNum and P.ItemNum= I.ItemNum) "
            Else
                strFrom &= " left join price P on (P.CustNum = '000000' and P.ItemNum= I.ItemNum) "
            End If
            strFrom &= " left join classes C on (C.ClassType = 'SC' and C.ClsNum = I.SCNum) "

            strWhere = pstrWhere

            strOrder = " ORDER BY I.Item "


            strSQL = strSel & strFrom & strWhere & strOrder
            Return strSQL
        Catch ex As Exception
            ' The returned text on an exception is the partial SQL plus "::" and the message; it
            ' will not run as SQL, so the caller's ExecuteReader lands in its own catch.
            Return strSQL & "::" & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Loads the items that appear on one order, priced for the customer, into a new DtRetailData.
    ''' An empty pstrSO leaves out the WHERE and returns every item. Returns False on no rows or on
    ''' failure.
    ''' </summary>
    Public Function ImportSOLinesFromDB(pstrCustNum As String, pstrSO As String) As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""
        Dim strWhere As String = ""
        Dim intRows As Integer = 0

        Try
            If DtRetailData IsNot Nothing Then
                DtRetailData = Nothing
            End If
            DtRetailData = New DataTable

            If pstrSO.Trim.Length > 0 Then
                ' The subquery only picks item numbers, and the main query reads Items, so an item
                ' on several lines of the order is listed once.
                strWhere = " WHERE I.ITEMNUM in (SELECT Distinct ItemNum FROM OrderLines where OrderID = @OrderID) "
            End If

            strSQL = getSQLforRSLOrder(pstrCustNum, strWhere)

            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                _TmpCmd.CommandText = strSQL
                _TmpCmd.Parameters.AddWithValue("@CustNum", pstrCustNum)
                _TmpCmd.Parameters.AddWithValue("@OrderID", pstrSO)
                odr = _TmpCmd.ExecuteReader()

                DtRetailData.Load(odr)
                intRows = DtRetailData.Rows.Count

                _TmpCmd.Dispose()
            End Using
            If intRows = 0 Then
                blnRetVal = False
            Else
                blnRetVal = True
            End If
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : ImportSOLinesFromDB " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    Private Function getSQLforRSLOrder(pstrCustNum As String, pstrWhere As String) As String
        Dim strSQL As String = ""
        Dim strSel As String = ""
        Dim strFrom As String = ""
        Dim strWhere As String = ""
        Dim strOrder As String = ""

        Try
            strSel = "SELECT "
            strSel &= "@CustNum as CustNum "

            strSel &= ", I.Whse, I.CatNum,I.SCNum, '' as Vendor, I.ItemNum"
            strSel &= ", I.Item,'' as EntryDt, I.Status "
            strSel &= ", I.PHNum, I.QM1, I.QM2, I.QM3, I.QM4 "
            strSel &= ", I.UM1, I.UM2, I.UM3, I.UM4 "
            strSel &= ", I.UPC1, I.UPC2, I.UPC3, I.UPC4 "
            strSel &= ", 0 MSRP, IFNull(P.U1Retail,0) as Retail, 0 as ConUnits, I.RtlPak as RtlPakDesc "
            strSel &= ", I.GuReturn as GRet, I.StdSell  "

            strSel &= ", 0 as U1MOQ, 0 as U2MOQ, 0 as U3MOQ, 0 as U4MOQ "


            strSel &= ", IFNull(P.U1Price,0) as U1Price, IFNull(P.U2Price,0) as U2Price, IFNull(P.U3Price,0) as U3Price, IFNull(P.U4Price,0) as U4Price  "
            strSel &= ", C.ClsName as Class "

            strFrom = " FROM ITEMS I "

            strFrom &= " left join price P on (P.CustNum = @CustNum and P.ItemNum= I.ItemNum) "

            strFrom &= " left join classes C on (C.ClassType = 'SC' and C.ClsNum = I.SCNum) "

            strWhere = pstrWhere

            strOrder = " ORDER BY I.Item "


            strSQL = strSel & strFrom & strWhere & strOrder
            Return strSQL
        Catch ex As Exception
            Return strSQL & "::" & ex.Message
        End Try

    End Function


    ''' <summary>
    ''' Empties the label tables, fields first, so InitLabelSheetsAndVersions can write the
    ''' built-in sheets and versions again.
    ''' </summary>
    Public Function DropLabelSheetsAndVersions() As Boolean
        Dim blnRetVal As Boolean = False

        Try
            ' Connects through the inherited strConn, not objSettings.objDatabase.strConn as the
            ' loaders above do.
            Using _TmpCn As New SQLiteConnection(strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                ' SQLite runs the three statements in turn on this connection; if one fails, the
                ' deletes already done stay in effect.
                _TmpCmd.CommandText = "DELETE FROM LabelVersionData; DELETE FROM LabelVersions; DELETE FROM LabelSheets;"
                _TmpCmd.ExecuteNonQuery()
                _TmpCmd.Dispose()
            End Using
            AddToLog(" Label sheets and versions dropped")
            blnRetVal = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : DropLabelSheetsAndVersions " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    ''' <summary>
    ''' Writes the built-in sheets to LabelSheets and adds under each the layout versions made for
    ''' its label size. Stops at the first failure and leaves its message in strError.
    ''' </summary>
    Public Function InitLabelSheetsAndVersions() As Boolean
        Dim blnRetVal As Boolean = False
        Dim objSheet As ClsCDRLabelSheet

        ' Rows written before a failure stay in the database. Nothing here checks for existing
        ' rows, so DropLabelSheetsAndVersions is what empties the tables before a rebuild.
        Try
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadCALRODOR4x13Sheet()
            ' The 4x13 sheet gets ten versions, added in the order listed, while each other sheet
            ' gets one or two.
            AddSheetAndVersions(objSheet, AddressOf AddRSLVersion1, AddressOf AddRSLVersion2, AddressOf AddRSLVersion3, AddressOf AddRSLVersion4,
                                AddressOf AddRSLVersion5, AddressOf AddRSLVersion6, AddressOf AddRSLVersion7, AddressOf AddRSLVersion8,
                                AddressOf AddRSLVersion9, AddressOf AddRSLVersionA)
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadCALRODOR1UP118by178()
            AddSheetAndVersions(objSheet, AddressOf AddRSL1UP118by178)
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadCALRODOR1UP2by1pt125()
            AddSheetAndVersions(objSheet, AddressOf AddRSL1UP2by1pt125)
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadCALRODOR4x8Sheet()
            AddSheetAndVersions(objSheet, AddressOf AddRSLRedRetail, AddressOf AddRSLWithLogo)
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadCALRODOR4x8Sheetb()
            AddSheetAndVersions(objSheet, AddressOf AddRSLRedRetailb)
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadLetterAvery5160()
            AddSheetAndVersions(objSheet, AddressOf AddAvery5160UPCAv1, AddressOf AddRSLAvery5160)
            objSheet = New ClsCDRLabelSheet
            objSheet.LoadCALRODOR2x5Sheet()
            AddSheetAndVersions(objSheet, AddressOf AddRSLWithImage)
            AddToLog(" Label sheets and versions initialized")
            blnRetVal = True
        Catch ex As Exception
            strError = ex.Message
            AddToLog(" *** : InitLabelSheetsAndVersions " & strError)
            blnRetVal = False
        End Try
        Return blnRetVal

    End Function

    ''' <summary>
    ''' Inserts one LabelSheets row from the sheet's values, then calls each version adder with the
    ''' new SheetID and the label width in pixels. Reading strConn also sets the connection the
    ''' adders use.
    ''' </summary>
    Private Sub AddSheetAndVersions(pobjSheet As ClsCDRLabelSheet, ParamArray pfnAddVersions() As Func(Of Integer, Single, Boolean))
        Dim intSheetID As Integer

        Using _TmpCn As New SQLiteConnection(strConn)
            _TmpCn.Open()
            Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
            ' The INSERT and SELECT last_insert_rowid() run as one command on the same connection,
            ' so ExecuteScalar returns the row ID of the sheet just inserted.
            _TmpCmd.CommandText = "INSERT INTO LabelSheets (Name, Description, PHInches, PWInches, PMTopInches, PMBotInches, PMLeftInches, PMRightInches, " &
                "LabHInches, LabWInches, PageRows, PageColumns, RowSpacing, ColSpacing, ShowLabelMargins, ShowPageMargin) " &
                "VALUES (@Name, @Description, @PH, @PW, @PMTop, @PMBot, @PMLeft, @PMRight, @LabH, @LabW, @Rows, @Cols, @RowSp, @ColSp, @ShowLab, @ShowPage); " &
                "SELECT last_insert_rowid()"
            _TmpCmd.Parameters.AddWithValue("@Name", pobjSheet.StrName)
            _TmpCmd.Parameters.AddWithValue("@Description", pobjSheet.StrDescription)
            _TmpCmd.Parameters.AddWithValue("@PH", pobjSheet.SngPgHeight)
            _TmpCmd.Parameters.AddWithValue("@PW", pobjSheet.SngPgWidth)
            _TmpCmd.Parameters.AddWithValue("@PMTop", pobjSheet.SngMarTop)
            _TmpCmd.Parameters.AddWithValue("@PMBot", pobjSheet.SngMarBottom)
            _TmpCmd.Parameters.AddWithValue("@PMLeft", pobjSheet.SngMarLeft)
            _TmpCmd.Parameters.AddWithValue("@PMRight", pobjSheet.SngMarRight)
            _TmpCmd.Parameters.AddWithValue("@LabH", pobjSheet.SngLabHeight)
            _TmpCmd.Parameters.AddWithValue("@LabW", pobjSheet.SngLabWidth)
            _TmpCmd.Parameters.AddWithValue("@Rows", pobjSheet.IntRows)
            _TmpCmd.Parameters.AddWithValue("@Cols", pobjSheet.IntCols)
            _TmpCmd.Parameters.AddWithValue("@RowSp", pobjSheet.SngRowSpace)
            _TmpCmd.Parameters.AddWithValue("@ColSp", pobjSheet.SngColSpace)
            _TmpCmd.Parameters.AddWithValue("@ShowLab", pobjSheet.BlnPrintLabelMargin)
            _TmpCmd.Parameters.AddWithValue("@ShowPage", pobjSheet.BlnPrintPageMargin)
            intSheetID = CInt(_TmpCmd.ExecuteScalar())
            _TmpCmd.Dispose()
        End Using

        For Each fnAddVersion As Func(Of Integer, Single, Boolean) In pfnAddVersions
            ' An adder that returns False ends the loop with an exception carrying strError. Later
            ' adders for this sheet do not run, and the sheet row already inserted stays.
            If fnAddVersion(intSheetID, pobjSheet.SngLabWidthPixels) = False Then Throw New Exception(strError)
        Next
    End Sub

End Class
