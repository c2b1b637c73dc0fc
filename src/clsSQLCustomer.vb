''' <summary>
''' Loads one customer record from a SQLite database and exposes its fields as properties, along
''' with three related tables for that customer: voids, purchase history, and completed order lines.
''' LoadCustomer or LoadCustomerSave should run first (or strNum be set directly), because the void
''' and history loaders all filter on strNum. Each loader throws away its table, reads rows into a
''' fresh DataTable through a short-lived connection built from objSettings.objDatabase.strConn, and
''' reports success as a Boolean. The loaders catch their own exceptions: the message lands in
''' strError and is appended to the running text in strLog, so callers check the return value and
''' then those two properties.
''' </summary>
Public Class clsSQLCustomer
    ''' <summary>
    ''' Holds only the most recent exception message; each later failure overwrites it, and success
    ''' never clears it.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError As String
        Get
            strError = mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    ''' <summary>
    ''' Accumulates one line per AddToLog call, each ending in a carriage return and line feed,
    ''' until ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog As String
        Get
            strLog = mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            ClearLog = True
        Catch ex As Exception
            mstrError = ex.Message
            ClearLog = False
        End Try
    End Function
    ''' <summary>
    ''' The parameter has no declared type, so any value is accepted and converted to text by the
    ''' &amp; operator, as the numeric row counts passed by the loaders are.
    ''' </summary>
    Private Sub AddToLog(pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Every new instance starts with an empty log and bumps a shared counter on objSettings. Each
    ''' new customer object therefore counts once, whether or not it ever loads data.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLCustomer : New.")
            objSettings.intCustomerInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Disposes the main customer table and drops the reference. A later read of dt then lazily
    ''' creates a fresh empty table rather than returning the disposed one.
    ''' </summary>
    Public Sub Cleanup()
        Try
            mdt.Dispose()
            mdt = Nothing
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Private mdt As DataTable
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    ''' <summary>
    ''' The getter never returns Nothing: it creates an empty table on first access or after
    ''' Cleanup, so intCount and callers can read Rows safely.
    ''' </summary>
    Public Property dt As DataTable
        Get
            If mdt Is Nothing Then mdt = New DataTable
            dt = mdt
        End Get
        Set(value As DataTable)
            mdt = value
        End Set
    End Property
    ''' <summary>
    ''' Reads through the dt property rather than the field, so an unloaded object reports 0 rows
    ''' instead of failing.
    ''' </summary>
    Public ReadOnly Property intCount As Integer
        Get
            Try
                intCount = dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Replaces the table rather than clearing it, so a DataTable a caller obtained earlier from dt
    ''' keeps its old rows and columns and is no longer the one this object fills.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then mdt = Nothing
            mdt = New DataTable
            ResetDT = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDT = False
        End Try
    End Function
    ''' <summary>
    ''' Splits a comma list and adds one column per name, in order, with no trimming. Columns added
    ''' by name alone are string typed, so values copied in are stored as text. A repeated name
    ''' makes Columns.Add throw; the earlier names stay added, and the function returns False.
    ''' </summary>
    Private Function LoadColumns(pstrColumns As String) As Boolean
        Try
            Dim straColumns = pstrColumns.Split(",")
            For i As Integer = 0 To straColumns.Length - 1
                mdt.Columns.Add(straColumns(i))
            Next
            LoadColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadColumns = False
        End Try
    End Function
    'Public Columns
    Private mstrNum As String = "000000"
    Public Property strNum As String
        Get
            strNum = mstrNum
        End Get
        Set(value As String)
            mstrNum = value
        End Set
    End Property
    ''' <summary>
    ''' Same text as the InternalFill fallback, so a never-loaded object and a row with an
    ''' unreadable Customer column look the same.
    ''' </summary>
    Private mstrCustomer As String = "Not in File"
    Public Property strCustomer As String
        Get
            strCustomer = mstrCustomer
        End Get
        Set(value As String)
            mstrCustomer = value
        End Set
    End Property
    Private mstrAddress As String = ""
    Public Property strAddress As String
        Get
            strAddress = mstrAddress
        End Get
        Set(value As String)
            mstrAddress = value
        End Set
    End Property
    Private mstrCity As String = ""
    Public Property strCity As String
        Get
            strCity = mstrCity
        End Get
        Set(value As String)
            mstrCity = value
        End Set
    End Property
    Private mstrState As String = ""
    Public Property strState As String
        Get
            strState = mstrState
        End Get
        Set(value As String)
            mstrState = value
        End Set
    End Property
    Private mstrBranch As String = ""
    Public Property strBranch As String
        Get
            strBranch = mstrBranch
        End Get
        Set(value As String)
            mstrBranch = value
        End Set
    End Property
    Private mstrSlsrep As String = ""
    Public Property strSlsrep As String
        Get
            strSlsrep = mstrSlsrep
        End Get
        Set(value As String)
            mstrSlsrep = value
        End Set
    End Property
    ''' <summary>
    ''' True only after an InternalFill in which all three AR fields (ARBalance, LastPayDate,
    ''' LastPayAmt) were read without error; any one failing turns it off.
    ''' </summary>
    Private mblnShowARData As Boolean = False
    Public Property blnShowARData As Boolean
        Get
            blnShowARData = mblnShowARData
        End Get
        Set(value As Boolean)
            mblnShowARData = value
        End Set
    End Property
    ''' <summary>
    ''' Single gives about seven significant digits, so larger balances are rounded when stored
    ''' here.
    ''' </summary>
    Private msngARBalance As Single = 0
    Public Property sngARBalance As Single
        Get
            sngARBalance = msngARBalance
        End Get
        Set(value As Single)
            msngARBalance = value
        End Set
    End Property
    Private mstrLastPayDate As String = ""
    Public Property strLastPayDate As String
        Get
            strLastPayDate = mstrLastPayDate
        End Get
        Set(value As String)
            mstrLastPayDate = value
        End Set
    End Property
    Private msngLastPayAmt As Single = 0
    Public Property sngLastPayAmt As Single
        Get
            sngLastPayAmt = msngLastPayAmt
        End Get
        Set(value As Single)
            msngLastPayAmt = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a fixed-width, multi-line text dump of the current field values. The inner Try keeps
    ''' the lines before it if the AR formatting fails, writing those three labels with blank values
    ''' instead.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim strResults = ""
        Try
            strResults = "Instances:     " & objSettings.intCustInstance & vbCrLf
            strResults += "Num:          " & mstrNum & vbCrLf
            strResults += "Customer:     " & mstrCustomer & vbCrLf
            strResults += "Address:      " & mstrAddress & vbCrLf
            strResults += "City:         " & mstrCity & vbCrLf
            strResults += "State:        " & mstrState & vbCrLf
            strResults += "Branch:       " & mstrBranch & vbCrLf
            strResults += "Slsrep:       " & mstrSlsrep & vbCrLf
            Try
                strResults += "ARBalance:    " & msngARBalance.ToString & vbCrLf
                strResults += "LastPayDt:    " & mstrLastPayDate & vbCrLf
                strResults += "LastPayAmt:   " & msngLastPayAmt.ToString & vbCrLf
            Catch ex As Exception
                strResults += "ARBalance:    " & vbCrLf
                strResults += "LastPayDt:    " & vbCrLf
                strResults += "LastPayAmt:   " & vbCrLf
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
        DebugPrint = strResults
    End Function
    ''' <summary>
    ''' Pads the customer number to six digits with zeros and matches it as text; for example, 42
    ''' becomes '000042'. The reader fills mdt with whatever columns CUSTS has. If several rows
    ''' match, only the first feeds the properties.
    ''' </summary>
    Public Function LoadCustomer(pintCustNum As Integer) As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                ' The number is concatenated into the SQL as a quoted literal rather than bound as
                ' a parameter; because it comes from an Integer, only digits and a possible minus
                ' sign can appear.
                strSQL = "Select * from CUSTS WHERE Num = '" & pintCustNum.ToString.PadLeft(6, "0") & "' "
                cm.CommandText = strSQL
                Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                ' DataTable.Load takes its schema from the reader, so mdt gets the table's own
                ' columns and types rather than the string columns LoadColumns would create.
                mdt.Load(dr)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                ' A count other than one is only logged; the method still continues and fills from
                ' row 0.
                If mdt.Rows.Count <> 1 Then AddToLog(" problem with customer loading: " & pintCustNum.ToString)
                dr = Nothing
                cm.Dispose()
            End Using
            ' Runs after the connection is closed, since it only needs the in-memory row. With
            ' zero rows, Rows(0) throws; the catch then sets strError and returns False, and the
            ' properties keep their previous values.
            blnResults = InternalFill(mdt.Rows(0))
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrder " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ''' <summary>
    ''' Reads only the seven address columns into string-typed columns and runs InternalFill on
    ''' every row. With several rows the properties end up holding the last row's values. It returns
    ''' True even when no row matched, so check intCount to tell.
    ''' </summary>
    Public Function LoadCustomerSave(pintCustNum As Integer) As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDT()
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                Dim strFields = "Num,Customer,Address,City,State,Branch,Slsrep"
                strSQL = "Select " & strFields & " from CUSTS WHERE Num = '" & pintCustNum.ToString.PadLeft(6, "0") & "' "
                cm.CommandText = strSQL
                Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                ' Columns must exist before NewRow is called, because a DataRow takes its layout
                ' from the table at creation time.
                LoadColumns(strFields)
                While dr.Read
                    Dim dro As DataRow = mdt.NewRow
                    For i As Integer = 0 To strFields.Split(",").Length - 1
                        ' Copies each value by column name in the same order as strFields, so
                        ' position i in the new row lines up with the name used to read it.
                        dro(i) = dr(strFields.Split(",")(i))
                    Next
                    ' The query returns no AR columns, so this fill always clears blnShowARData
                    ' and zeroes the AR balance and payment amount.
                    InternalFill(dro)
                    mdt.Rows.Add(dro)
                End While
                AddToLog(" Loaded: " & mdt.Rows.Count)
                dr = Nothing
                cm.Dispose()
                cm = Nothing
            End Using
            blnResults = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrder " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ''' <summary>
    ''' Copies the named columns of a row into the fields. Each column is read in its own Try, so a
    ''' missing column (ArgumentException) or a database null that cannot convert to String or
    ''' Single resets only that field to its default. The outer Try leaves little that can fail, so
    ''' the function returns True in practice even when every field fell back.
    ''' </summary>
    Private Function InternalFill(pdr As DataRow) As Boolean
        Try
            Try
                mstrNum = pdr("Num")
            Catch ex As Exception
                mstrNum = "000000"
            End Try

            Try
                mstrCustomer = pdr("Customer")
            Catch ex As Exception
                mstrCustomer = "Not in File"
            End Try
            Try
                mstrAddress = pdr("Address")
            Catch ex As Exception
                mstrAddress = ""
            End Try
            Try
                mstrCity = pdr("City")
            Catch ex As Exception
                mstrCity = ""
            End Try
            Try
                mstrState = pdr("State")
            Catch ex As Exception
                mstrState = ""
            End Try
            Try
                mstrBranch = pdr("Branch")
            Catch ex As Exception
                mstrBranch = ""
            End Try
            Try
                mstrSlsrep = pdr("Slsrep")
            Catch ex As Exception
                mstrSlsrep = ""
            End Try
            ' Set before the AR reads so that any one of the three catches below can switch it
            ' off; the order matters.
            mblnShowARData = True
            Try
                ' The implicit conversion to Single accepts numeric values and numeric text. A
                ' null or non-numeric value throws and is handled as missing.
                msngARBalance = pdr("ARBalance")
            Catch ex As Exception
                mblnShowARData = False
                msngARBalance = 0
            End Try
            Try
                mstrLastPayDate = pdr("LastPayDate")
            Catch ex As Exception
                mblnShowARData = False
                mstrLastPayDate = ""
            End Try
            Try
                msngLastPayAmt = pdr("LastPayAmt")
            Catch ex As Exception
                mblnShowARData = False
                msngLastPayAmt = 0
            End Try

            InternalFill = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalFill = False
        End Try
    End Function

    ' -----------------------------------------------------
    'Start of Void
    ' -----------------------------------------------------
    Private mdtVoids As DataTable
    ''' <summary>
    ''' Lazily creates an empty table, like dt, so intVoidsCount can read Rows before any load.
    ''' </summary>
    Public Property dtVoids As DataTable
        Get
            If mdtVoids Is Nothing Then mdtVoids = New DataTable
            dtVoids = mdtVoids
        End Get
        Set(value As DataTable)
            mdtVoids = value
        End Set
    End Property
    Private mintVoidsCount As Integer = 0
    Public ReadOnly Property intVoidsCount As Integer
        Get
            Try
                intVoidsCount = dtVoids.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intVoidsCount = 0
            End Try
        End Get
    End Property
    Private mstrProblemVoidsCount As String = ""
    Private mintProblemVoidsCount As Integer = 0
    ''' <summary>
    ''' Swaps in a new table without clearing the old one, so a table previously handed out by
    ''' dtVoids keeps its rows.
    ''' </summary>
    Private Function ResetDTVoids() As Boolean
        Try
            If mdtVoids IsNot Nothing Then mdtVoids = Nothing
            mdtVoids = New DataTable
            ResetDTVoids = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDTVoids = False
        End Try
    End Function
    ''' <summary>
    ''' Adds string columns by name, as LoadColumns does for mdt, but on the voids table.
    ''' </summary>
    Private Function LoadVoidsColumns(pstrColumns As String) As Boolean
        Try
            Dim straColumns = pstrColumns.Split(",")
            For i As Integer = 0 To straColumns.Length - 1
                mdtVoids.Columns.Add(straColumns(i))
            Next
            LoadVoidsColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadVoidsColumns = False
        End Try
    End Function
    ''' <summary>
    ''' Loads every Voids row whose StoreID equals the current strNum. It returns True only when at
    ''' least one row came back; an empty result and an error both give False, and only the error
    ''' sets strError.
    ''' </summary>
    Public Function LoadVoidsReport() As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDTVoids()
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                strSQL = "Select * from Voids WHERE StoreID = @StoreID"
                cm.CommandText = strSQL
                Dim lngStoreID As Long
                ' A numeric strNum is bound as a Long so the comparison is numeric; for example,
                ' '000042' parses to 42, so the leading zeros play no part. Text that does not
                ' parse, such as an empty string, is bound unchanged as text.
                If Long.TryParse(strNum, lngStoreID) Then
                    cm.Parameters.AddWithValue("@StoreID", lngStoreID)
                Else
                    cm.Parameters.AddWithValue("@StoreID", strNum)
                End If
                Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                mdtVoids.Load(dr)
                AddToLog(" Loaded: " & mdtVoids.Rows.Count)
                cm.Dispose()
            End Using
            If mdtVoids.Rows.Count > 0 Then
                blnResults = True
            Else
                blnResults = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoids " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ' -----------------------------------------------------
    ' End of Voids
    ' -----------------------------------------------------


    ' -----------------------------------------------------
    'Start of Cust Histories
    ' -----------------------------------------------------
    Private mdtCustHist As DataTable
    ''' <summary>
    ''' Lazily creates an empty history table so intCustHistCount works before any load.
    ''' </summary>
    Public Property dtCustHist As DataTable
        Get
            If mdtCustHist Is Nothing Then mdtCustHist = New DataTable
            dtCustHist = mdtCustHist
        End Get
        Set(value As DataTable)
            mdtCustHist = value
        End Set
    End Property
    Private mintCustHistCount As Integer = 0
    Public ReadOnly Property intCustHistCount As Integer
        Get
            Try
                intCustHistCount = dtCustHist.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intCustHistCount = 0
            End Try
        End Get
    End Property
    Private mstrProblemCustHistCount As String = ""
    Private mintProblemCustHistCount As Integer = 0
    ''' <summary>
    ''' Gives LoadCustomerHistory and LoadCustomerHistoryOld a fresh table each call, so rows from
    ''' an earlier customer never mix in.
    ''' </summary>
    Private Function ResetDTCustHist() As Boolean
        Try
            If mdtCustHist IsNot Nothing Then mdtCustHist = Nothing
            mdtCustHist = New DataTable
            ResetDTCustHist = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDTCustHist = False
        End Try
    End Function
    ''' <summary>
    ''' Same column-building pattern as LoadColumns, targeting the customer history table.
    ''' </summary>
    Private Function LoadCustHistColumns(pstrColumns As String) As Boolean
        Try
            Dim straColumns = pstrColumns.Split(",")
            For i As Integer = 0 To straColumns.Length - 1
                mdtCustHist.Columns.Add(straColumns(i))
            Next
            LoadCustHistColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadCustHistColumns = False
        End Try
    End Function
    ''' <summary>
    ''' Selects the listed history columns for the current strNum, letting the reader define the
    ''' column types. Returns True only if at least one row matched.
    ''' </summary>
    Public Function LoadCustomerHistory() As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDTCustHist()
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                strSQL = "Select CustNum,Whse,CatNo,SCNo,PCNo,Brand,PHNo,ItemNo,Item,SSU,Unit,Sellable," &
                    "YTDQty,TotInv,MinQty,MaxQty,AvgQty from CustHist WHERE CustNum = @CustNum "
                cm.CommandText = strSQL
                ' Bound as the raw strNum text, unlike the voids query, so the zero padding from
                ' the customer record takes part in the match.
                cm.Parameters.AddWithValue("@CustNum", strNum)
                Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                mdtCustHist.Load(dr)
                AddToLog(" Loaded: " & mdtCustHist.Rows.Count)
                cm.Dispose()
            End Using
            If mdtCustHist.Rows.Count > 0 Then
                blnResults = True
            Else
                blnResults = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomerHistory " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ''' <summary>
    ''' Same query as LoadCustomerHistory, but it builds string-typed columns first and copies each
    ''' value by name. Every column in the result therefore holds text regardless of its type in the
    ''' database.
    ''' </summary>
    Public Function LoadCustomerHistoryOld() As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDTCustHist()
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                Dim strFields = "CustNum,Whse,CatNo,SCNo,PCNo,Brand,PHNo,ItemNo,Item,SSU,Unit,Sellable," &
                    "YTDQty,TotInv,MinQty,MaxQty,AvgQty"
                strSQL = "Select " & strFields & " from CustHist WHERE CustNum = @CustNum "
                cm.CommandText = strSQL
                cm.Parameters.AddWithValue("@CustNum", strNum)
                Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                ' Called after ExecuteReader but before the first Read, since NewRow needs the
                ' columns in place.
                LoadCustHistColumns(strFields)
                While dr.Read
                    Dim dro As DataRow = mdtCustHist.NewRow
                    For i As Integer = 0 To strFields.Split(",").Length - 1
                        dro(i) = dr(strFields.Split(",")(i))
                    Next
                    mdtCustHist.Rows.Add(dro)
                End While
                AddToLog(" Loaded: " & mdtCustHist.Rows.Count)
                cm.Dispose()
                cm = Nothing
            End Using
            If mdtCustHist.Rows.Count > 0 Then
                blnResults = True
            Else
                blnResults = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomerHistory " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ' -----------------------------------------------------
    'End of Cust Histories
    ' -----------------------------------------------------

    ' -----------------------------------------------------
    'Start of Device Histories
    ' -----------------------------------------------------
    Private mdtDeviceHist As DataTable
    ''' <summary>
    ''' Lazily creates an empty table so intDeviceHistCount works before any load.
    ''' </summary>
    Public Property dtDeviceHist As DataTable
        Get
            If mdtDeviceHist Is Nothing Then mdtDeviceHist = New DataTable
            dtDeviceHist = mdtDeviceHist
        End Get
        Set(value As DataTable)
            mdtDeviceHist = value
        End Set
    End Property
    Private mintDeviceHistCount As Integer = 0
    Public ReadOnly Property intDeviceHistCount As Integer
        Get
            Try
                intDeviceHistCount = dtDeviceHist.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intDeviceHistCount = 0
            End Try
        End Get
    End Property
    Private mstrProblemDeviceHistCount As String = ""
    Private mintProblemDeviceHistCount As Integer = 0
    ''' <summary>
    ''' Gives each device history load a fresh table; the previous one is only dereferenced.
    ''' </summary>
    Private Function ResetDTDeviceHist() As Boolean
        Try
            If mdtDeviceHist IsNot Nothing Then mdtDeviceHist = Nothing
            mdtDeviceHist = New DataTable
            ResetDTDeviceHist = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDTDeviceHist = False
        End Try
    End Function
    ''' <summary>
    ''' Uses the field strings as column names as they stand, so the columns keep their alias
    ''' prefixes, such as "O.CustNum".
    ''' </summary>
    Private Function LoadDeviceHistColumns(pstrColumns As String) As Boolean
        Try
            Dim straColumns = pstrColumns.Split(",")
            For i As Integer = 0 To straColumns.Length - 1
                mdtDeviceHist.Columns.Add(straColumns(i))
            Next
            LoadDeviceHistColumns = True
        Catch ex As Exception
            AddToLog(ex.Message)
            LoadDeviceHistColumns = False
        End Try
    End Function
    ''' <summary>
    ''' Joins order lines to their items and orders and keeps only lines of orders for the current
    ''' strNum whose Status is 2. The column layout comes from the reader. Returns True when at
    ''' least one line matched.
    ''' </summary>
    Public Function LoadDeviceHistory() As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDTDeviceHist()
            Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cn.Open()
                Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                Dim strFields = "O.CustNum,O.Whse,I.CatNum,I.SCNum,I.PCNum,I.Brand,I.PHNum,L.ItemNum,I.Item,I.StdSell,L.Unit,L.Qty"
                strSQL = "Select " & strFields &
                            " from OrderLines L JOIN Items I on (I.itemNum = L.ItemNum)" &
                            " JOIN Orders O on (O.orderID = L.OrderID)" &
                            " WHERE O.CustNum = @CustNum and O.Status = 2 "
                cm.CommandText = strSQL
                cm.Parameters.AddWithValue("@CustNum", strNum)
                Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                mdtDeviceHist.Load(dr)
                AddToLog(" Loaded: " & mdtDeviceHist.Rows.Count)
                cm.Dispose()
                cm = Nothing
            End Using
            If mdtDeviceHist.Rows.Count > 0 Then
                blnResults = True
            Else
                blnResults = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadDeviceHistory " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ''' <summary>
    ''' Skips the query when strNum is the default '000000' or empty, and in the first case also
    ''' rewrites strNum to an empty string. That leaves the table empty, so the method returns False
    ''' without setting strError.
    ''' </summary>
    Public Function LoadDeviceHistoryOld() As Boolean
        Dim blnResults As Boolean = False
        Dim strSQL As String = ""
        Try
            ResetDTDeviceHist()
            ' Because this clears strNum, a later voids or history load on the same object
            ' searches for an empty customer number instead of '000000'.
            If strNum = "000000" Then
                strNum = ""
            ElseIf strNum = "" Then
                strNum = ""
            Else
                Using cn As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                    cn.Open()
                    Dim cm As SQLite.SQLiteCommand = cn.CreateCommand
                    Dim strFields = "O.CustNum,O.Whse,I.CatNum,I.SCNum,I.PCNum,I.Brand,I.PHNum,L.ItemNum,I.Item,I.StdSell,L.Unit,L.Qty"
                    strSQL = "Select " & strFields &
                        " from OrderLines L JOIN Items I on (I.itemNum = L.ItemNum)" &
                        " JOIN Orders O on (O.orderID = L.OrderID)" &
                        " WHERE O.CustNum = @CustNum and O.Status = 2 "
                    cm.CommandText = strSQL
                    cm.Parameters.AddWithValue("@CustNum", strNum)
                    Dim dr As SQLite.SQLiteDataReader = cm.ExecuteReader()
                    ' The columns come from the raw field list, so their names keep the O., I. and
                    ' L. prefixes, unlike those LoadDeviceHistory gets from the reader.
                    LoadDeviceHistColumns(strFields)
                    While dr.Read
                        Dim dro As DataRow = mdtDeviceHist.NewRow
                        For i As Integer = 0 To strFields.Split(",").Length - 1
                            Try
                                ' Copies by position rather than by name. A value that fails to
                                ' store is silently skipped and that cell stays at the column
                                ' default (DBNull), so one bad value does not drop the whole line.
                                dro(i) = dr(i)
                            Catch ex As Exception
                            End Try
                        Next
                        mdtDeviceHist.Rows.Add(dro)
                    End While
                    AddToLog(" Loaded: " & mdtDeviceHist.Rows.Count)
                    cm.Dispose()
                    cm = Nothing
                End Using
            End If
            ' The row count check runs for both branches, so the skipped case falls through to
            ' False.
            If mdtDeviceHist.Rows.Count > 0 Then
                blnResults = True
            Else
                blnResults = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadDeviceHistory " & mstrError)
            blnResults = False
        End Try
        Return blnResults
    End Function
    ' -----------------------------------------------------
    'End of Device Histories
    ' -----------------------------------------------------

End Class
