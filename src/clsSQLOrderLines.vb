' Reads, changes and exports the lines of one order held in a SQLite database. LoadLines or
' LoadLinesByOrderID fill one shared DataTable from the SOLinesGrid view, and its columns depend
' on the order type. objSelLine, intCount and CreateDetailRecord then read that table, so a load
' has to run first. The add, update, find and delete methods each open their own connection and
' write straight to the OrderLines table for the order in objSettings.objSelOrder; the loaded
' table does not change until it is loaded again. Failures are caught inside the methods and
' reported as a False or empty result, with the message kept in strError and often in strLog.
Imports System.Data.SQLite
Public Class clsSQLOrderLines
    ''' <summary>
    ''' Holds the last caught exception message or validation note. Nothing in the class resets it,
    ''' so a caller who wants to read the message from one call should clear it through strError
    ''' before making that call.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Collects lines from AddToLog, each ending in CRLF, until ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property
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
    ''' The parameter is an Object, so any value passed in is joined as text by the &amp; operator,
    ''' and a CRLF is added after it.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage As Object)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Each new instance adds one to the shared counter in objSettings, and DebugPrint reports that
    ''' counter.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLOrderLines : New.")
            objSettings.intOrdLinesInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This is the single result table. Each load replaces it, and objSelLine, intCount and
    ''' CreateDetailRecord read it.
    ''' </summary>
    Private mdt As DataTable
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    ''' <summary>
    ''' Disposes the loaded table and releases it. Afterwards the dt property hands out a new empty
    ''' table, but code that reads mdt directly, such as CreateDetailRecord and objSelLine, fails
    ''' until a load runs again.
    ''' </summary>
    Public Sub Cleanup()
        Try
            If mdt IsNot Nothing Then
                mdt.Dispose()
                mdt = Nothing
            End If
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The getter creates an empty table when none exists, so dt never returns Nothing. The setter
    ''' replaces the loaded table, and CreateDetailRecord and objSelLine then work on the table that
    ''' was set.
    ''' </summary>
    Public Property dt() As Data.DataTable
        Get
            If mdt Is Nothing Then
                mdt = New Data.DataTable
            End If
            Return mdt
        End Get
        Set(ByVal value As Data.DataTable)
            mdt = value
        End Set
    End Property
    ''' <summary>
    ''' Goes through dt instead of mdt, so after Cleanup the count is 0 because an empty table is
    ''' created, and no exception is raised.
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
    ''' Each load starts from a new table because DataTable.Load merges the reader's columns into
    ''' any schema that already exists. Without this step, a type 2 load that follows a default-type
    ''' load would still carry the CR and Override columns. The old table is only released here;
    ''' only Cleanup disposes it.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New Data.DataTable()
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each comma-separated name becomes a column, and surrounding spaces stay in the name: "A, B"
    ''' gives "A" and " B". mdt must already exist (see ResetDT); if it does not, the exception is
    ''' logged and the result is False.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim astrColumns() As String = pstrColumns.Split(","c)
            For i = 0 To astrColumns.Length - 1
                mdt.Columns.Add(astrColumns(i))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The single-line fields from here down are set only by InternalFill and by their own setters.
    ''' None of the load or update methods change them.
    ''' </summary>
    Private mintOrderID As Integer = 0
    Public Property intOrderID() As Integer
        Get
            Return mintOrderID
        End Get
        Set(ByVal Value As Integer)
            mintOrderID = Value
        End Set
    End Property
    Private mstrLineNum As String = ""
    Public Property strLineNum() As String
        Get
            Return mstrLineNum
        End Get
        Set(ByVal Value As String)
            mstrLineNum = Value
        End Set
    End Property
    Private mstrWhse As String = ""
    Public Property strWhse() As String
        Get
            Return mstrWhse
        End Get
        Set(ByVal Value As String)
            mstrWhse = Value
        End Set
    End Property
    Private mstrItem As String = ""
    Public Property strItem() As String
        Get
            Return mstrItem
        End Get
        Set(ByVal Value As String)
            mstrItem = Value
        End Set
    End Property
    Private mstrUnit As String = ""
    Public Property strUnit() As String
        Get
            Return mstrUnit
        End Get
        Set(ByVal Value As String)
            mstrUnit = Value
        End Set
    End Property
    ''' <summary>
    ''' There is no property for mstrQty; InternalFill is the only code that sets it.
    ''' </summary>
    Private mstrQty As String = ""
    Private mstrUM As String = ""
    Public Property strUM() As String
        Get
            Return mstrUM
        End Get
        Set(ByVal Value As String)
            mstrUM = Value
        End Set
    End Property
    Private mstrItemDesc As String = ""
    Public Property strItemDesc() As String
        Get
            Return mstrItemDesc
        End Get
        Set(ByVal Value As String)
            mstrItemDesc = Value
        End Set
    End Property
    Private mstrRtlPak As String = ""
    Public Property strRtlPak() As String
        Get
            Return mstrRtlPak
        End Get
        Set(ByVal Value As String)
            mstrRtlPak = Value
        End Set
    End Property
    Private mstrPrice As String = ""
    Public Property strPrice() As String
        Get
            Return mstrPrice
        End Get
        Set(ByVal Value As String)
            mstrPrice = Value
        End Set
    End Property
    Private mstrCR As String = ""
    Public Property strCR() As String
        Get
            Return mstrCR
        End Get
        Set(ByVal Value As String)
            mstrCR = Value
        End Set
    End Property
    Private mstrOverride As String = ""
    Public Property strOverride() As String
        Get
            Return mstrOverride
        End Get
        Set(ByVal Value As String)
            mstrOverride = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the Extended column that the load queries compute, and stored as a Single.
    ''' </summary>
    Private mcurExtended As Single = 0
    Public Property curExtended() As Single
        Get
            Return mcurExtended
        End Get
        Set(ByVal Value As Single)
            mcurExtended = Value
        End Set
    End Property
    ''' <summary>
    ''' The function name serves as the result variable. If the second line fails, the
    ''' instance-count line is still returned.
    ''' </summary>
    Public Function DebugPrint() As String
        DebugPrint = ""
        Try
            DebugPrint = "Instances: " & objSettings.intOrdLinesInstance & vbCrLf
            DebugPrint = DebugPrint & "OrderID:   " & mintOrderID.ToString & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            Me.AddToLog(mstrError)
        End Try
    End Function
    ''' <summary>
    ''' Each name is a column alias present in all three LoadLines queries, so any choice the user
    ''' makes can be passed to LoadLines as pstrSortBy. Setting SelectedIndex to 0 picks LineNum and
    ''' can raise the combo box's selection-changed event.
    ''' </summary>
    Public Function LoadSortBy(ByRef pcbo As ComboBox) As Boolean
        Dim blnResult = False
        Try
            pcbo.Items.Clear()
            pcbo.Items.Add("LineNum")
            pcbo.Items.Add("Item")
            pcbo.Items.Add("ItemDesc")
            pcbo.Items.Add("RtlPak")
            pcbo.Items.Add("Extended")
            pcbo.SelectedIndex = 0
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Loads the lines of the selected order and warehouse from objSettings.objSelOrder. The query
    ''' shape depends on its IntType. The optional sort text replaces the default ordering.
    ''' </summary>
    Public Function LoadLines(Optional ByVal pstrSortBy As String = "") As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                ' Type 2 uses Price and has no override. Type 4 uses the retail price only. Every
                ' other type adds CR and Override, and Override takes precedence over Price.
                Select Case objSettings.objSelOrder.IntType
                    ' Example: Qty 3 and Price 1.256 round to 1.26, so Extended is 3.78.
                    Case 2
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price "
                        strSQL &= " , Qty*round(Price,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                    ' No Price column is returned here, so Extended is Qty times the rounded
                    ' U1Retail: Qty 2 at 4.995 gives 2 × 5.00 = 10.00.
                    Case 4
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail  "
                        strSQL &= " , Qty*round(U1Retail,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                    ' Example: Qty 3, Price 1.256 and Override 0 give 3 × 1.26 = 3.78. An Override
                    ' of 2.5 gives 3 × 2.50 = 7.50. A NULL Override matches no WHEN branch, so the
                    ' else branch produces a NULL Extended.
                    Case Else
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price, CR, round(Override,2) as Override "
                        strSQL &= " , case round(Override,2) when 0.00 then (Qty*round(Price,2)) else (Qty*round(Override,2)) end as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                End Select
                ' The sort text is added to the SQL exactly as given, so it must be a valid ORDER
                ' BY expression, such as an entry from LoadSortBy with an optional "desc". Text
                ' made only of spaces falls back to the default order. Passing Nothing makes Trim
                ' throw, and the method returns False.
                If pstrSortBy.Trim.Length > 0 Then
                    strSQL &= " Order by " & pstrSortBy
                Else
                    ' With no sort text, the highest line number comes first. AddItem numbers new
                    ' lines as max + 1, so the most recently added lines appear at the top.
                    strSQL &= " Order by LineNum desc"
                End If
                cmd.CommandText = strSQL
                ' The parameters are bound by name with the colon prefix that the SQL text uses,
                ' so the order in which they are added does not matter.
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":W", objSettings.objSelOrder.StrWhse)
                Dim dr As SQLiteDataReader = cmd.ExecuteReader
                mdt.Load(dr)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' Returns True even when no rows match. Use intCount to tell an empty order apart from
            ' a failed load.
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Uses the same three query shapes as LoadLines, but takes the order, warehouse and type from
    ''' its arguments and always sorts by LineNum descending. ResetDT has already run before the
    ''' order id is converted, so a conversion failure leaves an empty table and returns False.
    ''' </summary>
    Public Function LoadLinesByOrderID(ByVal pstrOrderID As String, ByVal pstrWhse As String, ByVal pintType As Integer) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                Select Case pintType
                    Case 2
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price "
                        strSQL &= " , Qty*round(Price,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                    Case 4
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail  "
                        strSQL &= " , Qty*round(U1Retail,2) as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                    Case Else
                        strSQL = "Select OrderID,LineNum,Whse,Item,Unit,Qty,UM,ItemDesc,RtlPak "
                        strSQL &= " , round(U1Retail,2) as Retail, round(Price,2) as Price, CR, round(Override,2) as Override "
                        strSQL &= " , case round(Override,2) when 0.00 then (Qty*round(Price,2)) else (Qty*round(Override,2)) end as Extended "
                        strSQL &= " from SOLinesGrid WHERE OrderID = :O and Whse = :W "
                End Select
                strSQL &= " Order by LineNum desc"
                cmd.CommandText = strSQL
                ' CLng accepts numeric text: "42" becomes 42. Text that is not a number, such as
                ' "A1", throws, and the Catch below reports it.
                cmd.Parameters.AddWithValue(":O", CLng(pstrOrderID))
                cmd.Parameters.AddWithValue(":W", pstrWhse)
                Dim dr As SQLiteDataReader = cmd.ExecuteReader
                mdt.Load(dr)
                cmd.Dispose()
                cmd = Nothing
                AddToLog(" Loaded: " & mdt.Rows.Count)
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " & mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Copies one loaded row into the single-line fields. RtlPak, Price and DefaultCR each sit in
    ''' their own Try, so a missing or null column leaves that field at its earlier value. A failure
    ''' on any other column returns False, and the fields read before the failure keep their new
    ''' values.
    ''' </summary>
    Private Function InternalFill(pdr As DataRow) As Boolean
        Try
            mintOrderID = CInt(pdr.Item("OrderID"))
            mstrWhse = CStr(pdr.Item("Whse"))
            mstrLineNum = CStr(pdr.Item("LineNum"))
            mstrItem = CStr(pdr.Item("Item"))
            mstrUnit = CStr(pdr.Item("Unit"))
            mstrQty = CStr(pdr.Item("Qty"))
            mstrUM = CStr(pdr.Item("UM"))
            mstrItemDesc = CStr(pdr.Item("ItemDesc"))
            Try
                mstrRtlPak = CStr(pdr.Item("RtlPak"))
            Catch ex As Exception
            End Try
            Try
                mstrPrice = CStr(pdr.Item("Price"))
            Catch ex As Exception
            End Try
            Try
                mstrCR = CStr(pdr.Item("DefaultCR"))
            Catch ex As Exception
            End Try
            ' The type 2 and type 4 queries return no Override column, so rows loaded with those
            ' types fail here and return False.
            mstrOverride = CStr(pdr.Item("Override"))
            mcurExtended = CSng(pdr.Item("Extended"))
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Set by FindItemQty and by the clsSQLItem overload of AddItem to the line quantity each one
    ''' found or wrote; 0 means no line was found.
    ''' </summary>
    Private mintCurrentQty As Integer = 0
    Public ReadOnly Property intCurrentQty() As Integer
        Get
            Return mintCurrentQty
        End Get
    End Property
    ''' <summary>
    ''' Adds pintQty of an item in one unit to the selected order. If a line for that item and unit
    ''' already has a positive quantity, that line's quantity is increased. Otherwise a new line is
    ''' inserted at the next line number.
    ''' </summary>
    Public Function AddItem(ByVal pobjItem As clsSQLItem, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Dim intQty As Integer = 0
            Dim intLineNum As Integer = 0
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = "SELECT QTY FROM OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U "
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pobjItem.strItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.CommandText = strSQL
                ' ExecuteScalar returns Nothing when no row matches, and CInt(Nothing) is 0, so a
                ' missing line takes the insert branch. A line whose Qty is 0 or less also counts
                ' as missing, so a second line is inserted next to it.
                intQty = CInt(cmd.ExecuteScalar)
                ' ifnull turns the MAX of an empty order into 0, so the first line is numbered 1.
                ' If the highest line is 7, the new line is 8. The number is worked out before the
                ' branch but is used only when a line is inserted.
                strSQL = "Select ifnull(Max(LineNum),0) from OrderLines Where OrderID = :O "
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.CommandText = strSQL
                intLineNum = CInt(cmd.ExecuteScalar)
                intLineNum += 1
                ' Example: an existing Qty of 3 with pintQty 2 updates the line to 5, and
                ' intCurrentQty becomes 5.
                If intQty > 0 Then
                    intQty += pintQty
                    ' Example: 99990 + 20 = 100010, so the method throws before anything is
                    ' written. The Catch returns False, and mintCurrentQty keeps its earlier
                    ' value.
                    If intQty > 99999 Then
                        Throw New System.Exception("Invalid quantity, can't be greater than 99,999")
                    End If
                    strSQL = " Update OrderLines Set Qty = :Q Where OrderID = :O and ItemNum = :IN and Unit= :U "
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                    cmd.Parameters.AddWithValue(":IN", pobjItem.strItemNum)
                    cmd.Parameters.AddWithValue(":U", pstrUnit)
                    cmd.Parameters.AddWithValue(":Q", intQty)
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                    mintCurrentQty = intQty
                Else
                    ' Only these eight columns are written: Sign is '+' and Price and Price2 are
                    ' the text '0'. Any other column gets the table's default.
                    strSQL = " INSERT INTO OrderLines (OrderID, LineNum, ItemNum, Qty, Sign, Unit, Price, Price2) "
                    strSQL &= " Values ( :O, :LN, :IN, :Q, '+', :U, '0', '0' )"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                    cmd.Parameters.AddWithValue(":LN", intLineNum)
                    cmd.Parameters.AddWithValue(":IN", pobjItem.strItemNum)
                    cmd.Parameters.AddWithValue(":Q", pintQty)
                    cmd.Parameters.AddWithValue(":U", pstrUnit)
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                    mintCurrentQty = pintQty
                End If
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Works the same way as the clsSQLItem overload but takes the item number directly. Unlike
    ''' that overload, it does not cap the total at 99,999 and does not update intCurrentQty.
    ''' </summary>
    Public Function AddItem(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Dim intQty As Integer = 0
            Dim intLineNum As Integer = 0
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = "SELECT QTY FROM OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U "
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.CommandText = strSQL
                intQty = CInt(cmd.ExecuteScalar)
                strSQL = "Select ifnull(Max(LineNum),0) from OrderLines Where OrderID = :O "
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.CommandText = strSQL
                intLineNum = CInt(cmd.ExecuteScalar)
                intLineNum += 1
                If intQty > 0 Then
                    intQty += pintQty
                    strSQL = " Update OrderLines Set Qty = :Q Where OrderID = :O and ItemNum = :IN and Unit= :U"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                    cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                    cmd.Parameters.AddWithValue(":U", pstrUnit)
                    cmd.Parameters.AddWithValue(":Q", intQty)
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                Else
                    strSQL = " INSERT INTO OrderLines (OrderID, LineNum, ItemNum, Qty, Sign, Unit, Price, Price2) "
                    strSQL &= " Values ( :O, :LN, :IN, :Q, '+', :U, '0', '0' )"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                    cmd.Parameters.AddWithValue(":LN", intLineNum)
                    cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                    cmd.Parameters.AddWithValue(":Q", pintQty)
                    cmd.Parameters.AddWithValue(":U", pstrUnit)
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                End If
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Sets Qty to pintQty on every line of the selected order that matches the item and unit. The
    ''' count of affected rows is ignored, so True means the statement ran, even if no line changed.
    ''' The same holds for the other update and delete methods below.
    ''' </summary>
    Public Function ReplaceQty(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Dim intQty As Integer = 0
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                intQty += pintQty
                strSQL = " Update OrderLines Set Qty = :Q Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":Q", pintQty)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Adds pintQty to the stored quantity inside the SQL statement, so the current value is not
    ''' read first. A negative value reduces it: Qty 5 with pintQty -2 gives 3. Nothing stops the
    ''' result from reaching zero or going below it, and the line stays in the table.
    ''' </summary>
    Public Function UpdateQty(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Dim intQty As Integer = 0
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                intQty += pintQty
                strSQL = " Update OrderLines Set Qty = Qty + :Q Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":Q", pintQty)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Finds lines by their current quantity instead of their unit. If an item has unit 1 with Qty
    ''' 4 and unit 2 with Qty 6, then pintQty 4 changes only the unit 1 line. Lines that share the
    ''' same quantity all change.
    ''' </summary>
    Public Function UpdateUnit(ByVal pstrItemNum As String, ByVal pintQty As Integer, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = " Update OrderLines Set Unit = :U Where OrderID = :O and ItemNum = :IN and Qty= :Q"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":Q", pintQty)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Moves the item's lines from pstrPrevUnit to pstrUnit. If the item already has a line in
    ''' pstrUnit, two lines now share the same item and unit. The scalar lookups in AddItem and the
    ''' Find methods read only the first of them.
    ''' </summary>
    Public Function UpdateUnit(ByVal pstrItemNum As String, ByVal pstrPrevUnit As String, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = " Update OrderLines Set Unit = :U Where OrderID = :O and ItemNum = :IN and Unit= :PU"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":PU", pstrPrevUnit)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' The remaining lines keep their numbers, so deleting a line leaves a gap. AddItem still
    ''' numbers the next line as the highest remaining number plus one.
    ''' </summary>
    Public Function DeleteLine(ByVal pstrLineNum As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = " Delete from OrderLines Where OrderID = :O and LineNum = :LN "
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":LN", pstrLineNum)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Removes every line of the selected order for this item and unit, whatever its line number.
    ''' </summary>
    Public Function DeleteItem(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = " Delete from OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Writes the CR column. The default-type load query returns this column, and
    ''' CreateDetailRecord exports it as a single character.
    ''' </summary>
    Public Function UpdateReason(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrReason As String) As Boolean
        Dim blnResult = False
        Try
            Dim cmd As SQLiteCommand
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                cmd = conn.CreateCommand
                strSQL = " Update OrderLines Set CR = :CR Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.Parameters.AddWithValue(":CR", pstrReason)
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' LoadLine stores a row index into mdt here, while FindItem and FindWhseItem store the LineNum
    ''' value read from the database. objSelLine reads this number as a row index.
    ''' </summary>
    Private mintSelLineNum As Integer
    Public Property intSelLineNum() As Integer
        Get
            Return mintSelLineNum
        End Get
        Set(ByVal Value As Integer)
            mintSelLineNum = Value
        End Set
    End Property
    Private mobjSelLine As clsSQLOrderLine
    ''' <summary>
    ''' ReadOnly Property:  Returns a clsSQLOrderLine object for 
    ''' the currently selected row (mintSelLineNum).
    ''' </summary>
    Public ReadOnly Property objSelLine() As clsSQLOrderLine
        Get
            If mobjSelLine Is Nothing Then
                mobjSelLine = New clsSQLOrderLine
            End If
            ' The same object is returned on every read, and Fill runs on it again each time.
            ' There is no Try here, so an index outside mdt's rows, or a table that has not been
            ' loaded, throws to the caller.
            mobjSelLine.Fill(mdt.Rows.Item(mintSelLineNum))
            Return mobjSelLine
        End Get
    End Property
    ''' <summary>
    ''' Only records the row index; there is no range check. A bad index shows up later, when
    ''' objSelLine is read.
    ''' </summary>
    Public Function LoadLine(ByVal pintRow As Integer) As Boolean
        Try
            mintSelLineNum = pintRow
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the selected order holds a positive quantity of the item in the unit. The
    ''' quantity is left in intCurrentQty, which stays 0 when no line exists.
    ''' </summary>
    Public Function FindItemQty(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Dim strSQL As String = ""
        Try
            mintCurrentQty = 0
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                strSQL = " SELECT qty from OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.CommandText = strSQL
                ' When no row matches, ExecuteScalar returns Nothing, which converts to 0.
                mintCurrentQty = CInt(cmd.ExecuteScalar)
                cmd.Dispose()
                cmd = Nothing
            End Using
            If mintCurrentQty > 0 Then
                blnResult = True
            Else
                blnResult = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Stores the matching line's LineNum in intSelLineNum. A result of 0, because no line exists
    ''' or the line is numbered 0, returns False.
    ''' </summary>
    Public Function FindItem(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Dim strSQL As String = ""
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                strSQL = " SELECT linenum from OrderLines Where OrderID = :O and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.CommandText = strSQL
                mintSelLineNum = CInt(cmd.ExecuteScalar)
                cmd.Dispose()
                cmd = Nothing
            End Using
            If mintSelLineNum > 0 Then
                blnResult = True
            Else
                blnResult = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Like FindItem, but also filters on warehouse. It returns True whenever the query runs, even
    ''' when no line is found and intSelLineNum is 0, so callers should check intSelLineNum.
    ''' </summary>
    Public Function FindWhseItem(ByVal pstrWhse As String, ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Dim blnResult = False
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                strSQL = " SELECT linenum from OrderLines Where OrderID = :O and Whse = :W and ItemNum = :IN and Unit= :U"
                cmd.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmd.Parameters.AddWithValue(":W", pstrWhse)
                cmd.Parameters.AddWithValue(":IN", pstrItemNum)
                cmd.Parameters.AddWithValue(":U", pstrUnit)
                cmd.CommandText = strSQL
                mintSelLineNum = CInt(cmd.ExecuteScalar)
                cmd.Dispose()
                cmd = Nothing
            End Using
            blnResult = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Builds one fixed-width text record per loaded row, each ending in CRLF: "I", the
    ''' 13-character item, a 3-digit quantity, the sign, the unit digit, "00", the 5-digit price, a
    ''' blank and the credit reason. That is normally 28 characters. Quantities above 999 add a
    ''' 5-digit quantity and a second sign, making 34 characters. An empty table gives "". A failure
    ''' returns "" with the message in strError.
    ''' </summary>
    Public Function CreateDetailRecord(ByVal pintOrderType As Integer) As String
        Try
            Dim strResult As String = ""
            Dim strTemp As String = ""
            For i = 0 To mdt.Rows.Count - 1
                strResult &= "I"
                ' Item text longer than 6 characters allows 13 digits; otherwise the limit is 6.
                ' In both cases ValidateItem pads the result to 13 characters.
                If mdt.Rows.Item(i).Item("Item").ToString.Trim.Length > 6 Then
                    strTemp = ValidateItem(mdt.Rows.Item(i).Item("Item"), 13)
                Else
                    strTemp = ValidateItem(mdt.Rows.Item(i).Item("Item"), 6)
                End If
                strResult &= strTemp
                ' Three digits cannot hold quantities above 999, so "000" goes in this field and
                ' the real quantity is added at the end of the record. Example: Qty 1500 gives
                ' "000" here and "01500" plus a sign at the end.
                If mdt.Rows.Item(i).Item("Qty") > 999 Then
                    strTemp = "000"
                Else
                    strTemp = ValidateQty(mdt.Rows.Item(i).Item("Qty"), 3, mdt.Rows.Item(i).Item("Item"))
                End If
                ' The validators mark a failure with text that starts "ERROR: ", so checking for
                ' "ERR" or "E" catches it and a neutral filler is written instead.
                If strTemp.Substring(0, 3) = "ERR" Then
                    strResult &= "000"
                Else
                    strResult &= strTemp
                End If
                ' The order type is converted to text for ValidateSign. Type 1 gives "-" and every
                ' other type gives "+".
                strTemp = ValidateSign(pintOrderType, 1, mdt.Rows.Item(i).Item("Item"))
                If strTemp.Substring(0, 1) = "E" Then
                    strResult &= "+"
                Else
                    strResult &= strTemp
                End If
                ' Only the digits 1 to 4 pass through; any other unit becomes a single blank.
                strTemp = ValidateUnit(mdt.Rows.Item(i).Item("Unit"), 1, mdt.Rows.Item(i).Item("Item"))
                If strTemp.Substring(0, 1) = "E" Then
                    strResult &= " "
                Else
                    strResult &= strTemp
                End If
                ' Two fixed zero characters sit between the unit and the price.
                strResult &= "00"
                Try
                    ' The type 2 and type 4 loads have no Override column, so reading it throws,
                    ' and this inner Catch writes "00000" for the price.
                    strTemp = ValidatePrice(mdt.Rows.Item(i).Item("Override"), 5, mdt.Rows.Item(i).Item("Item"))
                    If strTemp.Substring(0, 3) = "ERR" Then
                        strResult &= "00000"
                    Else
                        strResult &= strTemp
                    End If
                Catch ex As Exception
                    strResult &= "00000"
                End Try
                strResult &= " "
                Try
                    ' A NULL reason becomes a blank. When the CR column is absent, as it is for
                    ' type 2 and 4 loads, the inner Catch also writes a blank.
                    If mdt.Rows.Item(i).Item("CR") Is DBNull.Value Then
                        strResult &= " "
                    Else
                        strTemp = ValidateCreditReason(mdt.Rows.Item(i).Item("CR"), 1, mdt.Rows.Item(i).Item("Item"))
                        If strTemp.Substring(0, 1) = "E" Then
                            strResult &= " "
                        Else
                            strResult &= strTemp
                        End If
                    End If
                Catch ex As Exception
                    strResult &= " "
                End Try
                ' Only for quantities above 999. Example: 1500 becomes "01500" followed by the
                ' sign. Quantities above 99999 make ValidateQty return "000", which is written as
                ' it is.
                If mdt.Rows.Item(i).Item("Qty") > 999 Then
                    strTemp = ValidateQty(mdt.Rows.Item(i).Item("Qty"), 5, mdt.Rows.Item(i).Item("Item"))
                    If strTemp.Substring(0, 3) = "ERR" Then
                        strResult &= "00000"
                    Else
                        strResult &= strTemp
                    End If
                    strTemp = ValidateSign(pintOrderType, 1, mdt.Rows.Item(i).Item("Item"))
                    If strTemp.Substring(0, 1) = "E" Then
                        strResult &= "+"
                    Else
                        strResult &= strTemp
                    End If
                End If
                strResult &= vbCrLf
            Next
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the item as 13 characters. Numbers of up to six characters are zero-padded on the
    ''' left to 6 and then followed by seven blanks: "1234" gives "001234" plus 7 blanks. Longer
    ''' ones are padded on the right to 13: "12345678" gives "12345678" plus 5 blanks. A value with
    ''' no leading number, such as "ABC", gives "000000" plus 7 blanks.
    ''' </summary>
    Private Function ValidateItem(ByRef pstrValue As String, ByVal pintLen As Integer) As String
        Try
            Dim strResult As String = ""
            Dim strZeroes As String = "0".PadLeft(6, "0")
            Dim strBlanks As String = " ".PadRight(7, " ")
            Dim strNines As String = "9".PadLeft(pintLen, "9")
            ' A value equal to strNull is replaced by the zeros-and-blanks filler, and because the
            ' parameter is ByRef, the replacement is also written back to the caller's argument.
            If pstrValue = strNull Then
                pstrValue = strZeroes & strBlanks
            End If
            strResult = pstrValue
            ' Val reads only the leading number. The text itself is kept unless it is below 1 or
            ' too long, so "12AB" stays "12AB" and is padded to "0012AB" plus blanks.
            Dim lngVal As Long = Val(strResult)
            If lngVal < 1 Then
                strResult = strZeroes & strBlanks
            ElseIf lngVal.ToString.Length > pintLen Then
                strResult = lngVal.ToString.Substring(0, pintLen)
            End If
            ' Sets the final width. Text of up to 6 characters becomes 6 plus 7 blanks. Text of 7
            ' to 12 characters is padded on the right to 13. Text of exactly 13 is left unchanged.
            ' Longer text is cut to pintLen.
            If strResult.Length < 6 Then
                strResult = strResult.PadLeft(6, "0")
                strResult = strResult & strBlanks
            ElseIf strResult.Length = 6 Then
                strResult = strResult & strBlanks
            ElseIf strResult.Length < 13 Then
                strResult = strResult.PadRight(13, " ")
            ElseIf strResult.Length = 13 Then
            Else
                strResult = strResult.Substring(0, pintLen)
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Formats a quantity as pintLen zero-padded digits, with 999 as the limit for width 3 and
    ''' 99999 for any other width. Example: 25 at width 3 gives "025", and 1500 at width 5 gives
    ''' "01500". Values below 1 or above the limit become "000".
    ''' </summary>
    Private Function ValidateQty(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strResult As String = ""
            Dim intMax As Integer = 0
            If pintLen = 3 Then
                intMax = 999
            Else
                intMax = 99999
            End If
            ' A value equal to strNull counts as a quantity of 1.
            If pstrValue = strNull Then
                pstrValue = "001"
            End If
            strResult = pstrValue
            Dim intVal As Integer = Val(strResult)
            If intVal < 1 Then
                strResult = "000"
            ElseIf intVal > intMax Then
                strResult = "000"
            Else
                strResult = intVal.ToString
                strResult = strResult.PadLeft(pintLen, "0")
            End If
            ' Only the "000" fallback can be shorter than pintLen here; at width 5 it becomes
            ' "00000". The longer-than-pintLen branch also records a message in strError, but the
            ' cut value is still returned.
            If strResult.Length < pintLen Then
                strResult = strResult.PadLeft(pintLen, "0")
            ElseIf strResult.Length = pintLen Then
                strResult = strResult.Replace(" ", "0")
            ElseIf strResult.Length > pintLen Then
                mstrError = "Invalid Quantity for item " & pstrItem
                strResult = strResult.Substring(0, pintLen)
                strResult = strResult.Replace(" ", "0")
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Accepts only units whose leading number, read by Val, is from 1 to 4, and returns that
    ''' digit. "2" gives "2", while "5", "CS" and strNull give a blank. The result is one character.
    ''' </summary>
    Private Function ValidateUnit(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strResult As String = ""
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strResult = pstrValue
            Dim intVal As Integer = Val(strResult)
            If intVal < 1 Then
                strResult = " "
            ElseIf intVal > 4 Then
                strResult = " "
            Else
                strResult = intVal.ToString
            End If
            If strResult.Length = 1 Then
            Else
                strResult = " "
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Turns a price into 5 digits: three for dollars, zero-padded on the left, then two for cents.
    ''' A value equal to strNull, or exactly "0.00", gives "00000".
    ''' </summary>
    Private Function ValidatePrice(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strResult As String = ""
            Dim intValue As Integer = 0
            Dim intIndex As Integer = 0
            Dim intDollars As Integer = 0
            Dim intCents As Integer = 0
            Dim intLen As Integer = 0
            If pstrValue = strNull Then
                pstrValue = "00000"
                strResult = pstrValue
            ElseIf pstrValue = "0.00" Then
                pstrValue = "00000"
                strResult = pstrValue
            Else
                ' Example: "3.25" gives dollars 3, and the cents length is 4 - 1 - 1 = 2, so cents
                ' are "25" and the result is "00325".
                intIndex = pstrValue.IndexOf(".")
                If intIndex >= 0 Then
                    intDollars = Val(pstrValue.Substring(0, intIndex))
                    intLen = pstrValue.Length - 1 - intDollars.ToString.Length
                    intCents = Val(pstrValue.Substring(intIndex + 1, intLen).PadRight(2, "0"))
                Else
                    ' Without a decimal point, five characters are read as 3 dollar digits and 2
                    ' cent digits, so "12345" stays "12345". Three characters or fewer are all
                    ' dollars, so "7" gives "00700".
                    If pstrValue.Length = 5 Then
                        intDollars = Val(pstrValue.Substring(0, 3))
                        intCents = Val(pstrValue.Substring(3, 2))
                    ElseIf pstrValue.Length <= 3 Then
                        intDollars = Val(pstrValue.Substring(0, pstrValue.Length))
                        intCents = 0
                    Else
                        intDollars = Val(pstrValue.Substring(0, 3))
                        intCents = Val(pstrValue.Substring(3, pstrValue.Length))
                    End If
                End If
                ' Cents text is padded on the right before it is read, so a single digit after the
                ' point counts as tens: "1.5" gives cents "50".
                strResult = intDollars.ToString.PadLeft(3, "0") & intCents.ToString.PadLeft(2, "0")
            End If
            intValue = Val(strResult)
            ' Dollars of 1000 or more make six or more digits: "1234.5" gives "123450", which is
            ' cut to "12345", and a message goes into strError while that value is still returned.
            If strResult.Length < pintLen Then
                mstrError = "Invalid Price for item " & pstrItem & "(" & strResult & "). Price not changed. "
                strResult = "00000"
            ElseIf strResult.Length = pintLen Then
                strResult = strResult.Replace(" ", "0")
            Else
                mstrError = "Invalid Price for item " & pstrItem
                strResult = strResult.Substring(0, pintLen)
                strResult = strResult.Replace(" ", "0")
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns "-" only when the value is exactly "1"; any other value gives "+". The result is
    ''' always one character.
    ''' </summary>
    Private Function ValidateSign(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strResult As String = "+"
            If pstrValue = "1" Then
                strResult = "-"
            Else
                strResult = "+"
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns pintLen zeros, so 3 gives "000". A width of 1 or less leaves the single "0"
    ''' unchanged, because PadLeft never shortens text.
    ''' </summary>
    Private Function ValidateZeroes(ByVal pintLen As Integer) As String
        Try
            Dim strResult As String = "0"
            If pintLen = 1 Then
            Else
                strResult = strResult.PadLeft(pintLen, "0")
            End If
            ValidateZeroes = strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' Returns pintLen blanks; a width of 1 or less gives one blank.
    ''' </summary>
    Private Function ValidateBlanks(ByVal pintLen As Integer) As String
        Try
            Dim strResult As String = " "
            If pintLen = 1 Then
            Else
                strResult = strResult.PadRight(pintLen, " ")
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' A value equal to strNull becomes a blank, and a one-character value is returned unchanged.
    ''' Otherwise the value is padded on the right to pintLen, but PadRight never shortens text, so
    ''' a reason of two or more characters comes back whole and widens the record. An empty reason
    ''' becomes one blank.
    ''' </summary>
    Private Function ValidateCreditReason(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strResult As String = " "
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strResult = pstrValue
            If strResult.Length = 1 Then
            Else
                strResult = strResult.PadRight(pintLen, " ")
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
    ''' <summary>
    ''' For order type "C" this works like ValidateCreditReason. For any other type it always pads
    ''' on the right to pintLen, which likewise leaves longer text whole.
    ''' </summary>
    Private Function ValidateCreditReason2(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String, ByVal pstrOrderType As String) As String
        Try
            Dim strResult As String = " "
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strResult = pstrValue
            If pstrOrderType = "C" Then
                If strResult.Length = 1 Then
                Else
                    strResult = strResult.PadRight(pintLen, " ")
                End If
            Else
                strResult = strResult.PadRight(pintLen, " ")
            End If
            Return strResult
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function
End Class
