' Loads customer, price and hot-list data into SQLite tables, reading customers from a JSON file
' and prices and hot lists from comma-delimited files, and rebuilds those tables and a customer
' index. ClearPrices and ClearHotList drop and recreate the tables that the file loaders insert
' into. The loaders count inserted and failed rows in the fields below, which the read-only
' properties expose, and the Load*CountFromDB functions overwrite those counts with the current
' table row counts. Each public function catches its own exceptions, keeps the message in
' mstrError and writes it through AddToLog.
Imports System.IO
Imports System.Data.SQLite
Imports System.Data.Common
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class clsSQLDatabase


    ''' <summary>
    ''' Count of price rows inserted by InternalLoadPricesFromFile, or the row count of Price after
    ''' LoadPriceCountFromDB, whichever ran last; read through intPriceLines.
    ''' </summary>
    Private mintPriceLines As Integer
    ''' <summary>
    ''' Holds one "*** customer-item" line for each price row that failed to insert, each ending in
    ''' a CR/LF.
    ''' </summary>
    Private mstrProblemPriceLines As String
    Private mintProblemPriceLines As Integer
    ''' <summary>
    ''' Serves hot lists the same way: rows inserted by InternalLoadHotListFromFile, or the HotLists
    ''' row count after LoadHotListCountFromDB.
    ''' </summary>
    Private mintHotListLines As Integer
    Private mstrProblemHotListLines As String
    Private mintProblemHotListLines As Integer

    ''' <summary>
    ''' Reads the file whose path is passed in json, because the parameter goes to StreamReader
    ''' rather than being parsed as text. It expects a top-level "items" array and inserts one CUSTS
    ''' row per element. Each element gets its own connection and transaction, so a failed row is
    ''' rolled back alone and the rest still load. Returns True once every item has been tried and
    ''' the count is written. A "Database is not open" error or an unreadable file ends the run with
    ''' False.
    ''' </summary>
    Public Function PopulateCustDataTable(ByVal json As String,
                                          target As DataTable,
                                          Optional settings As JsonSerializerSettings = Nothing) As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Dim strBaseSQL As String = ""
        Dim strCustName As String = ""

        Dim strCurCust As String = ""

        Try
            Dim text As String
            Dim objReader As New StreamReader(json)
            text = objReader.ReadToEnd
            objReader.Close()

            strSQL = "INSERT INTO CUSTS (Num, Customer, Address, City, State, Branch, Slsrep, ARBalance, LastPayDate, LastPayAmt) " &
                    "VALUES (@CN,@CM,@CA,@CC,@CS,@CB,@SR,@ARB,@LPD,@LPA); "
            strBaseSQL = strSQL


            'set up data table from json file

            mintCustLines = 0
            mintProblemCustLines = 0
            mstrProblemCustLines = ""

            Dim jsonObject = JsonConvert.DeserializeObject(Of JObject)(text)

            ' A missing "items" key makes jsonObject("items") Nothing, so Children throws and the
            ' outer Catch returns False.
            For Each item As JToken In jsonObject("items").Children

                Dim strCurField = ""
                Dim strCurValue = ""
                ' Rebuilt for every item, so parameter values never carry over from the previous
                ' customer.
                Dim dicValues As New Dictionary(Of String, String)

                strSQL = strBaseSQL

                ' Walks the item's tokens flat. A PropertyName token sets strCurField, and the
                ' next value token is routed by that name. Values nested under a property are also
                ' routed under its name, but SetSQLValue keeps only the first value per key.
                Using reader As JsonReader = New JsonTextReader(New StringReader(item.ToString()))
                    ' The loop tests at the bottom, so the first pass runs before any Read and
                    ' sees no token.
                    Do
                        Try
                            ' reader.Value is Nothing before the first Read and for
                            ' StartObject/EndObject tokens. ToString then throws, and the empty
                            ' Catch below skips those tokens.
                            strCurValue = reader.Value.ToString

                            If reader.TokenType = JsonToken.PropertyName Then
                                strCurField = reader.Value.ToString
                                strCurValue = ""
                            Else
                                ' Properties without a Case, and custnz, addr2 and addr3, which
                                ' have empty Cases, are read but never stored.
                                Select Case strCurField
                                    Case "cust"
                                        strCurCust = strCurValue
                                        SetSQLValue(dicValues, "@CN", strCurValue)
                                    Case "custnz"
                                    Case "name"
                                        ' Apostrophes are removed, so "O'Brien Supply" is stored
                                        ' as "OBrien Supply". The stripped name is also what the
                                        ' problem list shows.
                                        strCustName = strCurValue.Replace("'", "")
                                        SetSQLValue(dicValues, "@CM", strCustName)
                                    Case "addr1"
                                        SetSQLValue(dicValues, "@CA", strCurValue)
                                    Case "addr2"
                                    Case "addr3"
                                    Case "city"
                                        SetSQLValue(dicValues, "@CC", strCurValue)
                                    Case "st"
                                        SetSQLValue(dicValues, "@CS", strCurValue)
                                    Case "branch"
                                        SetSQLValue(dicValues, "@CB", strCurValue)
                                    Case "slsrep"
                                        SetSQLValue(dicValues, "@SR", strCurValue)
                                    Case "balance"
                                        SetSQLValue(dicValues, "@ARB", strCurValue)
                                    Case "lastpaydate"
                                        SetSQLValue(dicValues, "@LPD", strCurValue)
                                    Case "lastpayamt"
                                        SetSQLValue(dicValues, "@LPA", strCurValue)
                                End Select
                            End If

                        Catch excp As Exception

                        End Try
                    Loop While reader.Read()

                End Using
                ' Must run between the token loop and the insert so every placeholder has a value.
                ' Missing text columns get "", and ARBalance, LastPayDate and LastPayAmt get "0".
                ' Values taken from the JSON stay because SetSQLValue never overwrites.
                CleanUpCustSQL(dicValues)

                Using cn As New SQLiteConnection(mstrConn)
                    cn.Open()
                    Dim cmd As SQLiteCommand = cn.CreateCommand()
                    Using trans As SQLiteTransaction = cn.BeginTransaction()
                        Try
                            cmd.CommandText = strSQL
                            ' Every value is bound as a string.
                            For Each kvpValue As KeyValuePair(Of String, String) In dicValues
                                cmd.Parameters.AddWithValue(kvpValue.Key, kvpValue.Value)
                            Next
                            cmd.ExecuteNonQuery()

                            trans.Commit()
                            mintCustLines += 1
                        Catch excp As Exception
                            mstrError = excp.Message
                            ' This one message is rethrown instead of counted. It escapes to the
                            ' outer Catch, skips the rollback below and ends the whole load with
                            ' False.
                            If mstrError = "Database is not open" Then
                                blnReturn = False
                                Throw New Exception(mstrError)
                            End If
                            ' Any other failure undoes only this item's insert and adds "***
                            ' cust-name" to the problem list.
                            trans.Rollback()
                            mintProblemCustLines += 1
                            mstrProblemCustLines += "*** " & strCurCust & "-" & strCustName & " " & vbCrLf
                        End Try
                    End Using

                End Using
            Next

            'write record count to table

            Using RecordCountConnection As New SQLiteConnection(mstrConn)
                RecordCountConnection.Open()
                Dim retCmd As SQLiteCommand = RecordCountConnection.CreateCommand()
                ' Lines receives only committed rows, not problem rows. If no Files row has
                ' Filename 'CUSTS.JS', the update changes nothing and raises no error.
                retCmd.CommandText = "Update Files Set Lines = " & mintCustLines.ToString & " where Filename = 'CUSTS.JS'"
                retCmd.ExecuteNonQuery()
            End Using


            blnReturn = True

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : PopulateCustDataTable " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' Adds a key only the first time it is seen. The first value for a parameter therefore wins,
    ''' both within one item and against the defaults from CleanUpCustSQL.
    ''' </summary>
    Private Shared Sub SetSQLValue(ByVal pdicValues As Dictionary(Of String, String), ByVal pstrKey As String, ByVal pstrValue As String)
        If Not pdicValues.ContainsKey(pstrKey) Then
            pdicValues.Add(pstrKey, pstrValue)
        End If
    End Sub

    Private Sub CleanUpCustSQL(ByVal pdicValues As Dictionary(Of String, String))

        Try

            SetSQLValue(pdicValues, "@CN", "")
            SetSQLValue(pdicValues, "@CM", "")
            SetSQLValue(pdicValues, "@CA", "")
            SetSQLValue(pdicValues, "@CC", "")
            SetSQLValue(pdicValues, "@CS", "")
            SetSQLValue(pdicValues, "@CB", "")
            SetSQLValue(pdicValues, "@SR", "")
            SetSQLValue(pdicValues, "@ARB", "0")
            SetSQLValue(pdicValues, "@LPD", "0")
            SetSQLValue(pdicValues, "@LPA", "0")

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(mstrError)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a two-column index on CUSTS ordered by Slsrep then Customer. Any error, including an
    ''' index that already exists, goes only to mstrError and the log, and the function returns True
    ''' in every case.
    ''' </summary>
    Public Function CreateCustomerIndexes() As Boolean


        Dim strSQL As String = ""


        Try
            Using conn As New SQLiteConnection(mstrConn)

                conn.Open()
                Dim retCmd As SQLiteCommand = conn.CreateCommand()

                strSQL = "CREATE INDEX [IDX_CUSTS_Slsrep_Customer] ON [CUSTS] ( "
                strSQL &= " [Slsrep]  ASC, "
                strSQL &= " [Customer]  ASC "
                strSQL &= " )"

                retCmd.CommandText = strSQL
                retCmd.ExecuteNonQuery()

                retCmd.Dispose()
            End Using

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : Couldn't create sr-custnum idex :" & mstrError)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns whatever InternalLoadPricesFromFile or LoadPriceCountFromDB stored most recently.
    ''' </summary>
    Public ReadOnly Property intPriceLines() As Integer
        Get
            Try
                Return mintPriceLines
            Catch excp As Exception
                mstrError = excp.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Problem rows from the last InternalLoadPricesFromFile run, including any counted after the
    ''' limit of 20 was passed.
    ''' </summary>
    Public ReadOnly Property intProblemPriceLines() As Integer
        Get
            Try
                Return mintProblemPriceLines
            Catch excp As Exception
                mstrError = excp.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Drops and recreates PRICE, leaving it empty for a reload; SQLite names are case-insensitive,
    ''' so Price and PRICE are the same table. A failed DROP, such as when the table does not exist
    ''' yet, is logged and the CREATE still runs. A failed CREATE is also only logged, so True comes
    ''' back whenever the connection opened.
    ''' </summary>
    Public Function ClearPrices() As Boolean
        Dim blnReturn As Boolean = False

        Dim strSQL As String = ""

        Try
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()

                strSQL = "DROP TABLE Price "

                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch excp As Exception
                    mstrError = excp.Message
                    AddToLog(" *** : Could not drop table price. " & mstrError)
                End Try

                ' The composite primary key rejects a second row for the same customer and item,
                ' and the loader counts that rejection as a problem row.
                strSQL = "CREATE TABLE PRICE (CustNum VARCHAR(6) NOT NULL, ItemNum VARCHAR(6) NOT NULL , " _
                    & "SSU NUMERIC default 0 not null, " _
                    & "U1Price NUMERIC default 0.00 not null, " _
                    & "U2Price NUMERIC default 0.00 not null, " _
                    & "U3Price NUMERIC default 0.00 not null, " _
                    & "U4Price NUMERIC default 0.00 not null, " _
                    & "U1Retail NUMERIC default 0.00 not null, " _
                    & "primary key (CustNum, ItemNum) )"


                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch excp As Exception
                    mstrError = excp.Message
                    AddToLog(" *** : Could not create table price. " & mstrError)
                End Try

            End Using

            blnReturn = True
        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : ClearPrices " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn

    End Function


    ''' <summary>
    ''' Replaces mintPriceLines with the current row count of Price. If the query fails, for example
    ''' because the table is missing, the field keeps its old value and False is returned.
    ''' </summary>
    Public Function LoadPriceCountFromDB() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Try

            Using cn As New SQLiteConnection(mstrConn)

                cn.Open()
                Dim readCmd As SQLiteCommand = cn.CreateCommand()
                strSQL = "SELECT count(*) FROM Price "
                readCmd.CommandText = strSQL

                Dim result = readCmd.ExecuteReader()
                result.Read()

                ' count(*) always yields exactly one row, so a single Read is enough.
                mintPriceLines = CInt(result.Item(0))
                AddToLog(" Customers Loaded: " & mintPriceLines)

                result.Close()
                readCmd.Dispose()
            End Using
            blnReturn = True

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : LoadPrices " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' The inner function already catches and logs its own errors, so this Catch only sees what
    ''' escapes it.
    ''' </summary>
    Public Function LoadPricesFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try

            blnReturn = InternalLoadPricesFromFile(pstrPathFile)

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : LoadPrices " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn

    End Function

    ''' <summary>
    ''' Inserts every row with at least eight fields into Price on one connection inside one
    ''' transaction. One command is reused, and its parameters are cleared per row. Returns False
    ''' when more than 20 rows failed or the file or database cannot be opened.
    ''' </summary>
    Private Function InternalLoadPricesFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try

            ' TextFieldParser honours quoted fields by default, so a quoted value may contain
            ' commas.
            Dim objCSV As New FileIO.TextFieldParser(pstrPathFile)
            Dim strSQL As String = ""
            Dim strBaseSQL As String = ""

            Using cn As New SQLiteConnection(mstrConn)

                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()
                Dim trans As DbTransaction
                trans = cn.BeginTransaction()

                Using trans
                    strSQL = "INSERT INTO Price (CustNum, ItemNum, SSU, U1Price, U2Price, U3Price, U4Price, U1Retail) " _
                        & "VALUES (@CN,@IN,@SSU,@U1P,@U2P,@U3P,@U4P,@U1R); "
                    strBaseSQL = strSQL

                    objCSV.TextFieldType = FileIO.FieldType.Delimited
                    objCSV.SetDelimiters(",")

                    mstrProblemPriceLines = ""
                    mintPriceLines = 0
                    mintProblemPriceLines = 0

                    While Not objCSV.EndOfData
                        Try
                            Dim textFields As String() = objCSV.ReadFields()

                            ' Shorter rows are skipped without being counted as problems, and any
                            ' fields after the eighth are ignored.
                            If textFields.Length < 8 Then
                                Continue While
                            End If

                            Try
                                If Not textFields Is Nothing Then


                                    strSQL = strBaseSQL
                                    ' Clearing first keeps the previous row's parameters off the
                                    ' reused command; otherwise AddWithValue would append
                                    ' duplicates.
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CN", textFields(0))
                                    cmd.Parameters.AddWithValue("@IN", textFields(1))
                                    cmd.Parameters.AddWithValue("@SSU", textFields(2))
                                    ' A blank or all-space price field is stored as "0". Any other
                                    ' value passes through FormatCDRNumber with 2 and True.
                                    If textFields(3).Trim = "" Then
                                        cmd.Parameters.AddWithValue("@U1P", "0")
                                    Else
                                        cmd.Parameters.AddWithValue("@U1P", FormatCDRNumber(textFields(3), 2, True))
                                    End If
                                    If textFields(4).Trim = "" Then
                                        cmd.Parameters.AddWithValue("@U2P", "0")
                                    Else
                                        cmd.Parameters.AddWithValue("@U2P", FormatCDRNumber(textFields(4), 2, True))
                                    End If
                                    If textFields(5).Trim = "" Then
                                        cmd.Parameters.AddWithValue("@U3P", "0")
                                    Else
                                        cmd.Parameters.AddWithValue("@U3P", FormatCDRNumber(textFields(5), 2, True))
                                    End If
                                    If textFields(6).Trim = "" Then
                                        cmd.Parameters.AddWithValue("@U4P", "0")
                                    Else
                                        cmd.Parameters.AddWithValue("@U4P", FormatCDRNumber(textFields(6), 2, True))
                                    End If
                                    If textFields(7).Trim = "" Then
                                        cmd.Parameters.AddWithValue("@U1R", "0")
                                    Else
                                        cmd.Parameters.AddWithValue("@U1R", FormatCDRNumber(textFields(7), 2, True))
                                    End If

                                    cmd.CommandText = strSQL
                                    cmd.ExecuteNonQuery()
                                    mintPriceLines += 1
                                End If

                            Catch excp As Exception
                                ' On the 21st failed row the count becomes 21, exceeds 20 and
                                ' throws "too many errors". The enclosing Catch only copies the
                                ' message to mstrError, so the loop goes on to the next row, and
                                ' each later failure throws the same way.
                                mintProblemPriceLines += 1
                                mstrProblemPriceLines += "*** " & textFields(0).ToString & "-" & textFields(1).ToString & " " & vbCrLf
                                If mintProblemPriceLines > 20 Then
                                    Throw New Exception("too many errors")
                                End If

                            End Try

                        Catch excp As Exception
                            mstrError = excp.Message

                        End Try
                    End While
                    cmd.Dispose()
                    cmd = Nothing

                    ' The commit comes before the limit check, so rows that did insert stay in
                    ' Price even when the function then returns False.
                    trans.Commit()

                    ' The error limit takes effect here: with 21 or more problem rows the
                    ' exception reaches the outer Catch, is logged, and False is returned.
                    If mintProblemPriceLines > 20 Then
                        objCSV.Dispose()
                        Throw New Exception("too many errors")
                    End If


                End Using
                trans.Dispose()
                objCSV.Dispose()
            End Using
            blnReturn = True

        Catch excp As Exception
            mstrError = excp.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
        End Try

        Return blnReturn

    End Function


    ''' <summary>
    ''' Returns whatever InternalLoadHotListFromFile or LoadHotListCountFromDB stored most recently.
    ''' </summary>
    Public ReadOnly Property intHotListLines() As Integer
        Get
            Try
                Return mintHotListLines
            Catch excp As Exception
                mstrError = excp.Message
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property intProblemHotListLines() As Integer
        Get
            Try
                Return mintProblemHotListLines
            Catch excp As Exception
                mstrError = excp.Message
                mintProblemHotListLines = 0
                Return mintProblemHotListLines
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Drops HotLists and HotListItems and recreates them empty as HOTLISTS and HOTLISTITEMS. Each
    ''' statement has its own Try, so a failed drop or create is logged and the rest still run. Only
    ''' a failure to open the connection returns False.
    ''' </summary>
    Public Function ClearHotList() As Boolean
        Dim blnReturn As Boolean = False

        Dim strSQL As String = ""

        Try
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand()

                strSQL = "DROP TABLE HotLists "

                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch excp As Exception
                    mstrError = excp.Message
                    AddToLog(" *** : Could not drop table hotlists. " & mstrError)
                End Try

                strSQL = "DROP TABLE HotListItems "

                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch excp As Exception
                    mstrError = excp.Message
                    AddToLog(" *** : Could not drop table HotListItems. " & mstrError)
                End Try


                ' Neither table is given a key, so repeated IDs are accepted on insert.
                strSQL = "CREATE TABLE HOTLISTS (ID varchar(6) NOT NULL , HotList varchar(50) NOT NULL)"

                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch excp As Exception
                    mstrError = excp.Message
                    AddToLog(" *** : Could not create table hotlists. " & mstrError)
                End Try

                strSQL = "CREATE TABLE HOTLISTITEMS (ID varchar(6) NOT NULL, Whse varchar(6) NOT NULL, CatNo varchar(6) NULL, " _
                    & "SCNO varchar(6) NULL, PCNO varchar(6) NULL, Brand varchar(15) NULL, PHNO varchar(6) NULL, " _
                    & "ItemNo varchar(6) NOT NULL, Item varchar(35) NOT NULL )"

                Try
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch excp As Exception
                    mstrError = excp.Message
                    AddToLog(" *** : Could not create table HOTLISTITEMS. " & mstrError)
                End Try
            End Using
            blnReturn = True
        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : ClearHotlist " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Counts only hot-list header rows in HotLists, not HotListItems rows, and replaces the count
    ''' left by the last file load.
    ''' </summary>
    Public Function LoadHotListCountFromDB() As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Try

            Using cn As New SQLiteConnection(mstrConn)

                cn.Open()
                Dim readCmd As SQLiteCommand = cn.CreateCommand()
                strSQL = "SELECT count(*) FROM HotLists "
                readCmd.CommandText = strSQL

                Dim result = readCmd.ExecuteReader()
                result.Read()

                mintHotListLines = CInt(result.Item(0))
                AddToLog(" Hot Lists Loaded: " & mintHotListLines)

                result.Close()
                readCmd.Dispose()
            End Using
            blnReturn = True

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : LoadHotListCountFromDB " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' Loads the hot-list headers from pstrPathFile first. Only if that succeeds does it load every
    ''' HL*.CSV file in objSettings.strDACOfficePath as hot-list items. The result reflects the
    ''' header load; a failed item file leaves it True, but an exception while listing or deleting
    ''' files turns it False.
    ''' </summary>
    Public Function LoadHotListFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Dim strMessages As String = ""

        Try

            blnReturn = InternalLoadHotListFromFile(pstrPathFile)

            If blnReturn Then
                Dim di As New IO.DirectoryInfo(objSettings.strDACOfficePath)
                Dim aryFi As IO.FileInfo() = di.GetFiles("HL*.CSV")
                Dim fi As IO.FileInfo

                For Each fi In aryFi
                    ' A file that loads is deleted so a later run does not load it again, while a
                    ' file that fails stays in the folder.
                    If InternalLoadHotListItemsFromFile(fi.FullName) Then
                        strMessages &= "Loaded: " & fi.Name & vbCrLf
                        File.Delete(fi.FullName)
                    Else
                        strMessages &= " ***:   " & fi.Name & vbCrLf
                    End If
                Next

            End If

        Catch excp As Exception
            mstrError = excp.Message
            AddToLog(" *** : LoadHotListFromFile " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn

    End Function
    ''' <summary>
    ''' Inserts ID and name pairs from the hot-list header CSV into HotLists. Unlike the price
    ''' loader it opens a new connection per row and uses no transaction, so each insert commits on
    ''' its own, and there is no cap on problem rows.
    ''' </summary>
    Private Function InternalLoadHotListFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try

            Dim objCSV As New FileIO.TextFieldParser(pstrPathFile)
            Dim strSQL As String = ""
            Dim strBaseSQL As String = ""
            Dim strHL As String = ""

            strSQL = "INSERT INTO HotLists (ID, HotList) " _
                & "VALUES (@ID,@HL); "
            strBaseSQL = strSQL

            objCSV.TextFieldType = FileIO.FieldType.Delimited
            objCSV.SetDelimiters(",")

            mstrProblemHotListLines = ""
            mintHotListLines = 0
            mintProblemHotListLines = 0

            While Not objCSV.EndOfData
                Try

                    Dim textFields As String() = objCSV.ReadFields()

                    ' Rows with fewer than two fields are skipped uncounted. A row whose first
                    ' field is exactly "ID" is taken as the header line and skipped.
                    If textFields.Length < 2 Then
                        Continue While
                    End If

                    If textFields(0) = "ID" Then

                        'this is the column headers
                        Continue While
                    End If

                    Try

                        If Not textFields Is Nothing Then


                            strSQL = strBaseSQL
                            ' The name is trimmed and stripped of apostrophes and commas, so "
                            ' Fall, Sale's " becomes "Fall Sales".
                            strHL = textFields(1).Trim
                            strHL = strHL.Replace("'", "")
                            strHL = strHL.Replace(",", "")

                            Try
                                Using cn As New SQLiteConnection(mstrConn)
                                    cn.Open()
                                    Dim cmd As SQLiteCommand = cn.CreateCommand()

                                    cmd.CommandText = strSQL
                                    cmd.Parameters.AddWithValue("@ID", textFields(0))
                                    cmd.Parameters.AddWithValue("@HL", strHL)
                                    cmd.ExecuteNonQuery()
                                    mintHotListLines += 1

                                    cmd.Dispose()
                                End Using
                            Catch excp As Exception
                                mstrError = excp.Message
                                ' "Database is not open" is the one error that stops the load. It
                                ' is rethrown here and again by both enclosing Catch blocks, and
                                ' the outermost disposes the parser first. The final Catch then
                                ' logs it and returns False, while rows inserted earlier remain,
                                ' each having committed separately.
                                If mstrError = "Database is not open" Then
                                    blnReturn = False
                                    Throw New Exception(mstrError)
                                End If
                                ' Any other insert error is counted with its ID and name, and the
                                ' loop moves on to the next row.
                                mintProblemHotListLines += 1
                                mstrProblemHotListLines += "*** " & textFields(0).ToString & "-" & textFields(1).ToString & " " & vbCrLf

                            End Try

                        End If

                    Catch excp As Exception
                        If excp.Message = "Database is not open" Then
                            Throw
                        End If
                        mintProblemHotListLines += 1
                        mstrProblemHotListLines += "*** " & textFields(0).ToString & "-" & textFields(1).ToString & " " & vbCrLf

                    End Try

                Catch excp As Exception
                    mstrError = excp.Message
                    If mstrError = "Database is not open" Then
                        objCSV.Dispose()
                        Throw
                    End If

                End Try
            End While

            objCSV.Dispose()

            blnReturn = True

        Catch excp As Exception
            mstrError = excp.Message
            blnReturn = False
            AddToLog("*** " & mstrError)
        End Try

        Return blnReturn

    End Function

End Class
