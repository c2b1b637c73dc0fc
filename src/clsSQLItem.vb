' Loads one item record from a SQLite database into this object's string fields and resolves
' scanned barcodes to item numbers. Database lookups open a fresh connection from
' objSettings.objDatabase.strConn, read rows into the mdt table, and copy the first row into the
' fields through InternalFill. LoadItemFromScan maps a code to an item number through the SCANS
' table and then hands that number to LoadItem. FindViaDACLogic calls these loaders on a chain of
' reshaped barcodes until one succeeds, so a hit leaves that item's data in the fields. The load
' and lookup methods catch their own exceptions, record them in strError and strLog, and report
' failure as False, zero or an empty or fixed result string.
Option Explicit On

Imports System.Data.SQLite

''' <summary>
''' One instance holds one item at a time. A load that finds a row overwrites the fields its fill
''' routine sets, while a lookup that finds no row leaves the previous values (or the defaults
''' below) in place.
''' </summary>
Public Class clsSQLItem
    ''' <summary>
    ''' Message of the most recent caught exception. Later failures overwrite it and no method here
    ''' clears it, so it only means something right after a method reports failure.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Running log built by AddToLog, one entry per line; it keeps growing until ClearLog is
    ''' called.
    ''' </summary>
    Private mstrLog As String = ""
    ''' <summary>
    ''' Rows from the most recent query. Each load replaces it first, so intCount reflects only the
    ''' latest lookup.
    ''' </summary>
    Private mdt As DataTable
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    Private mstrWhse As String = ""
    ''' <summary>
    ''' Values shown before any load: the item number is zeros and the description says the item is
    ''' not on file. Units 1 and 2 start with flag "Y" and units 3 and 4 with "N". These differ from
    ''' the values InternalFillNew assigns for a placeholder.
    ''' </summary>
    Private mstrItemNum As String = "000000"
    Private mstrItem As String = "Not in File"
    Private mstrUM1 As String = "UM1"
    Private mstrUM2 As String = "UM2"
    Private mstrUM3 As String = "UM3"
    Private mstrUM4 As String = "UM4"
    ''' <summary>
    ''' The four U?SS flags are compared with "Y" in DetermineSalesOrderUnit to decide whether a
    ''' unit other than the standard one may be returned.
    ''' </summary>
    Private mstrU1SS As String = "Y"
    Private mstrU2SS As String = "Y"
    Private mstrU3SS As String = "N"
    Private mstrU4SS As String = "N"
    Private mstrQM1 As String = "1"
    Private mstrQM2 As String = "1"
    Private mstrQM3 As String = "1"
    Private mstrQM4 As String = "1"
    Private mstrUPC1 As String = ""
    Private mstrUPC2 As String = ""
    Private mstrUPC3 As String = ""
    Private mstrUPC4 As String = ""
    Private mstrRtlPak As String = ""
    Private mstrGuReturn As String = "N"
    Private mstrSubItem As String = "000000"
    Private mstrQOH1 As String = "0"
    Private mstrQOH2 As String = "0"
    Private mstrQOH3 As String = "0"
    Private mstrQOH4 As String = "0"
    Private mstrStatus As String = "A"
    ''' <summary>
    ''' Standard sell unit kept as text. DetermineSalesOrderUnit compares it with the integers 1 to
    ''' 4, so that comparison needs a numeric string here.
    ''' </summary>
    Private mstrStdSell As String = "2"
    Private mstrSSUQOH As String = "0"
    Private mstrCatNum As String = ""
    Private mstrSCNum As String = ""
    Private mstrPCNum As String = ""
    Private mstrBrand As String = ""
    Private mstrPHNum As String = ""
    Private mstrMnfrNum As String = ""
    Private mstrSubStatus As String = ""
    Private mstrMinQty1 As String = ""
    Private mstrMinQty2 As String = ""
    Private mstrMinQty3 As String = ""
    Private mstrMinQty4 As String = ""
    Private mstrMinMult1 As String = ""
    Private mstrMinMult2 As String = ""
    Private mstrMinMult3 As String = ""
    Private mstrMinMult4 As String = ""
    Private mstrMaxAllocQty As String = ""
    Private mstrMaxAllocUnit As String = ""
    Private mstrBkExclude As String = ""
    Private mstrAuthReq As String = ""
    Private mstrPreBookOnly As String = ""
    Private mstrRtlBkExclude As String = ""

    ''' <summary>
    ''' Set by catch blocks throughout the class and never reset by a successful call, so read it
    ''' only after a method has returned failure.
    ''' </summary>
    Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    ''' <summary>
    ''' Callers may read or replace the accumulated log; AddToLog appends to whatever is stored
    ''' here.
    ''' </summary>
    Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    ''' <summary>
    ''' Empties the log but leaves strError untouched. Returns True unless the assignment itself
    ''' throws.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Takes Object so callers can pass counts as well as text. The &amp; operator turns the value
    ''' into a string, and vbNewLine ends each entry.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage As Object)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Starts a fresh log, records the construction, and adds one to the shared
    ''' objSettings.intItemInstance counter that DebugPrint reports. Every instance created anywhere
    ''' adds one.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLItem : New.")
            objSettings.intItemInstance += 1
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes and drops the current table. If no table exists, Dispose throws and the exception
    ''' is caught and logged, so a second call only adds a log entry. Reading dt afterwards creates
    ''' a new empty table.
    ''' </summary>
    Public Sub Cleanup()
        Try
            mdt.Dispose()
            mdt = Nothing
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Creates an empty table on first read so callers never get Nothing. A table set from outside
    ''' is replaced by the next load.
    ''' </summary>
    Public Property dt() As DataTable
        Get
            If mdt Is Nothing Then mdt = New DataTable
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property
    ''' <summary>
    ''' Row count of the last query. It reads through dt, so it returns 0 instead of failing when no
    ''' table exists yet. It is also 0 after LoadNewItem, because that call empties the table.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Gives each load an empty table so rows from an earlier lookup are neither counted nor filled
    ''' again. The old table is dropped, not disposed.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then mdt = Nothing
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Splits a comma-separated list and adds one untyped column per name. For example,
    ''' "ItemNum,Item" gives two columns. Names are not trimmed, so "A, B" yields a column named "
    ''' B". mdt must already exist. A repeated name throws, which is logged, and the method returns
    ''' False with the earlier columns kept.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim tstrCols() As String = pstrColumns.Split(",")
            Dim tintMaxPos As Integer = tstrCols.Length - 1
            For ctr As Integer = 0 To tintMaxPos
                mdt.Columns.Add(tstrCols(ctr))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Warehouse code of the loaded item; InternalFillNew sets it to "1" for placeholders.
    ''' </summary>
    Property strWhse() As String
        Get
            Return mstrWhse
        End Get
        Set(ByVal value As String)
            mstrWhse = value
        End Set
    End Property
    ''' <summary>
    ''' FindViaDACLogic builds its result string from this value right after each successful lookup.
    ''' </summary>
    Property strItemNum() As String
        Get
            Return mstrItemNum
        End Get
        Set(ByVal value As String)
            mstrItemNum = value
        End Set
    End Property
    Property strItem() As String
        Get
            Return mstrItem
        End Get
        Set(ByVal value As String)
            mstrItem = value
        End Set
    End Property
    Property strUM1() As String
        Get
            Return mstrUM1
        End Get
        Set(ByVal value As String)
            mstrUM1 = value
        End Set
    End Property
    Property strUM2() As String
        Get
            Return mstrUM2
        End Get
        Set(ByVal value As String)
            mstrUM2 = value
        End Set
    End Property
    Property strUM3() As String
        Get
            Return mstrUM3
        End Get
        Set(ByVal value As String)
            mstrUM3 = value
        End Set
    End Property
    Property strUM4() As String
        Get
            Return mstrUM4
        End Get
        Set(ByVal value As String)
            mstrUM4 = value
        End Set
    End Property
    Property strU1SS() As String
        Get
            Return mstrU1SS
        End Get
        Set(ByVal value As String)
            mstrU1SS = value
        End Set
    End Property
    Property strU2SS() As String
        Get
            Return mstrU2SS
        End Get
        Set(ByVal value As String)
            mstrU2SS = value
        End Set
    End Property
    Property strU3SS() As String
        Get
            Return mstrU3SS
        End Get
        Set(ByVal value As String)
            mstrU3SS = value
        End Set
    End Property
    Property strU4SS() As String
        Get
            Return mstrU4SS
        End Get
        Set(ByVal value As String)
            mstrU4SS = value
        End Set
    End Property
    Property strQM1() As String
        Get
            Return mstrQM1
        End Get
        Set(ByVal value As String)
            mstrQM1 = value
        End Set
    End Property
    Property strQM2() As String
        Get
            Return mstrQM2
        End Get
        Set(ByVal value As String)
            mstrQM2 = value
        End Set
    End Property
    Property strQM3() As String
        Get
            Return mstrQM3
        End Get
        Set(ByVal value As String)
            mstrQM3 = value
        End Set
    End Property
    Property strQM4() As String
        Get
            Return mstrQM4
        End Get
        Set(ByVal value As String)
            mstrQM4 = value
        End Set
    End Property
    Property strUPC1() As String
        Get
            Return mstrUPC1
        End Get
        Set(ByVal value As String)
            mstrUPC1 = value
        End Set
    End Property
    Property strUPC2() As String
        Get
            Return mstrUPC2
        End Get
        Set(ByVal value As String)
            mstrUPC2 = value
        End Set
    End Property
    Property strUPC3() As String
        Get
            Return mstrUPC3
        End Get
        Set(ByVal value As String)
            mstrUPC3 = value
        End Set
    End Property
    Property strUPC4() As String
        Get
            Return mstrUPC4
        End Get
        Set(ByVal value As String)
            mstrUPC4 = value
        End Set
    End Property
    Property strRtlPak() As String
        Get
            Return mstrRtlPak
        End Get
        Set(ByVal value As String)
            mstrRtlPak = value
        End Set
    End Property
    Property strGuReturn() As String
        Get
            Return mstrGuReturn
        End Get
        Set(ByVal value As String)
            mstrGuReturn = value
        End Set
    End Property
    Property strSubItem() As String
        Get
            Return mstrSubItem
        End Get
        Set(ByVal value As String)
            mstrSubItem = value
        End Set
    End Property
    Property strQOH1() As String
        Get
            Return mstrQOH1
        End Get
        Set(ByVal value As String)
            mstrQOH1 = value
        End Set
    End Property
    Property strQOH2() As String
        Get
            Return mstrQOH2
        End Get
        Set(ByVal value As String)
            mstrQOH2 = value
        End Set
    End Property
    Property strQOH3() As String
        Get
            Return mstrQOH3
        End Get
        Set(ByVal value As String)
            mstrQOH3 = value
        End Set
    End Property
    Property strQOH4() As String
        Get
            Return mstrQOH4
        End Get
        Set(ByVal value As String)
            mstrQOH4 = value
        End Set
    End Property
    Property strStatus() As String
        Get
            Return mstrStatus
        End Get
        Set(ByVal value As String)
            mstrStatus = value
        End Set
    End Property
    Property strStdSell() As String
        Get
            Return mstrStdSell
        End Get
        Set(ByVal value As String)
            mstrStdSell = value
        End Set
    End Property
    Property strSSUQOH() As String
        Get
            Return mstrSSUQOH
        End Get
        Set(ByVal value As String)
            mstrSSUQOH = value
        End Set
    End Property
    Property strCatNum() As String
        Get
            Return mstrCatNum
        End Get
        Set(ByVal value As String)
            mstrCatNum = value
        End Set
    End Property
    Property strSCNum() As String
        Get
            Return mstrSCNum
        End Get
        Set(ByVal value As String)
            mstrSCNum = value
        End Set
    End Property
    Property strPCNum() As String
        Get
            Return mstrPCNum
        End Get
        Set(ByVal value As String)
            mstrPCNum = value
        End Set
    End Property
    Property strBrand() As String
        Get
            Return mstrBrand
        End Get
        Set(ByVal value As String)
            mstrBrand = value
        End Set
    End Property
    Property strPHNum() As String
        Get
            Return mstrPHNum
        End Get
        Set(ByVal value As String)
            mstrPHNum = value
        End Set
    End Property
    Property strMnfrNum() As String
        Get
            Return mstrMnfrNum
        End Get
        Set(ByVal value As String)
            mstrMnfrNum = value
        End Set
    End Property
    Public Property strSubStatus() As String
        Get
            Return mstrSubStatus
        End Get
        Set(ByVal value As String)
            mstrSubStatus = value
        End Set
    End Property
    Property strMinQty1() As String
        Get
            Return mstrMinQty1
        End Get
        Set(ByVal value As String)
            mstrMinQty1 = value
        End Set
    End Property
    Public Property strMinQty2() As String
        Get
            Return mstrMinQty2
        End Get
        Set(ByVal value As String)
            mstrMinQty2 = value
        End Set
    End Property
    Public Property strMinQty3() As String
        Get
            Return mstrMinQty3
        End Get
        Set(ByVal value As String)
            mstrMinQty3 = value
        End Set
    End Property
    Public Property strMinQty4() As String
        Get
            Return mstrMinQty4
        End Get
        Set(ByVal value As String)
            mstrMinQty4 = value
        End Set
    End Property
    Public Property strMinMult1() As String
        Get
            Return mstrMinMult1
        End Get
        Set(ByVal value As String)
            mstrMinMult1 = value
        End Set
    End Property
    Public Property strMinMult2() As String
        Get
            Return mstrMinMult2
        End Get
        Set(ByVal value As String)
            mstrMinMult2 = value
        End Set
    End Property
    Public Property strMinMult3() As String
        Get
            Return mstrMinMult3
        End Get
        Set(ByVal value As String)
            mstrMinMult3 = value
        End Set
    End Property
    Public Property strMinMult4() As String
        Get
            Return mstrMinMult4
        End Get
        Set(ByVal value As String)
            mstrMinMult4 = value
        End Set
    End Property
    Public Property strMaxAllocQty() As String
        Get
            Return mstrMaxAllocQty
        End Get
        Set(ByVal value As String)
            mstrMaxAllocQty = value
        End Set
    End Property
    Public Property strMaxAllocUnit() As String
        Get
            Return mstrMaxAllocUnit
        End Get
        Set(ByVal value As String)
            mstrMaxAllocUnit = value
        End Set
    End Property
    Public Property strBkExclude() As String
        Get
            Return mstrBkExclude
        End Get
        Set(ByVal value As String)
            mstrBkExclude = value
        End Set
    End Property
    Public Property strAuthReq() As String
        Get
            Return mstrAuthReq
        End Get
        Set(ByVal value As String)
            mstrAuthReq = value
        End Set
    End Property
    Public Property strPrebookOnly() As String
        Get
            Return mstrPreBookOnly
        End Get
        Set(ByVal value As String)
            mstrPreBookOnly = value
        End Set
    End Property
    Public Property strRtlBkExclude() As String
        Get
            Return mstrRtlBkExclude
        End Get
        Set(ByVal value As String)
            mstrRtlBkExclude = value
        End Set
    End Property
    ''' <summary>
    ''' Returns a three-line summary of the instance counter, item number and description. On an
    ''' exception it returns whatever text was built before the failure.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim tstrResults As String = ""
        Try
            tstrResults = "Instances: " & objSettings.intItemInstance & vbCrLf
            tstrResults &= "Num:      " & mstrItemNum & vbCrLf
            tstrResults &= "Item: " & mstrItem & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
        Return tstrResults
    End Function
    ''' <summary>
    ''' Loads an item together with the price row for one customer. The left join keeps the item row
    ''' even when the customer has no price row. Success means at least one row came back.
    ''' </summary>
    Public Function LoadItemWithPricing(ByVal pintCustNum As Integer, ByVal pintItemNum As Integer) As Boolean

        Dim tblnResults As Boolean = False
        Dim tstrSQL As String = ""
        Try
            ' Replacing the table first keeps DataTable.Load from merging these rows into those of
            ' an earlier lookup.
            Call ResetDT()

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)

                cn.Open()

                Dim cm As SQLiteCommand = cn.CreateCommand
                ' Selecting every column of both tables supplies InternalFill with the ITEMS
                ' columns it reads by name.
                tstrSQL = "Select * from ITEMS I left join price P on (P.custnum = @CustNum and P.itemnum = I.itemnum) WHERE I.ItemNum = @ItemNum"
                cm.CommandText = tstrSQL
                ' The customer number is sent as a six-digit, zero-padded string (42 becomes
                ' "000042"), while the item number is bound as an integer.
                cm.Parameters.AddWithValue("@CustNum", pintCustNum.ToString.PadLeft(6, "0"))
                cm.Parameters.AddWithValue("@ItemNum", pintItemNum)
                Dim reader As SQLiteDataReader = cm.ExecuteReader
                mdt.Load(reader)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                ' Fields are filled only when exactly one row comes back. With several price rows,
                ' the raw rows sit in dt while the fields keep their previous values.
                If mdt.Rows.Count = 1 Then
                    Call InternalFill(mdt.Rows(0))
                End If

                cm.Dispose()

            End Using

            ' The result depends only on the row count, so it is True even when the fill above was
            ' skipped or returned False.
            If mdt.Rows.Count > 0 Then
                tblnResults = True
            Else
                tblnResults = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItem " & mstrError)
            tblnResults = False
        End Try

        Return tblnResults

    End Function
    ''' <summary>
    ''' Copies one row into the fields. Whse through PHNum share one Try, so a missing column or a
    ''' value that cannot become a String ends the whole fill with False and keeps the fields
    ''' already copied. Each later field has its own Try, so a failure there only leaves that field
    ''' empty. Values pass through implicit conversion, so numeric columns arrive as their text
    ''' form.
    ''' </summary>
    Private Function InternalFill(ByVal pdr As DataRow) As Boolean
        Try
            ' Whse is read first, so a row with no Whse column fails here before any field has
            ' changed.
            If pdr.Item("Whse") Is Nothing Then
                mstrWhse = "1"
            Else
                mstrWhse = pdr.Item("Whse")
            End If
            If pdr.Item("ItemNum") Is Nothing Then
                mstrItemNum = "000000"
            Else
                mstrItemNum = pdr.Item("ItemNum")
            End If
            If pdr.Item("Item") Is Nothing Then
                mstrItem = "Not in File"
            Else
                mstrItem = pdr.Item("Item")
            End If
            If pdr.Item("UM1") Is Nothing Then
                mstrUM1 = ""
            Else
                mstrUM1 = pdr.Item("UM1")
            End If
            If pdr.Item("UM2") Is Nothing Then
                mstrUM2 = ""
            Else
                mstrUM2 = pdr.Item("UM2")
            End If
            If pdr.Item("UM3") Is Nothing Then
                mstrUM3 = ""
            Else
                mstrUM3 = pdr.Item("UM3")
            End If
            If pdr.Item("UM4") Is Nothing Then
                mstrUM4 = ""
            Else
                mstrUM4 = pdr.Item("UM4")
            End If
            If pdr.Item("U1SS") Is Nothing Then
                mstrU1SS = ""
            Else
                mstrU1SS = pdr.Item("U1SS")
            End If
            If pdr.Item("U2SS") Is Nothing Then
                mstrU2SS = ""
            Else
                mstrU2SS = pdr.Item("U2SS")
            End If
            If pdr.Item("U3SS") Is Nothing Then
                mstrU3SS = ""
            Else
                mstrU3SS = pdr.Item("U3SS")
            End If
            If pdr.Item("U4SS") Is Nothing Then
                mstrU4SS = ""
            Else
                mstrU4SS = pdr.Item("U4SS")
            End If
            If pdr.Item("QM1") Is Nothing Then
                mstrQM1 = ""
            Else
                mstrQM1 = pdr.Item("QM1")
            End If
            If pdr.Item("QM2") Is Nothing Then
                mstrQM2 = ""
            Else
                mstrQM2 = pdr.Item("QM2")
            End If
            If pdr.Item("QM3") Is Nothing Then
                mstrQM3 = ""
            Else
                mstrQM3 = pdr.Item("QM3")
            End If
            If pdr.Item("QM4") Is Nothing Then
                mstrQM4 = ""
            Else
                mstrQM4 = pdr.Item("QM4")
            End If
            If pdr.Item("UPC1") Is Nothing Then
                mstrUPC1 = ""
            Else
                mstrUPC1 = pdr.Item("UPC1")
            End If
            If pdr.Item("UPC2") Is Nothing Then
                mstrUPC2 = ""
            Else
                mstrUPC2 = pdr.Item("UPC2")
            End If
            If pdr.Item("UPC3") Is Nothing Then
                mstrUPC3 = ""
            Else
                mstrUPC3 = pdr.Item("UPC3")
            End If
            If pdr.Item("UPC4") Is Nothing Then
                mstrUPC4 = ""
            Else
                mstrUPC4 = pdr.Item("UPC4")
            End If
            If pdr.Item("RtlPak") Is Nothing Then
                mstrRtlPak = ""
            Else
                mstrRtlPak = pdr.Item("RtlPak")
            End If
            If pdr.Item("GuReturn") Is Nothing Then
                mstrGuReturn = ""
            Else
                mstrGuReturn = pdr.Item("GuReturn")
            End If
            If pdr.Item("SubItem") Is Nothing Then
                mstrSubItem = ""
            Else
                mstrSubItem = pdr.Item("SubItem")
            End If
            If pdr.Item("QOH1") Is Nothing Then
                mstrQOH1 = ""
            Else
                mstrQOH1 = pdr.Item("QOH1")
            End If
            If pdr.Item("QOH2") Is Nothing Then
                mstrQOH2 = ""
            Else
                mstrQOH2 = pdr.Item("QOH2")
            End If
            If pdr.Item("QOH3") Is Nothing Then
                mstrQOH3 = ""
            Else
                mstrQOH3 = pdr.Item("QOH3")
            End If
            If pdr.Item("QOH4") Is Nothing Then
                mstrQOH4 = ""
            Else
                mstrQOH4 = pdr.Item("QOH4")
            End If
            If pdr.Item("Status") Is Nothing Then
                mstrStatus = ""
            Else
                mstrStatus = pdr.Item("Status")
            End If
            If pdr.Item("StdSell") Is Nothing Then
                mstrStdSell = ""
            Else
                mstrStdSell = pdr.Item("StdSell")
            End If
            If pdr.Item("SSUQOH") Is Nothing Then
                mstrSSUQOH = ""
            Else
                mstrSSUQOH = pdr.Item("SSUQOH")
            End If
            If pdr.Item("CatNum") Is Nothing Then
                mstrCatNum = ""
            Else
                mstrCatNum = pdr.Item("CatNum")
            End If
            If pdr.Item("SCNum") Is Nothing Then
                mstrSCNum = ""
            Else
                mstrSCNum = pdr.Item("SCNum")
            End If
            If pdr.Item("PCNum") Is Nothing Then
                mstrPCNum = ""
            Else
                mstrPCNum = pdr.Item("PCNum")
            End If
            If pdr.Item("Brand") Is Nothing Then
                mstrBrand = ""
            Else
                mstrBrand = pdr.Item("Brand")
            End If
            If pdr.Item("PHNum") Is Nothing Then
                mstrPHNum = ""
            Else
                mstrPHNum = pdr.Item("PHNum")
            End If
            ' From MnfrNum on, the columns may be absent from the row or hold NULL, and the fill
            ' still succeeds with an empty string for that field.
            Try
                mstrMnfrNum = pdr.Item("MnfrNum")
            Catch ex As Exception
                mstrMnfrNum = ""
            End Try
            Try
                mstrSubStatus = pdr.Item("SubStatus")
            Catch ex As Exception
                mstrSubStatus = ""
            End Try
            Try
                mstrMinQty1 = pdr.Item("MinQty1")
            Catch ex As Exception
                mstrMinQty1 = ""
            End Try
            Try
                mstrMinQty2 = pdr.Item("MinQty2")
            Catch ex As Exception
                mstrMinQty2 = ""
            End Try
            Try
                mstrMinQty3 = pdr.Item("MinQty3")
            Catch ex As Exception
                mstrMinQty3 = ""
            End Try
            Try
                mstrMinQty4 = pdr.Item("MinQty4")
            Catch ex As Exception
                mstrMinQty4 = ""
            End Try
            Try
                mstrMinMult1 = pdr.Item("MinMult1")
            Catch ex As Exception
                mstrMinMult1 = ""
            End Try
            Try
                mstrMinMult2 = pdr.Item("MinMult2")
            Catch ex As Exception
                mstrMinMult2 = ""
            End Try
            Try
                mstrMinMult3 = pdr.Item("MinMult3")
            Catch ex As Exception
                mstrMinMult3 = ""
            End Try
            Try
                mstrMinMult4 = pdr.Item("MinMult4")
            Catch ex As Exception
                mstrMinMult4 = ""
            End Try
            Try
                mstrMaxAllocQty = pdr.Item("MaxAllocQty")
            Catch ex As Exception
                mstrMaxAllocQty = ""
            End Try
            Try
                mstrMaxAllocUnit = pdr.Item("MaxAllocUnit")
            Catch ex As Exception
                mstrMaxAllocUnit = ""
            End Try
            Try
                mstrBkExclude = pdr.Item("BkExclude")
            Catch ex As Exception
                mstrBkExclude = ""
            End Try
            Try
                mstrAuthReq = pdr.Item("AuthReq")
            Catch ex As Exception
                mstrAuthReq = ""
            End Try
            ' The column is read under the name PreBkOnly, while the field and property use the
            ' longer spelling.
            Try
                mstrPreBookOnly = pdr.Item("PreBkOnly")
            Catch ex As Exception
                mstrPreBookOnly = ""
            End Try
            Try
                mstrRtlBkExclude = pdr.Item("RtlBkExclude")
            Catch ex As Exception
                mstrRtlBkExclude = ""
            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a placeholder for a code that is not on file, without querying. The table is emptied,
    ''' so intCount is 0. The result is True unless an exception escapes, and InternalFillNew's own
    ''' return value is not checked.
    ''' </summary>
    Public Function LoadNewItem(pstrBarcode As String) As Boolean
        Dim tblnResults As Boolean = False
        Try
            Call ResetDT()
            Call InternalFillNew(pstrBarcode)

            tblnResults = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadNewItem " & mstrError)
            tblnResults = False
        End Try

        Return tblnResults

    End Function
    ''' <summary>
    ''' Sets warehouse "1", uses the barcode as the item number and "Item Not in File" as the
    ''' description, and blanks every other field. The blanks include StdSell and the U?SS flags, so
    ''' DetermineSalesOrderUnit returns 0 for any unit on a placeholder.
    ''' </summary>
    Private Function InternalFillNew(ByVal pstrBarcode As String) As Boolean
        Try
            mstrWhse = "1"
            mstrItemNum = pstrBarcode
            mstrItem = "Item Not in File"
            mstrUM1 = ""
            mstrUM2 = ""
            mstrUM3 = ""
            mstrUM4 = ""
            mstrU1SS = ""
            mstrU2SS = ""
            mstrU3SS = ""
            mstrU4SS = ""
            mstrQM1 = ""
            mstrQM2 = ""
            mstrQM3 = ""
            mstrQM4 = ""
            mstrUPC1 = ""
            mstrUPC2 = ""
            mstrUPC3 = ""
            mstrUPC4 = ""
            mstrRtlPak = ""
            mstrGuReturn = ""
            mstrSubItem = ""
            mstrQOH1 = ""
            mstrQOH2 = ""
            mstrQOH3 = ""
            mstrQOH4 = ""
            mstrStatus = ""
            mstrStdSell = ""
            mstrSSUQOH = ""
            mstrCatNum = ""
            mstrSCNum = ""
            mstrPCNum = ""
            mstrBrand = ""
            mstrPHNum = ""
            mstrMnfrNum = ""
            mstrSubStatus = ""
            mstrMinQty1 = ""
            mstrMinQty2 = ""
            mstrMinQty3 = ""
            mstrMinQty4 = ""
            mstrMinMult1 = ""
            mstrMinMult2 = ""
            mstrMinMult3 = ""
            mstrMinMult4 = ""
            mstrMaxAllocQty = ""
            mstrMaxAllocUnit = ""
            mstrBkExclude = ""
            mstrAuthReq = ""
            mstrPreBookOnly = ""
            mstrRtlBkExclude = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reports the newest order line for this customer and item among orders whose Status is '2'.
    ''' It uses its own table, so mdt and the item fields are unchanged. The customer number is
    ''' bound exactly as passed, unlike the zero-padding in LoadItemWithPricing. Returns "Last
    ''' Ordered: &lt;date&gt; (&lt;qty&gt;) " on a hit, "Last Ordered: Unknown" when nothing
    ''' matches, and an empty string when the query fails.
    ''' </summary>
    Public Function GetLastOrder(pstrCustNum As String, pstrItemNum As String) As String
        Dim tstrSQL As String = ""
        Dim tstrResults As String = ""
        Dim tdt As New DataTable

        Try

            ' Get connection
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)

                cn.Open()

                Dim cm As SQLiteCommand = cn.CreateCommand
                ' SQLite's date() reduces EntryDt to its YYYY-MM-DD form, and the ordering plus
                ' limit 1 keeps only the newest line.
                tstrSQL = "Select date(O.EntryDt) As LastOrdered, L.Qty As LastQty "
                tstrSQL &= " from orderlines L "
                tstrSQL &= " Left Join orders O on (O.OrderId = L.OrderID) "
                tstrSQL &= " Left Join items I on (I.ItemNum = L.ItemNum) "
                tstrSQL &= " where O.custnum = @CustNum and O.Status = '2' and L.ItemNum = @ItemNum "
                tstrSQL &= " order by o.EntryDt desc  limit 1 "
                cm.CommandText = tstrSQL
                cm.Parameters.AddWithValue("@CustNum", pstrCustNum)
                cm.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                Dim reader As SQLiteDataReader = cm.ExecuteReader
                tdt.Load(reader)
                ' The count is logged before the result is formatted, so "Loaded: 0" in the log
                ' matches an "Unknown" result.
                AddToLog(" Loaded: " & tdt.Rows.Count)

                cm.Dispose()
                cm = Nothing

            End Using

            If tdt.Rows.Count > 0 Then

                tstrResults = "Last Ordered: " & tdt.Rows(0).Item("LastOrdered").ToString() & " (" & tdt.Rows(0).Item("LastQty") & ") "

            Else
                tstrResults = "Last Ordered: Unknown"
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : GetLastOrder " & mstrError)
            tstrResults = ""
        End Try

        Return tstrResults

    End Function
    ''' <summary>
    ''' Loads by exact item number. With blnMultipleWarehouse set, the lookup is delegated to
    ''' LoadWhseItem using the selected order's warehouse, so the same number can resolve to a
    ''' different row per warehouse. When no row matches, Rows(0) throws and the catch logs it and
    ''' returns False; the fields keep their previous values.
    ''' </summary>
    Public Function LoadItem(ByVal pstrItemNum As String) As Boolean
        Dim tblnResults As Boolean = False
        Dim tstrSQL As String = ""
        Try
            If objSettings.blnMultipleWarehouse Then
                Return LoadWhseItem(objSettings.objSelOrder.StrWhse, pstrItemNum)
            End If

            Call ResetDT()

            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)

                cn.Open()

                Dim cm As SQLiteCommand = cn.CreateCommand
                tstrSQL = "Select * from ITEMS WHERE ItemNum = @ItemNum "
                cm.CommandText = tstrSQL
                cm.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                Dim reader As SQLiteDataReader = cm.ExecuteReader
                mdt.Load(reader)
                ' The row count is logged before the fill. A log showing "Loaded: 0" followed by
                ' an error entry therefore marks a number with no ITEMS row.
                AddToLog(" Loaded: " & mdt.Rows.Count)
                ' A fill failure returns here with strError holding the fill's message. The
                ' command is disposed on this path because the early Return skips the later
                ' Dispose.
                If Not InternalFill(mdt.Rows(0)) Then
                    cm.Dispose()
                    AddToLog(" *** : LoadItem " & mstrError)
                    Return False
                End If

                cm.Dispose()

            End Using

            ' Reached only after a successful fill, so this is True whenever a row exists. When
            ' several rows match, only the first one is used for the fields.
            If mdt.Rows.Count > 0 Then
                tblnResults = True
            Else
                tblnResults = False
            End If


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItem " & mstrError)
            tblnResults = False
        End Try

        Return tblnResults

    End Function

    ''' <summary>
    ''' Same as LoadItem but keyed on warehouse and item number. InternalFill's return value is not
    ''' checked, so a partial fill still yields True when a row exists. An empty result throws at
    ''' Rows(0), and the method returns False.
    ''' </summary>
    Private Function LoadWhseItem(pstrWhse As String, pstrItemNum As String) As Boolean
        Dim tblnResults As Boolean = False
        Dim tstrSQL As String = ""


        Try
            Call ResetDT()
            ' Get connection
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)

                cn.Open()

                Dim cm As SQLiteCommand = cn.CreateCommand
                ' The warehouse is matched exactly as passed, with no padding or trimming.
                tstrSQL = "Select * from ITEMS WHERE Whse = @Whse and ItemNum = @ItemNum "
                cm.CommandText = tstrSQL
                cm.Parameters.AddWithValue("@Whse", pstrWhse)
                cm.Parameters.AddWithValue("@ItemNum", pstrItemNum)
                Dim reader As SQLiteDataReader = cm.ExecuteReader
                mdt.Load(reader)
                ' Fill from the first row
                InternalFill(mdt.Rows(0))
                AddToLog(" Loaded: " & mdt.Rows.Count)

                cm.Dispose()
                cm = Nothing

            End Using

            If mdt.Rows.Count > 0 Then
                tblnResults = True
            Else
                tblnResults = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadWhseItem " & mstrError)
            tblnResults = False
        End Try

        Return tblnResults

    End Function

    ''' <summary>
    ''' Maps a scanned code to an item number through SCANS, then loads that item; LoadItem's result
    ''' becomes this method's result. SCANS is read with ExecuteScalar, so only the first matching
    ''' row's ItemNum is used.
    ''' </summary>
    Public Function LoadItemFromScan(ByVal pstrUPC As String) As Boolean

        Dim tblnResults As Boolean = False
        Dim tstrSQL As String = ""
        Dim tstrItem As String = ""

        Try
            ' Get connection
            Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)

                cn.Open()

                Dim cm As SQLiteCommand = cn.CreateCommand
                tstrSQL = "Select ItemNum from SCANS WHERE UPC = @UPC "
                cm.CommandText = tstrSQL
                ' The code is right-padded with spaces to 15 characters, so only a stored UPC in
                ' exactly that padded form matches. For example, "12345" is sent as "12345"
                ' followed by ten spaces.
                cm.Parameters.AddWithValue("@UPC", pstrUPC.PadRight(15, " "))
                ' Find UPC
                tstrItem = cm.ExecuteScalar
                ' If tstrItem is null, try to find UPC from start of Input
                If (pstrUPC.Trim.Length = 12 AndAlso tstrItem Is Nothing) Then
                    ' This fallback runs only for a 12-character code after trimming. Any stored
                    ' UPC that starts with the code matches, and with several matches the
                    ' database's row order decides which item is taken.
                    tstrSQL = "Select ItemNum from SCANS WHERE UPC like @UPC || '%' "
                    cm.CommandText = tstrSQL
                    ' The padded parameter is removed so only the trimmed value is bound for the
                    ' prefix match.
                    cm.Parameters.Clear()
                    cm.Parameters.AddWithValue("@UPC", pstrUPC.Trim)
                    ' Find UPC
                    tstrItem = cm.ExecuteScalar
                End If

                cm.Dispose()
                cm = Nothing

            End Using

            ' An item number that is Nothing or only spaces counts as not found. Neither the
            ' fields nor mdt are touched in that case.
            If tstrItem Is Nothing Then
                tblnResults = False
            ElseIf tstrItem.Trim.Length > 0 Then
                ' LoadItem receives ItemNum exactly as stored in SCANS, including any padding,
                ' because only the test above trims it.
                tblnResults = LoadItem(tstrItem)
            Else
                tblnResults = False

            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItem " & mstrError)
            tblnResults = False
        End Try

        Return tblnResults

    End Function
    ''' <summary>
    ''' This function attempts to find the correct Item based on the Standard sell unit. 
    ''' Each item can be sold in 4 different units. This is a multiplier of the OU price.
    ''' </summary>
    Public Function DetermineSalesOrderUnit(pintDefUnit As Int32) As Int32
        ' Returns the requested unit only when it differs from StdSell and either the selected
        ' order's IntType is 1 or that unit's U?SS flag is "Y". All other paths return 0,
        ' including a unit outside 1 to 4 and a unit equal to StdSell. StdSell is text compared
        ' with an integer, so it is converted to a number. A non-numeric value, such as the blank
        ' InternalFillNew assigns, throws, and the catch returns 0.
        Try
            Dim tintUnit As Int32 = pintDefUnit
            ' Cases
            Select Case tintUnit
                ' Example: unit 1, StdSell "2", IntType 0 and U1SS "Y" give 1. The same call with
                ' U1SS "N" gives 0. With StdSell "1" the result is 0 whatever the flags are.
                Case 1
                    ' If default unit is a One, but StdSell is not 1, look for a better unit
                    If strStdSell <> 1 Then
                        ' Is the program in non-split mode
                        If objSettings.objSelOrder.IntType = 1 Then
                            ' Force return this unit
                            Return 1
                        Else
                            ' If s/s was ever enabled for U1...
                            If strU1SS = "Y" Then
                                ' We are ok!!
                                Return 1
                            End If
                        End If
                    End If
                ' Units 2, 3 and 4 repeat the same test, each with its own U?SS flag.
                Case 2
                    ' If default unit is a Two, but StdSell is not 2, look for a better unit
                    If strStdSell <> 2 Then
                        ' Is the program in non-split mode
                        If objSettings.objSelOrder.IntType = 1 Then
                            ' Force return this unit
                            Return 2
                        Else
                            ' If s/s was ever enabled for U2...
                            If strU2SS = "Y" Then
                                ' We are ok!!
                                Return 2
                            End If
                        End If
                    End If
                Case 3
                    ' If default unit is a Three, but StdSell is not 3, look for a better unit
                    If strStdSell <> 3 Then
                        ' Is the program in non-split mode
                        If objSettings.objSelOrder.IntType = 1 Then
                            ' Force return this unit
                            Return 3
                        Else
                            ' If s/s was ever enabled for U3...
                            If strU3SS = "Y" Then
                                ' We are ok!!
                                Return 3
                            End If
                        End If
                    End If
                Case 4
                    ' If default unit is a Four, but StdSell is not 4, look for a better unit
                    If strStdSell <> 4 Then
                        ' Is the program in non-split mode
                        If objSettings.objSelOrder.IntType = 1 Then
                            ' Force return this unit
                            Return 4
                        Else
                            ' If s/s was ever enabled for U4...
                            If strU4SS = "Y" Then
                                ' We are ok!!
                                Return 4
                            End If
                        End If
                    End If
                Case Else
                    Return 0
            End Select
            ' Reached when the chosen case met no condition; 0 means no unit was chosen.
            Return 0

        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Resolves a scanned barcode by trying the code and reshaped forms of it against ITEMS and
    ''' SCANS in a fixed order, stopping at the first hit. A hit leaves the item loaded in this
    ''' instance and returns "&lt;item number&gt;-&lt;case tag&gt;", where the tag names the rule
    ''' that matched. A miss returns "New Item-Case x", except that a ten-character miss returns an
    ''' empty string; an exception returns its message. pstrBCType matters only for eight-character
    ''' codes.
    ''' </summary>
    Public Function FindViaDACLogic(tstrBarcode As String, Optional ByVal pstrBCType As String = "None") As String

        Dim tstrResults As String = ""
        Dim tblnContinue As Boolean = False

        Dim tstrOriginalBarcode As String


        Try
            ' Creates the shared item and scan collections on objSettings if they are missing, as
            ' a side effect of every call.
            If objSettings.objItems Is Nothing Then
                objSettings.objItems = New clsSQLItems
            End If
            If objSettings.objScans Is Nothing Then
                objSettings.objScans = New clsDEPUpcs
            End If

            tstrOriginalBarcode = tstrBarcode

            ' Trimming happens before any length test, so surrounding spaces never change which
            ' branch runs.
            tstrBarcode = tstrBarcode.Trim

            tstrOriginalBarcode = tstrBarcode

            Dim objItem As New clsSQLItem
            Dim dt As New clsDEPUpc


            ' The first pass depends on length. Short codes try SCANS, then the code zero-padded
            ' to six digits as an item number ("123" becomes "000123"). Six-character codes try
            ' ITEMS, then SCANS. Every other length tries SCANS directly, and a 12-character code
            ' also gets the prefix match inside LoadItemFromScan here.
            If tstrBarcode.Length < 6 Then

                If LoadItemFromScan(tstrBarcode) Then
                    tstrResults = mstrItemNum & "-" & "Case 1a-Len<6-ExactInScan"
                    Return tstrResults
                Else
                    tstrBarcode = tstrBarcode.PadLeft(6, "0")
                    tblnContinue = LoadItem(tstrBarcode)
                    If tblnContinue Then
                        tstrResults = mstrItemNum & "-" & "Case 1b-Len<6-ZFInItem"
                        Return tstrResults
                    Else
                        ' The short code is restored, and the length Select below has no case for
                        ' it, so a short code that misses here goes straight to ItemNotFound.
                        tstrBarcode = tstrOriginalBarcode
                    End If
                End If

            ElseIf tstrBarcode.Length = 6 Then

                ' ITEMS is checked first, so a six-character code that is both an item number and
                ' a scan code resolves as the item number.
                If LoadItem(tstrBarcode) Then
                    tstrResults = mstrItemNum & "-" & "Case 6a-ExactItem"
                    Return tstrResults
                Else
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 6b-ExactScan"
                        Return tstrResults
                    End If
                End If

            Else

                If LoadItemFromScan(tstrBarcode) Then
                    tstrResults = mstrItemNum & "-" & "Case 2a-Len<>6-ExactScan"
                    Return tstrResults
                End If

            End If
            ' The second pass reshapes the code according to its length. Lengths with no case (1
            ' to 5, 7, 9, and 15 or more) fall through to ItemNotFound.
            Select Case tstrBarcode.Length
                Case 6
                    ' The chain goes on only if ExpandUPC returns a non-empty result. It then
                    ' tries that result, the result with a digit added by CalculateCheckDigit, and
                    ' characters 2 to 11 of that longer form.
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If LoadItemFromScan(tstrBarcode) Then
                            tstrResults = mstrItemNum & "-" & "Case 6c-ExpandTo11"
                            Return tstrResults
                        Else
                            tstrBarcode = CalculateCheckDigit(tstrBarcode)
                            If tstrBarcode.Length > 0 Then
                                If LoadItemFromScan(tstrBarcode) Then
                                    tstrResults = mstrItemNum & "-" & "Case 6d-AddChkTo12"
                                    Return tstrResults
                                Else
                                    ' Substring(1, 10) drops the first character and keeps the
                                    ' next ten. For example, "012345678905" gives "1234567890".
                                    tstrBarcode = tstrBarcode.Substring(1, 10)
                                    If tstrBarcode.Length > 0 Then
                                        If LoadItemFromScan(tstrBarcode) Then
                                            tstrResults = mstrItemNum & "-" & "Case 6e-12Inner10"
                                            Return tstrResults
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' set barcode back to original pass to 7
                    tstrBarcode = tstrOriginalBarcode

                ' With blnCDREAN8enabled set, an EAN-8 or untyped eight-character code whose
                ' seventh character is "0" is first tried in ITEMS as its first six characters;
                ' "12345605" tries "123456". After that, the inner six go through the same expand
                ' and check-digit tries as length 6. Finally, the inner six and the first six are
                ' tried as plain SCANS lookups.
                Case 8
                    ' Use barcode type to break tie
                    Select Case pstrBCType.ToUpper
                        ' For EAN-8 with the setting on, a seventh character other than "0" skips
                        ' every remaining try and goes straight to ItemNotFound. A "0" that misses
                        ' in ITEMS continues to the inner-six tries.
                        Case "EAN8", "EAN-8"
                            ' Uses Middle Six
                            If objSettings.blnCDREAN8enabled Then
                                ' Special case. If the 7th digit is 0, use the first six digits
                                If tstrBarcode.Substring(6, 1) = "0" Then
                                    tstrBarcode = tstrBarcode.Substring(0, 6)
                                    tblnContinue = LoadItem(tstrBarcode)
                                    If tblnContinue Then
                                        tstrResults = mstrItemNum & "-" & "Case 8a-EAN8-7th=0-DropLast2"
                                        Return tstrResults
                                    End If
                                Else
                                    tstrBarcode = tstrOriginalBarcode
                                    GoTo ItemNotFound
                                End If
                            End If
                        ' UPCE and other types add no tries of their own and go straight to the
                        ' shared inner-six steps.
                        Case "UPCE"
                            ' Uses Middle Six
                        Case "NONE"
                            ' Special case. If the 7th digit is 0, use the first six digits
                            If objSettings.blnCDREAN8enabled Then
                                If tstrBarcode.Substring(6, 1) = "0" Then
                                    tstrBarcode = tstrBarcode.Substring(0, 6)
                                    tblnContinue = LoadItem(tstrBarcode)
                                    If tblnContinue Then
                                        tstrResults = mstrItemNum & "-" & "case 8b-NONE-7=0-Drop2"
                                        Return tstrResults
                                    End If
                                End If
                            End If
                        Case Else
                            ' Use Inner Six then Outer Six
                    End Select

                    ' The inner six come from the trimmed input, not from tstrBarcode, so the
                    ' shortened form from the EAN-8 step does not carry over. For example,
                    ' "01234565" gives "123456", while the first-six try later uses "012345".
                    tstrBarcode = tstrOriginalBarcode.Substring(1, 6)
                    'This is  probably a upc-e already in expanded form.
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    ' A blank expansion skips the expand and check-digit group and moves on to the
                    ' plain inner-six lookup.
                    If tstrBarcode.Length > 0 Then
                        If LoadItemFromScan(tstrBarcode) Then
                            tstrResults = mstrItemNum & "-" & "Case 8c-ExpandInner6to11"
                            Return tstrResults
                        Else
                            tstrBarcode = CalculateCheckDigit(tstrBarcode)
                            If tstrBarcode.Length > 0 Then
                                If LoadItemFromScan(tstrBarcode) Then
                                    tstrResults = mstrItemNum & "-" & "Case 8d-AddChkTo12"
                                    Return tstrResults
                                End If
                            End If
                            tstrBarcode = tstrBarcode.Substring(1, 10)
                            If tstrBarcode.Length > 0 Then
                                If LoadItemFromScan(tstrBarcode) Then
                                    tstrResults = mstrItemNum & "-" & "Case 8e-X12ToInner10"
                                    Return tstrResults
                                End If
                            End If
                        End If
                    End If
                    ' set barcode back to original pass to 7
                    tstrBarcode = tstrOriginalBarcode
                    ' now try the Inside 6 as UPC which do not want expanded
                    tstrBarcode = tstrBarcode.Substring(1, 6)
                    ' If item found jump to exit
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 8f-Inner6UPC"
                        Return tstrResults
                    End If
                    ' set barcode back to original pass to 7
                    tstrBarcode = tstrOriginalBarcode
                    ' try the first6 as upc 
                    tstrBarcode = tstrBarcode.Substring(0, 6)
                    ' If item found jump to exit
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 8g-First6UPC"
                        Return tstrResults
                    End If
                    ' set barcode back to original pass to 7
                    tstrBarcode = tstrOriginalBarcode

                ' A ten-character code gets a leading "0" to make eleven, then a check digit, and
                ' that form is tried in SCANS. A miss returns the empty result directly instead of
                ' reaching ItemNotFound, so no placeholder is loaded for ten-character codes.
                Case 10
                    ' pad leading zero, add calculate check digit and try 12 
                    tstrBarcode = "0" & tstrBarcode
                    tstrBarcode = CalculateCheckDigit(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        'Try Case 6d
                        If LoadItemFromScan(tstrBarcode) Then
                            tstrResults = mstrItemNum & "-" & "Case 10a-Add0andChkTo12"
                            Return tstrResults
                        End If
                    End If
                    Return tstrResults

                ' An eleven-character code first tries its first ten characters; "01234567890"
                ' gives "0123456789".
                Case 11
                    ' 11 1st 10,
                    tstrBarcode = tstrBarcode.Substring(0, 10)
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 11a-DropRightTo10"
                        Return tstrResults
                    Else
                        ' if not in scan 
                        ' Try 12 
                        tstrBarcode = tstrOriginalBarcode

                        ' The check digit is computed on the full eleven characters, not on the
                        ' ten tried above.
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If LoadItemFromScan(tstrBarcode) Then
                                tstrResults = mstrItemNum & "-" & "Case 11b-AddCheckTo12"
                                Return tstrResults
                            End If
                        End If

                    End If
                    ' set barcode back to original pass to 7
                    tstrBarcode = tstrOriginalBarcode

                ' A twelve-character code tries the inner ten, then the first eleven, then the
                ' code with "00" in front to make fourteen. For example, "012345678905" tries
                ' "1234567890", "01234567890" and "00012345678905".
                Case 12

                    tstrBarcode = tstrBarcode.Substring(1, 10)
                    ' Lookup with inside 10  if check or did not find, try upc
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 12a-Inside10"
                        Return tstrResults
                    Else
                        ' if not in scan 
                        ' Try UPC of  BarCode Substrsubstraing last digit , 
                        '  add 00 to front of barcode to make ean13 convert to a barcode 
                        '  Will serach in ties 
                        '  will not find SSCC or GRAI
                        tstrBarcode = tstrOriginalBarcode.Substring(0, 11)
                        If LoadItemFromScan(tstrBarcode) Then
                            tstrResults = mstrItemNum & "-" & "Case 12b-First11"
                            Return tstrResults
                        Else
                            tstrBarcode = "00" & tstrOriginalBarcode
                            If LoadItemFromScan(tstrBarcode) Then
                                tstrResults = mstrItemNum & "-" & "Case 12c-Add00ToFront"
                                Return tstrResults
                            End If
                        End If
                    End If

                ' Substring(2, 11) keeps the last eleven of thirteen characters; "0012345678905"
                ' gives "12345678905".
                Case 13
                    ' RIGHT MOST 11
                    tstrBarcode = tstrBarcode.Substring(2, 11)
                    ' Lookup with rightmist 11
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 13a-Last11"
                        Return tstrResults
                    End If

                ' Substring(3, 11) keeps the last eleven of fourteen characters, dropping the
                ' first three.
                Case 14

                    ' RIGHT most 11
                    tstrBarcode = tstrBarcode.Substring(3, 11)
                    ' Lookup with rightmist 11
                    If LoadItemFromScan(tstrBarcode) Then
                        tstrResults = mstrItemNum & "-" & "Case 14a-Last11"
                        Return tstrResults
                    End If

            End Select

' For lengths 6, 8 and 11, tstrBarcode was restored to the trimmed input. After a miss at length
' 12, 13 or 14 it still holds the last form tried; the placeholder's item number is the trimmed
' input.
ItemNotFound:
            ' With blnAddItemsNotInFile set, the instance becomes a placeholder. Otherwise the
            ' fields keep whatever the last successful load left. The caller gets the same text
            ' either way, so the setting tells which state the fields are in.
            If objSettings.blnAddItemsNotInFile Then
                'New item load
                Call LoadNewItem(tstrOriginalBarcode)
            End If

            ' The not-found text carries no item number; callers can only tell it from a hit by
            ' this fixed value.
            tstrResults = "New Item-Case x"
            Return tstrResults

        Catch ex As Exception
            ' The exception message is returned in place of a result, so an error reads like an
            ' unrecognized result string; strError holds the same text.
            mstrError = ex.Message
            Return mstrError
        End Try
    End Function

End Class
