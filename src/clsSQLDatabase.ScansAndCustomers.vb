Imports System
Imports System.IO
Imports System.Data
Imports System.Math
Imports System.Data.DataTableExtensions
Imports System.Data.SqlClient

Imports System.Data.SQLite
Imports System.Data.SQLite.SQLiteException
Imports System.Data.SQLite.SQLiteCommand

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Partial Public Class clsSQLDatabase
    ''' <summary>
    ''' Number of scan rows inserted by the latest load; both loaders reset it before reading, and
    ''' the JSON loader writes it to the Files table.
    ''' </summary>
    Private mintScanLines As Integer
    ''' <summary>
    ''' Collects one "*** UPC-ItemNum" line for each failed scan insert. Only the JSON loader clears
    ''' it; the fixed-width loader appends to whatever it already holds.
    ''' </summary>
    Private mstrProblemScanLines As String
    ''' <summary>
    ''' Number of scan inserts that raised an error during the latest load.
    ''' </summary>
    Private mintProblemScanLines As Integer

    ''' <summary>
    ''' Loads scan records from a fixed-width text file into SCANS inside one transaction and
    ''' returns True only when that transaction committed. A path containing ".JS" after its first
    ''' character is first handed to the JSON loader; if that returns False, the same path with a
    ''' ".DAT" extension is read instead. For example, "C:\data\SCANS.JS" falls back to
    ''' "C:\data\SCANS.DAT".
    ''' </summary>
    Private Function InternalLoadScansFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try
            'SCANS.DAT
            Dim objTextFileIn As StreamReader

            Dim strSQL As String = ""
            Dim strBaseSQL As String = ""
            Dim strRec As String = ""
            Dim intPosInRecord As Integer = 0
            Dim strField As String = ""
            Dim intLen As Integer = 0
            Dim strUPC As String = ""
            Dim strItemNum As String = ""
            Dim blnCommitted As Boolean = False


            ' IndexOf > 0 means ".JS" must appear after position 0, so "SCANS.JSON" also takes
            ' this route.
            If pstrPathFile.ToUpper.IndexOf(".JS") > 0 Then
                If InternalLoadScansFromJsonFile(pstrPathFile) Then
                    Return True
                Else
                    'try again as a *.DAT
                    pstrPathFile = Path.ChangeExtension(pstrPathFile, ".DAT")
                End If
            End If

            ' Counters are reset only for the fixed-width read; a successful JSON load returns
            ' above with its own counts.
            mintScanLines = 0
            mintProblemScanLines = 0

            Using objConnection As New SQLiteConnection(mstrConn)
                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand
                ' Every insert for the file runs in this one transaction, so the rows become
                ' visible together or not at all.
                Dim sqlTrans As SQLiteTransaction = objConnection.BeginTransaction()
                ' The reader is opened inside the connection's Using block but is closed only
                ' after the connection has been disposed.
                objTextFileIn = File.OpenText(pstrPathFile)

                Using (sqlTrans)
                    ' Template whose tokens are replaced per record. Every value sits inside
                    ' quotes, so all six columns receive text literals.
                    strSQL = "INSERT INTO SCANS (UPC, ItemNum, Unit, EffDt, SeqNo, Status) VALUES (':UPC',':IN',':UN',':ED',':SN',':ST'); "
                    strBaseSQL = strSQL
                    Try
                        Do While objTextFileIn.Peek <> -1
                            intPosInRecord = 0
                            strRec = objTextFileIn.ReadLine

                            ' Blank lines are skipped without touching either counter.
                            If strRec.Trim.Length = 0 Then
                                Continue Do
                            End If

                            ' The template is restored for each record so that the previous
                            ' record's values are not carried over.
                            strSQL = strBaseSQL
                            strUPC = ""
                            ' The six fields are consecutive fixed-width slices. Each width comes
                            ' from strSDTColumnLength through Val, so a non-numeric entry gives a
                            ' width of 0.
                            For intField = 0 To 5
                                ' Field 0 is the UPC. If the line is too short to hold it, or the
                                ' slice is blank, the whole record is skipped silently and is not
                                ' counted as a problem line.
                                If intField = 0 Then
                                    Try
                                        intLen = Val(strSDTColumnLength(intField))
                                        strField = strRec.Substring(intPosInRecord, intLen)
                                        strField = strField.PadLeft(intLen)
                                        If strField.Trim.Length = 0 Then
                                            Continue Do
                                        End If
                                    Catch objException As Exception
                                        Continue Do
                                    End Try
                                  Else
                                    Try
                                        ' Each field starts where the previous one ended. If the
                                        ' widths were 14 then 10, field 1 would start at 14 and
                                        ' field 2 at 24.
                                        intPosInRecord = intPosInRecord + intLen
                                        intLen = Val(strSDTColumnLength(intField))
                                        strField = strRec.Substring(intPosInRecord, intLen)
                                        strField = strField.PadLeft(intLen)
                                    Catch objException As Exception
                                        ' When a short line ends before this field, Substring
                                        ' throws. The field then becomes "?" left-padded to its
                                        ' width, so the record is still inserted with that value.
                                        strField = "?"
                                        strField = strField.PadLeft(intLen)
                                    End Try
                                End If

                                ' Commas and apostrophes become periods; an apostrophe left in
                                ' place would close the quoted literal in the template.
                                strField = strField.Replace(",", ".")
                                strField = strField.Replace("'", ".")

                                Select Case intField
                                  Case 0
                                    ' The UPC is inserted untrimmed, so any padding inside its
                                    ' column is stored. The other fields are trimmed.
                                    strUPC = strField
                                    strSQL = strSQL.Replace(":UPC", strField)
                                  Case 1
                                    strItemNum = strField.Trim
                                    strSQL = strSQL.Replace(":IN", strField.Trim)
                                  Case 2
                                    strSQL = strSQL.Replace(":UN", strField.Trim)
                                  Case 3
                                    strSQL = strSQL.Replace(":ED", strField.Trim)
                                  Case 4
                                    strSQL = strSQL.Replace(":SN", strField.Trim)
                                  Case 5
                                    strSQL = strSQL.Replace(":ST", strField.Trim)
                                End Select

                            Next

                            ' Each insert has its own handler: a failure is counted and listed,
                            ' mstrError keeps only the latest message, and reading continues.
                            Try
                                objCmd.CommandText = strSQL
                                objCmd.ExecuteNonQuery()
                                mintScanLines += 1
                            Catch ex As Exception
                                mstrError = ex.Message
                                mintProblemScanLines += 1
                                mstrProblemScanLines += "*** " & strUPC & "-" & strItemNum & " " & vbCrLf
                            End Try

                        Loop

                        ' Reached only when the whole file was read without an unhandled error;
                        ' blnCommitted then decides the return value.
                        sqlTrans.Commit()
                        blnCommitted = True
                    Catch exProcess As Exception
                        ' An error outside a single insert, such as a read failure, skips Commit.
                        ' The transaction is then disposed without committing, which rolls back
                        ' every row inserted so far.
                        mstrError = exProcess.Message
                    End Try

                End Using
                sqlTrans.Dispose()
                objCmd.Dispose()
                objCmd = Nothing

            End Using
            ' Close errors are only recorded in mstrError and do not change the result.
            Try
                objTextFileIn.Close()
                objTextFileIn.Dispose()
                objTextFileIn = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Individual failed inserts do not make this False; they show only in the problem
            ' counters and list.
            blnReturn = blnCommitted

        Catch ex As Exception
            ' Covers failures such as a missing file or a connection that will not open.
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)

        End Try
        Return blnReturn

    End Function

    ''' <summary>
    ''' Sends the path to PopulateScanDataTable with a new empty table and returns that function's
    ''' result. Any exception it lets through is logged here and turns the result into False.
    ''' </summary>
    Private Function InternalLoadScansFromJsonFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try
            Dim objTempCusts As New DataTable
            blnReturn = PopulateScanDataTable(pstrPathFile, objTempCusts)

        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)

        End Try
        Return blnReturn

    End Function

    ''' <summary>
    ''' Reads the file named by the json argument, which is a path and not JSON text. It expects an
    ''' object with an "items" array; each item becomes one SCANS insert, run on its own connection
    ''' and transaction, and the final count is stored in the Files row for 'SCANS.JS'.
    ''' </summary>
    Public Function PopulateScanDataTable(ByVal json As String, target As DataTable, Optional settings As JsonSerializerSettings = Nothing) As Boolean
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""
        Dim strBaseSQL As String = ""
        Dim strUPC As String = ""
        Dim strItemNum As String = ""

        Try
            Dim strJSON As String
            ' The argument is opened as a file, and its whole content is read into memory before
            ' parsing.
            Dim objFileIn As New StreamReader(json)
            strJSON = objFileIn.ReadToEnd
            objFileIn.Close()


            strSQL = "INSERT INTO SCANS (UPC, ItemNum, Unit, EffDt, SeqNo, Status) VALUES (':UPC',':IN',':UN',':ED',':SN',':ST'); "
            strBaseSQL = strSQL

            mintScanLines = 0
            mintProblemScanLines = 0
            mstrProblemScanLines = ""

            ' Text that is not a JSON object throws here. If "items" is absent, o("items") is
            ' Nothing and .Children throws; the outer handler then returns False.
            Dim o = JsonConvert.DeserializeObject(Of JObject)(strJSON)

            For Each jt In o("items").Children
                Dim strKey As String = ""
                Dim strField As String = ""
                strSQL = strBaseSQL

                ' Each item is serialized and read back token by token. On the first pass the
                ' reader has not advanced, so reader.Value is Nothing and ToString throws into the
                ' empty Catch. Tokens without a value, such as StartObject, are skipped the same
                ' way.
                Using reader As JsonTextReader = New JsonTextReader(New StringReader(jt.ToString))
                    Do
                        Try
                            strField = reader.Value.ToString
                            ' A property name only sets strKey; the next value token is then
                            ' matched against that key.
                            If reader.TokenType = JsonToken.PropertyName Then
                                'data below is the property name
                                strKey = reader.Value.ToString
                                strField = ""
                            Else
                                'data below this line is the value of the key
                                strField = strField.Replace("'", "''")

                                ' Keys are matched case-sensitively. Unknown keys are ignored, and
                                ' a repeated key finds its token already replaced, so the first
                                ' value wins.
                                Select Case strKey
                                    Case "upc"
                                        strUPC = strField
                                        strSQL = strSQL.Replace(":UPC", strField)
                                    Case "item"
                                        strItemNum = strField
                                        strSQL = strSQL.Replace(":IN", strItemNum)
                                    Case "um"
                                        strSQL = strSQL.Replace(":UN", strField)

                                    Case "effdate"
                                        strSQL = strSQL.Replace(":ED", strField)
                                    Case "seq"
                                        strSQL = strSQL.Replace(":SN", strField)
                                    Case "sts"
                                        strSQL = strSQL.Replace(":ST", strField)

                                End Select


                            End If
                        Catch ex As Exception

                        End Try

                    Loop While reader.Read
                End Using

                ' Tokens whose key never appeared are blanked, so an item without "sts" gets
                ' Status ''.
                strSQL = CleanUpScanSQL(strSQL)

                ' Each item gets a fresh connection and transaction, so a failed item never undoes
                ' items committed before it.
                Using objConnection As New SQLiteConnection(mstrConn)
                    objConnection.Open()
                    Dim objCmd As SQLiteCommand = objConnection.CreateCommand
                    Dim sqlTrans As SQLiteTransaction = objConnection.BeginTransaction()

                    Using (sqlTrans)

                        Try
                            objCmd.CommandText = strSQL
                            objCmd.ExecuteNonQuery()
                            sqlTrans.Commit()
                            mintScanLines += 1
                        Catch ex As Exception
                            mstrError = ex.Message
                            ' This message aborts the whole load: the exception reaches the outer
                            ' handler and the function returns False, while items already
                            ' committed remain in SCANS.
                            If mstrError = "Database is not open" Then
                                blnReturn = False
                                Throw New Exception(mstrError)
                            End If
                            ' Any other failure rolls back only this item, which is counted and
                            ' listed before the next item is processed.
                            sqlTrans.Rollback()
                            mintProblemScanLines += 1
                            mstrProblemScanLines += "*** " & strUPC & "-" & strItemNum & " " & vbCrLf
                        End Try

                    End Using


                End Using

            Next

            Using objConnection As New SQLiteConnection(mstrConn)
                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand

                ' If no Files row has Filename 'SCANS.JS', this update changes nothing and raises
                ' no error.
                objCmd.CommandText = "Update Files Set Lines = " & mintScanLines.ToString & " where Filename = 'SCANS.JS'"
                objCmd.ExecuteNonQuery()
            End Using

            ' True means the file was parsed and walked to the end, even if some items failed to
            ' insert.
            blnReturn = True


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : PopulateScanDataTable " & mstrError)
            blnReturn = False

        End Try
        Return blnReturn

    End Function
    ''' <summary>
    ''' Blanks any of the six scan placeholders still left in the statement. A statement with no
    ''' colon after its first character is returned unchanged. A colon inside a value, such as in a
    ''' time, also triggers the replacements, but only the exact tokens are removed.
    ''' </summary>
    Private Function CleanUpScanSQL(ByVal pstrSQL As String) As String
        Dim strReturn As String = pstrSQL

        Try
            If pstrSQL.IndexOf(":") > 0 Then
                strReturn = strReturn.Replace(":UPC", "")
                strReturn = strReturn.Replace(":IN", "")
                strReturn = strReturn.Replace(":UN", "")
                strReturn = strReturn.Replace(":ED", "")
                strReturn = strReturn.Replace(":SN", "")
                strReturn = strReturn.Replace(":ST", "")
            Else
                strReturn = pstrSQL
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)

        End Try
        Return strReturn

    End Function

    ''' <summary>
    ''' Creates the UPC index on SCANS and always returns True. A failure, for example when the
    ''' index already exists, is only logged.
    ''' </summary>
    Public Function CreateScanIndexes() As Boolean
        Dim strSQL As String = ""

        Try

            Using objConnection As New SQLiteConnection(mstrConn)

                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand
                strSQL = "CREATE INDEX [IDX_SCANS_UPC] ON [SCANS] ( [UPC] ASC )"
                objCmd.CommandText = strSQL
                objCmd.ExecuteNonQuery()
                objCmd.Dispose()

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create upc idex :" & mstrError)

        End Try
        Return True

    End Function
    Private mdtCusts As System.Data.DataTable
    ''' <summary>
    ''' Never returns Nothing: a missing table, including one set to Nothing through the setter, is
    ''' replaced by a new empty DataTable on the next Get.
    ''' </summary>
    Public Property dtCusts() As System.Data.DataTable
        Get
            If mdtCusts Is Nothing Then
                mdtCusts = New DataTable
            End If

            Return mdtCusts
        End Get
        Set(ByVal Value As System.Data.DataTable)
            mdtCusts = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads through dtCusts, so it is 0 for a fresh or cleared table; any error also yields 0.
    ''' </summary>
    ReadOnly Property intCustCount() As Integer
        Get
            Dim intReturn As Integer

            Try
                intReturn = dtCusts.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intReturn = 0
            End Try

            Return intReturn

        End Get

    End Property
    ''' <summary>
    ''' Replaces the cached customer table with the result of the caller's SQL. Eight columns named
    ''' by strCDTSQLColumn are added first, which fixes their order; DataTable.Load then fills rows
    ''' from the reader. Returns True even when no rows come back.
    ''' </summary>
    Public Function LoadCustomersFromDB(pstrSQL As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            If Not mdtCusts Is Nothing Then
                mdtCusts = Nothing
            End If
            mdtCusts = New DataTable
            Dim SQLReader As SQLiteDataReader
            For intCol = 0 To 7
                mdtCusts.Columns.Add(strCDTSQLColumn(intCol))
            Next

            Using objConnection As New SQLiteConnection(mstrConn)
                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand

                objCmd.CommandText = pstrSQL

                SQLReader = objCmd.ExecuteReader()
                mdtCusts.Load(SQLReader)
                AddToLog(" Customers Loaded: " & mdtCusts.Rows.Count)
                objCmd.Dispose()
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn

    End Function
    ''' <summary>
    ''' Follows the same steps as LoadCustomersFromDB, and the two differ only in the log text
    ''' written after loading.
    ''' </summary>
    Public Function LoadCustomerFromDB(pstrSQL As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            If Not mdtCusts Is Nothing Then
                mdtCusts = Nothing
            End If
            mdtCusts = New DataTable
            Dim SQLReader As SQLiteDataReader
            For intCol = 0 To 7
                mdtCusts.Columns.Add(strCDTSQLColumn(intCol))
            Next

            Using objConnection As New SQLiteConnection(mstrConn)
                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand

                objCmd.CommandText = pstrSQL

                SQLReader = objCmd.ExecuteReader()
                mdtCusts.Load(SQLReader)
                AddToLog(" Customer Loaded: " & mdtCusts.Rows.Count)
                objCmd.Dispose()
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn

    End Function
    ''' <summary>
    ''' Resets the cached table, then drops and recreates CUSTS. Each step has its own handler, so a
    ''' failed DROP, for example when the table is absent, still lets the CREATE run. Always returns
    ''' True.
    ''' </summary>
    Public Function ClearCustomers() As Boolean
        Dim strSQL As String = ""
        Try

            If Not mdtCusts Is Nothing Then
                mdtCusts = Nothing
            End If
            mdtCusts = New DataTable
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)

        End Try

        Try
            Using objConnection As New SQLiteConnection(mstrConn)
                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand

                strSQL = "DROP Table CUSTS "
                objCmd.CommandText = strSQL
                objCmd.ExecuteNonQuery()
                objCmd.Dispose()

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)

        End Try
        Try
            Using objConnection As New SQLiteConnection(mstrConn)

                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand
                ' Num is the primary key, so a second row with the same customer number fails to
                ' insert and the file loader counts it as a problem line.
                strSQL = "CREATE TABLE CUSTS (Num VARCHAR(6) PRIMARY KEY  NOT NULL  UNIQUE , " &
                    "Customer VARCHAR(35) NOT NULL, Address Varchar(30), City Varchar(30), State Varchar(2), " &
                    "Branch Varchar(6), Slsrep Varchar(6), ARBalance Numeric, LastPayDate Varchar(8), LastPayAmt Numeric); "
                objCmd.CommandText = strSQL
                objCmd.ExecuteNonQuery()
                objCmd.Dispose()

            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)

        End Try
        Return True

    End Function
    ''' <summary>
    ''' Loads customers and builds indexes only after a successful load. In that case the result of
    ''' CreateCustomerIndexes becomes the return value.
    ''' </summary>
    Public Function LoadCustomersFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            blnReturn = InternalLoadCustsFromFile(pstrPathFile)
            If blnReturn = True Then
                blnReturn = CreateCustomerIndexes()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Number of customer rows inserted by the latest load; it is also written to the Files row for
    ''' 'CUSTS.DAT'.
    ''' </summary>
    Private mintCustLines As Integer
    ''' <summary>
    ''' One "*** Num-Name" line per failed customer insert; nothing in this loader clears it, so
    ''' entries accumulate across loads.
    ''' </summary>
    Private mstrProblemCustLines As String
    Private mintProblemCustLines As Integer
    ''' <summary>
    ''' Loads customer records from a fixed-width file in one transaction and tries a JSON file
    ''' first when the path contains ".JS". It differs from the scan loader in three ways: only "CU"
    ''' records are kept, the objSettings mode filters customers, and the Files row is updated
    ''' inside the same transaction.
    ''' </summary>
    Private Function InternalLoadCustsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False


        Try

            'CUSTS.DAT
            Dim objTextFileIn As StreamReader

            Dim strSQL As String = ""
            Dim strBaseSQL As String = ""
            Dim strRec As String = ""
            Dim intPosInRecord As Integer = 0
            Dim strField As String = ""
            Dim intLen As Integer = 0
            Dim strCustNum As String = ""
            Dim strCustName As String = ""
            Dim blnCommitted As Boolean = False

            ' The counters are reset before the JSON attempt, unlike in the scan loader.
            mintCustLines = 0
            mintProblemCustLines = 0
            If pstrPathFile.ToUpper.IndexOf(".JS") > 0 Then
                If InternalLoadCustsFromJsonFile(pstrPathFile) Then
                    Return True
                Else
                    'try again as a *.DAT
                    pstrPathFile = Path.ChangeExtension(pstrPathFile, ".DAT")
                End If
            End If

            Using objConnection As New SQLiteConnection(mstrConn)
                objConnection.Open()
                Dim objCmd As SQLiteCommand = objConnection.CreateCommand
                Dim sqlTrans As SQLiteTransaction = objConnection.BeginTransaction()
                objTextFileIn = File.OpenText(pstrPathFile)

                Using (sqlTrans)
                    strSQL = "INSERT INTO CUSTS (Num, Customer, Address, City, State, Branch, Slsrep, ARBalance, LastPayDate, LastPayAmt) VALUES (':CN',':CM',':CA',':CC',':CS',':CB',':SR',:ARB,':LPD',:LPA); "
                    strBaseSQL = strSQL
                    Try

                        ' There is no blank-line check; a blank line fails the record-type test or
                        ' the Substring call and is skipped that way.
                        Do While objTextFileIn.Peek <> -1
                            intPosInRecord = 0
                            strRec = objTextFileIn.ReadLine
                            strSQL = strBaseSQL
                            strCustNum = ""
                            strCustName = ""
                            For intField = 0 To 7
                                ' Field 0 is the record type and must equal "CU" exactly. Since
                                ' Substring returns exactly intLen characters and PadLeft never
                                ' shortens, only a width of 2 can match.
                                If intField = 0 Then
                                    Try
                                        intLen = Val(strCDTColumnLength(intField))
                                        strField = strRec.Substring(intPosInRecord, intLen)
                                        strField = strField.PadLeft(intLen)
                                        If strField <> "CU" Then
                                            Continue Do
                                        End If
                                    Catch objException As Exception
                                        Continue Do
                                    End Try
                                Else
                                    Try

                                        intPosInRecord = intPosInRecord + intLen
                                        intLen = Val(strCDTColumnLength(intField))
                                        strField = strRec.Substring(intPosInRecord, intLen)
                                        strField = strField.PadLeft(intLen)
                                    Catch objException As Exception
                                        strField = "?"
                                        strField = strField.PadLeft(intLen)
                                    End Try
                                End If

                                strField = strField.Replace(",", ".")
                                strField = strField.Replace("'", ".")

                                ' No Case 0 exists, so the record type is checked but never
                                ' inserted.
                                Select Case intField
                                    Case 1
                                        ' The customer number is kept untrimmed, both in the
                                        ' insert and in the mode comparisons below.
                                        strCustNum = strField
                                        strSQL = strSQL.Replace(":CN", strField)
                                    Case 2
                                        strCustName = strField.Trim
                                        strSQL = strSQL.Replace(":CM", strField.Trim)
                                    Case 3
                                        strSQL = strSQL.Replace(":CA", strField.Trim)
                                    Case 4
                                        strSQL = strSQL.Replace(":CC", strField.Trim)
                                    Case 5
                                        strSQL = strSQL.Replace(":CS", strField.Trim)
                                    Case 6
                                        strSQL = strSQL.Replace(":CB", strField.Trim)
                                    Case 7
                                        strSQL = strSQL.Replace(":SR", strField.Trim)

                                End Select

                            Next

                            ' Filtering happens after the whole record is parsed. Mode 1 keeps
                            ' only an exact match with strCustNo, padding included. Mode 2 keeps
                            ' any number found as a substring of strCorpCustNos, so "1234" would
                            ' pass inside "012345". Any other mode keeps every record.
                            Select Case objSettings.intModeIndex
                                Case 1 'Single
                                    If Not strCustNum = objSettings.strCustNo Then
                                        Continue Do
                                    End If
                                Case 2 'Corp
                                    If Not objSettings.strCorpCustNos.IndexOf(strCustNum) >= 0 Then
                                        Continue Do
                                    End If
                                Case 0 'All

                            End Select

                            Try
                                ' The balance and payment fields are not read from the file. ARB
                                ' and LPA sit unquoted in the template and become numeric 0, while
                                ' LPD is quoted and becomes the text '0'.
                                strSQL = strSQL.Replace(":ARB", "0").Replace(":LPD", "0").Replace(":LPA", "0")
                                objCmd.CommandText = strSQL
                                objCmd.ExecuteNonQuery()
                                mintCustLines += 1
                                ' In single mode the first successful insert ends the read, after
                                ' setting the Files count to 1.
                                If objSettings.intModeIndex = 1 Then
                                    objCmd.CommandText = "Update Files Set Lines = 1 where Filename = 'CUSTS.DAT'"
                                    objCmd.ExecuteNonQuery()
                                    Exit Do
                                End If
                            Catch ex As Exception
                                mstrError = ex.Message
                                mintProblemCustLines += 1
                                mstrProblemCustLines += "*** " & strCustNum & "-" & strCustName & " " & vbCrLf
                            End Try

                        Loop

                        ' The count is written inside the same transaction as the rows, so both
                        ' commit together. The statement always targets 'CUSTS.DAT', even after a
                        ' JSON fallback.
                        objCmd.CommandText = "Update Files Set Lines = " & mintCustLines.ToString & " where Filename = 'CUSTS.DAT'"
                        objCmd.ExecuteNonQuery()
                        sqlTrans.Commit()
                        blnCommitted = True
                    Catch exProcess As Exception
                        ' Skipping Commit here means that disposing the transaction discards every
                        ' customer row and the count update.
                        mstrError = exProcess.Message
                    End Try

                End Using
                sqlTrans.Dispose()
                objCmd.Dispose()
                objCmd = Nothing

            End Using
            Try
                objTextFileIn.Close()
                objTextFileIn.Dispose()
                objTextFileIn = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try


            ' True only when the transaction committed; individual insert failures appear only in
            ' the problem counters and list.
            blnReturn = blnCommitted

        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)

        End Try
        Return blnReturn

    End Function

    ''' <summary>
    ''' Sends the path to PopulateCustDataTable with a new empty table and returns that function's
    ''' result, logging any exception it lets through and returning False in that case.
    ''' </summary>
    Private Function InternalLoadCustsFromJsonFile(ByVal pstrPathFile As String) As Boolean
        Dim blnReturn As Boolean = False

        Try
            Dim objTempCusts As New DataTable
            blnReturn = PopulateCustDataTable(pstrPathFile, objTempCusts)

        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
            AddToLog("*** " & mstrError)

        End Try
        Return blnReturn

    End Function

End Class
