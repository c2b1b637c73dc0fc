' Loads warehouse item records into a SQLite Items table and reads them back into memory.
' ClearItems drops and recreates the table. LoadItemsFromFile fills it from a JSON file or a
' fixed-width text file and then calls CreateItemIndexes. LoadItemsFromDB reads the table, sorted
' by warehouse and item, into the shared mdtItems DataTable, which dtItems exposes. Fixed-width
' lines are cut into 35 fields using the widths in strIDTColumnLength, and each field is put into
' an INSERT template by plain text replacement. Per-load counts of inserted and failed lines are
' kept in the class fields, and the public methods catch their errors and record them in
' mstrError.
Imports System.Data.SQLite
Imports System.IO


Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' In-memory copy of the Items table. LoadItemsFromDB and ClearItems replace it with a new
    ''' table, and the dtItems getter creates an empty one on first access if nothing has been
    ''' assigned.
    ''' </summary>
    Private mdtItems As DataTable

    'temp variables to track problems
    Private mintItemLines As Integer
    ''' <summary>
    ''' Text list of warehouse-item keys whose INSERT failed, one "*** whse-item" entry per line.
    ''' The loaders here append to it and do not reset it, so entries build up across loads.
    ''' </summary>
    Private mstrProblemItemLines As String
    ''' <summary>
    ''' Count of failed inserts in the current file load. It is reset to zero together with
    ''' mintItemLines at the start of each load; successful inserts are counted in mintItemLines.
    ''' </summary>
    Private mintProblemItemLines As Integer

#Region "Cleanup"

    ''' <summary>
    ''' Strips the leftover placeholders :T, :CN and :CM from an SQL string, so VALUES (':T',':CN')
    ''' becomes VALUES ('',''). The test is IndexOf &gt; 0, so a string whose only colon is its
    ''' first character comes back unchanged. On an exception the error is logged and str is
    ''' returned as it stood; for a Nothing input that is Nothing.
    ''' </summary>
    Private Function CleanUpClassesSQL(ByVal pstrSQL As String) As String
        Dim str As String = pstrSQL

        Try
            If pstrSQL.IndexOf(":") > 0 Then

                str = str.Replace(":T", "")
                str = str.Replace(":CN", "")
                str = str.Replace(":CM", "")

            Else
                str = pstrSQL
            End If


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)

        End Try

        Return str

    End Function
    ''' <summary>
    ''' Adds a composite ascending index on CLASSES(ClassType, ClsNum) through its own connection.
    ''' It returns True even when CREATE INDEX fails, for instance because the index already exists,
    ''' so a failure shows only in mstrError and the log.
    ''' </summary>
    Public Function CreateClassIndexes() As Boolean
        Dim strSQL As String = ""

        Try

            Using objSqliteConnection As New SQLiteConnection(mstrConn)
                objSqliteConnection.Open()
                Dim ObjCommand As SQLiteCommand = objSqliteConnection.CreateCommand

                strSQL = "CREATE INDEX [IDX_CLASSES_ClassType_ClsNum] ON [CLASSES] ( "
                strSQL &= " [ClassType]  ASC, "
                strSQL &= " [ClsNum]  ASC "
                strSQL &= " )"

                ObjCommand.CommandText = strSQL
                ObjCommand.ExecuteNonQuery()
                ObjCommand.Dispose()

            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create classType, ClsNum idex :" & mstrError)
        End Try

            Return True


    End Function
#End Region

#Region "Items"

    ''' <summary>
    ''' The getter never returns Nothing: a missing table is replaced with an empty DataTable that
    ''' has no columns. Assigning Nothing is allowed and is undone on the next read.
    ''' </summary>
    Public Property dtItems() As DataTable
        Get
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            Return mdtItems
        End Get
        Set(ByVal value As DataTable)
            mdtItems = value
        End Set
    End Property

    ''' <summary>
    ''' Counts rows in the in-memory table, not the database table. Because dtItems creates a table
    ''' on demand, this is 0 before any load. Any exception also yields 0, with the message kept in
    ''' mstrError.
    ''' </summary>
    Public ReadOnly Property intItemCount() As Integer
        Get
            Try
                Return dtItems.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Empties both the in-memory table and the database Items table, dropping and recreating the
    ''' latter with the full column set. Each of the three steps has its own Try, so a failed DROP,
    ''' for example when the table does not exist yet, still lets CREATE run. The result is always
    ''' True.
    ''' </summary>
    Public Function ClearItems() As Boolean

        Dim strSql As String = ""

        Try
            If mdtItems IsNot Nothing Then mdtItems = Nothing
            mdtItems = New DataTable()

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)
        End Try


        Try
            Using objSqliteConnection As New SQLiteConnection(mstrConn)
                objSqliteConnection.Open()
                Dim ObjCommand As SQLiteCommand = objSqliteConnection.CreateCommand

                strSql = "DROP Table Items "

                ObjCommand.CommandText = strSql
                ObjCommand.ExecuteNonQuery()
                ObjCommand.Dispose()
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
        End Try

        Try
            Using objSqliteConnection As New SQLiteConnection(mstrConn)

                objSqliteConnection.Open()
                Dim ObjCommand As SQLiteCommand = objSqliteConnection.CreateCommand

                ' Every column is varchar, including the quantities, so values are stored as the
                ' text cut from the file. The INSERT used by the file loaders fills only the 34
                ' columns up to PHNum. MnfrNum and the later Min, Max and exclusion columns stay
                ' NULL after those loads.
                strSql = "CREATE TABLE ITEMS (Whse varchar(6) NOT NULL , ItemNum varchar(6) NOT NULL , "
                strSql &= "Item varchar(35) NOT NULL , UM1 varchar(3), UM2 varchar(3), UM3 varchar(3), UM4 varchar(3), U1SS varchar(1), "
                strSql &= "U2SS varchar(1), U3SS varchar(1), U4SS varchar(1), QM1 varchar(5), QM2 varchar(5), "
                strSql &= "QM3 varchar(5), QM4 varchar(5), UPC1 varchar(15), UPC2 varchar(15), UPC3 varchar(15), "
                strSql &= "UPC4 varchar(15), RtlPak varchar(10), GuReturn varchar(1), SubItem varchar(6), "
                strSql &= "QOH1 varchar(7), QOH2 varchar(7), QOH3 varchar(7), QOH4 varchar(7), Status varchar(1), "
                strSql &= "StdSell varchar(1), SSUQOH varchar(9), CatNum varchar(2), SCNum varchar(5), PCNum varchar(5), Brand varchar(10), PHNum varchar(4)"
                strSql &= ", MnfrNum varchar(10), SubStatus varchar(1), MinQty1 varchar(5), MinQty2 varchar(5), MinQty3 varchar(5), MinQty4 varchar(5), MinMult1 varchar(1), " 'MnfrNum added 9/29/2020
                strSql &= "MinMult2 varchar(1), MinMult3 varchar(1), MinMult4 varchar(1), MaxAllocQty varchar(5), MaxAllocUnit varchar(1), BkExclude varchar(1), "
                strSql &= "AuthReq varchar(1), PreBkOnly varchar(1), RtlBkExclude varchar(1)); "

                ObjCommand.CommandText = strSql
                ObjCommand.ExecuteNonQuery()
                ObjCommand.Dispose()
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds mdtItems from the Items table, with rows ordered by Whse and then ItemNum. The 35
    ''' names strIDTColumn(0) to strIDTColumn(34) are added as columns before DataTable.Load runs,
    ''' so they come first in the table. Returns False and logs the error on any failure.
    ''' </summary>
    Public Function LoadItemsFromDB() As Boolean
        Dim bIsOk As Boolean = False
        Dim strSql As String = ""

        Try
            If mdtItems IsNot Nothing Then mdtItems = Nothing
            ' The old table is discarded before the query runs. On failure mdtItems therefore
            ' holds an empty or partly filled table, not the earlier data.
            mdtItems = New DataTable()
            Dim objDataReader As SQLiteDataReader

            For i As Integer = 0 To 34
                mdtItems.Columns.Add(strIDTColumn(i))
            Next

            Using objSqliteConnection As New SQLiteConnection(mstrConn)

                objSqliteConnection.Open()
                Dim ObjCommand As SQLiteCommand = objSqliteConnection.CreateCommand

                strSql = "SELECT * FROM Items ORDER BY Whse, ItemNum "

                ObjCommand.CommandText = strSql

                objDataReader = ObjCommand.ExecuteReader()

                mdtItems.Load(objDataReader)

                AddToLog(" Items Loaded: " & mdtItems.Rows.Count)

                ObjCommand.Dispose()

            End Using
            bIsOk = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            bIsOk = False
        End Try
        Return bIsOk
    End Function

    ''' <summary>
    ''' Entry point for a file load. Item indexes are built only when the load reports success, and
    ''' in that case the value returned is the result of the index step.
    ''' </summary>
    Public Function LoadItemsFromFile(ByVal pstrPathFile As String) As Boolean

        Dim bIsOk As Boolean = False
        Try
            'call the very long version
            bIsOk = InternalLoadItemsFromFile(pstrPathFile)

            If bIsOk Then
                bIsOk = CreateItemIndexes()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItemsFromFile " & mstrError)
            bIsOk = False
        End Try
        Return bIsOk
    End Function

    ''' <summary>
    ''' Fixed-width loader with the same field cutting as InternalLoadItemsFromFile, but it opens a
    ''' new connection for every INSERT and uses no transaction, so each row is written on its own.
    ''' It has no JSON path and no handling of the _!_NULL_!_ marker. It returns False only when the
    ''' file cannot be opened or an error occurs outside the read loop.
    ''' </summary>
    Private Function InternalLoadItemsFromFileSave(ByVal pstrPathFile As String) As Boolean

        Dim bIsOk As Boolean = False
        Try

            Dim objStreamReader As StreamReader
            Dim strSql As String = ""
            Dim strSqlStart As String = ""
            Dim strLine As String = ""
            Dim intPos As Integer = 0
            Dim strValue As String = ""
            Dim intLength As Integer = 0
            Dim strWhse As String = ""
            Dim strItem As String = ""

            mintItemLines = 0
            mintProblemItemLines = 0

            objStreamReader = File.OpenText(pstrPathFile)
            ' Every value sits inside single quotes in this template. Each placeholder text occurs
            ' once and none is the start of another, so each Replace touches only its own slot.
            strSql = "INSERT INTO ITEMS (WHSE, ItemNum, Item, UM1, UM2, UM3, UM4, U1SS, U2SS, U3SS, U4SS, QM1, QM2, QM3, QM4, UPC1, UPC2, UPC3, UPC4, RTLPAK, GUReturn, SubItem, QOH1, QOH2, QOH3, QOH4, Status, StdSell, SSUQOH, CatNum, SCNum, PCNum, Brand, PHNum) VALUES (':W',':IN',':IM',':UM1',':UM2',':UM3',':UM4',':U1SS',':U2SS',':U3SS',':U4SS',':QM1',':QM2',':QM3',':QM4',':UPC1',':UPC2',':UPC3',':UPC4',':RP',':GR',':SI',':Q1',':Q2',':Q3',':Q4',':ST',':SS',':SQ',':CN',':SC',':PC',':BN',':PH'); "
            strSqlStart = strSql

            Try

                ' Peek returns -1 at end of file, so the loop runs until the stream is used up.
                Do While objStreamReader.Peek <> -1

                    intPos = 0
                    strLine = objStreamReader.ReadLine

                    ' Blank lines are skipped and not counted.
                    If strLine.Length = 0 Then
                        Continue Do
                    End If

                    strSql = strSqlStart
                    strWhse = ""
                    strItem = ""

                    For i = 0 To 34

                        If i = 0 Then
                            Try

                                ' Field 0 is the record type, and only lines whose first field
                                ' trims to "IB" are loaded. A line too short to hold field 0 makes
                                ' Substring throw, and Exit Do then ends the whole read, not just
                                ' this line.
                                intLength = Val(strIDTColumnLength(i))
                                strValue = strLine.Substring(intPos, intLength)
                                strValue = strValue.PadLeft(intLength)
                                If strValue.Trim <> "IB" Then
                                    Continue Do
                                End If

                            Catch ex As Exception
                                Exit Do
                            End Try
                        Else
                            Try
                                ' Each field starts where the previous one ended, because intPos
                                ' advances by the previous width before the new width is read.
                                ' With widths 2, 3 and 6, field 1 is read from offset 2 and field
                                ' 2 from offset 5. A field that runs past the end of the line
                                ' becomes "?", and every later field on that line also becomes
                                ' "?".
                                intPos = intPos + intLength
                                intLength = Val(strIDTColumnLength(i))
                                strValue = strLine.Substring(intPos, intLength)

                                strValue = strValue.PadLeft(intLength)
                            Catch ex As Exception
                                strValue = "?"
                                strValue = strValue.PadLeft(intLength)
                            End Try
                        End If

                        ' Commas and apostrophes become periods. An apostrophe would otherwise
                        ' close the quoted literal in the INSERT text, so O'BRIEN is stored as
                        ' O.BRIEN.
                        strValue = strValue.Replace(",", ".")
                        strValue = strValue.Replace("'", ".")

                        Select Case i
                            Case 1
                                ' strWhse keeps its padding while strItem is trimmed; both are
                                ' used only for the problem-line report.
                                strWhse = strValue
                                strSql = strSql.Replace(":W", strValue.Trim)
                            Case 2
                                strItem = strValue.Trim
                                strSql = strSql.Replace(":IN", strValue.Trim)
                            Case 3
                                strSql = strSql.Replace(":IM", strValue.Trim)
                            Case 4
                                strSql = strSql.Replace(":UM1", strValue.Trim)
                            Case 5
                                strSql = strSql.Replace(":UM2", strValue.Trim)
                            Case 6
                                strSql = strSql.Replace(":UM3", strValue.Trim)
                            Case 7
                                strSql = strSql.Replace(":UM4", strValue.Trim)
                            Case 8
                                strSql = strSql.Replace(":U1SS", strValue.Trim)
                            Case 9
                                strSql = strSql.Replace(":U2SS", strValue.Trim)
                            Case 10
                                strSql = strSql.Replace(":U3SS", strValue.Trim)
                            Case 11
                                strSql = strSql.Replace(":U4SS", strValue.Trim)
                            Case 12
                                strSql = strSql.Replace(":QM1", strValue.Trim)
                            Case 13
                                strSql = strSql.Replace(":QM2", strValue.Trim)
                            Case 14
                                strSql = strSql.Replace(":QM3", strValue.Trim)
                            Case 15
                                strSql = strSql.Replace(":QM4", strValue.Trim)
                            Case 16
                                strSql = strSql.Replace(":UPC1", strValue.Trim)
                            Case 17
                                strSql = strSql.Replace(":UPC2", strValue.Trim)
                            Case 18
                                strSql = strSql.Replace(":UPC3", strValue.Trim)
                            Case 19
                                strSql = strSql.Replace(":UPC4", strValue.Trim)
                            Case 20
                                strSql = strSql.Replace(":RP", strValue.Trim)
                            Case 21
                                strSql = strSql.Replace(":GR", strValue.Trim)
                            Case 22
                                strSql = strSql.Replace(":SI", strValue.Trim)
                            Case 23
                                strSql = strSql.Replace(":Q1", strValue.Trim)
                            Case 24
                                strSql = strSql.Replace(":Q2", strValue.Trim)
                            Case 25
                                strSql = strSql.Replace(":Q3", strValue.Trim)
                            Case 26
                                strSql = strSql.Replace(":Q4", strValue.Trim)
                            Case 27
                                strSql = strSql.Replace(":ST", strValue.Trim)
                            Case 28
                                strSql = strSql.Replace(":SS", strValue.Trim)
                            Case 29
                                strSql = strSql.Replace(":SQ", strValue.Trim)
                            Case 30
                                ' Lines whose trimmed category is found anywhere inside
                                ' objSettings.strCatsToExclude are skipped without being counted.
                                ' This is a substring test: with an exclusion text of "10,25",
                                ' category "1" also matches, and an empty category always matches
                                ' because IndexOf of an empty string is 0.
                                If objSettings.strCatsToExclude.IndexOf(strValue.Trim) >= 0 Then
                                    Continue Do
                                Else
                                    strSql = strSql.Replace(":CN", strValue.Trim)
                                End If
                            Case 31
                                strSql = strSql.Replace(":SC", strValue.Trim)
                            Case 32
                                strSql = strSql.Replace(":PC", strValue.Trim)
                            Case 33
                                strSql = strSql.Replace(":BN", strValue.Trim)
                            Case 34
                                strSql = strSql.Replace(":PH", strValue.Trim)

                        End Select

                    Next

                    ' A fresh connection is opened and closed for each line. A failed row is
                    ' counted and its key appended. The rethrown "Database is not open" error is
                    ' caught after the loop, which stops the reading but still lets the method
                    ' report True.
                    Try
                        Using objSqliteConnection As New SQLiteConnection(mstrConn)
                            objSqliteConnection.Open()
                            Dim ObjCommand As SQLiteCommand = objSqliteConnection.CreateCommand

                            ObjCommand.CommandText = strSql

                            ObjCommand.ExecuteNonQuery()
                            ObjCommand.Dispose()

                        End Using
                        mintItemLines += 1

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' Only this exact message aborts the load. Any other insert error is
                        ' counted and the loop moves on to the next line.
                        If mstrError = "Database is not open" Then
                            bIsOk = False
                            Throw New Exception(mstrError)
                        End If
                        mintProblemItemLines += 1
                        mstrProblemItemLines &= "*** " & strWhse & "-" & strItem & " " & vbCrLf
                    End Try

                Loop

            Catch ex As Exception
                mstrError = ex.Message
            End Try
            Try
                objStreamReader.Close()

                objStreamReader.Dispose()
                objStreamReader = Nothing

            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Reached whenever the file opened, even if the loop stopped early.
            bIsOk = True

        Catch ex As Exception
            mstrError = ex.Message
            bIsOk = False
            AddToLog("*** " & mstrError)
        End Try
        Return bIsOk
    End Function
    ''' <summary>
    ''' If the upper-cased path contains ".JS" after its first character, the JSON loader is tried
    ''' first. If that fails, the same name with a .DAT extension is read as fixed-width text; any
    ''' other path is read as fixed-width text directly. The fixed-width path adds to Items without
    ''' clearing it, using one connection, one reused command and one transaction, and it returns
    ''' True only if that transaction was committed.
    ''' </summary>
    Private Function InternalLoadItemsFromFile(ByVal pstrPathFile As String) As Boolean

        Dim bIsOk As Boolean = False
        Dim strPathFile As String

        strPathFile = pstrPathFile

        ' Upper-casing makes .js, .json and .JSON match alike. A folder name containing .js also
        ' matches, so for "C:\in\items.json" the JSON load is tried and the fallback is
        ' "C:\in\items.DAT".
        If strPathFile.ToUpper.IndexOf(".JS") > 0 Then
            bIsOk = InternalLoadItemsFromJsonFile(strPathFile)
            If bIsOk Then
                Return True
            Else
                ' The extension is replaced whatever its case, so "ITEMS.JSON" and "items.json"
                ' both become ".DAT" names.
                strPathFile = Path.ChangeExtension(strPathFile, ".DAT")    'look for a dat file if cant load JSon file up
            End If
        End If

        Dim objStreamReader As StreamReader = Nothing
        ' Set only after Commit succeeds and used as the return value. Any exception that ends the
        ' loop makes the load report False, so LoadItemsFromFile skips building the indexes.
        Dim bCommitted As Boolean = False

        Try

            Dim strSql As String = ""
            Dim strSqlStart As String = ""
            Dim strLine As String = ""
            Dim intPos As Integer = 0
            Dim strValue As String = ""
            Dim intLength As Integer = 0
            Dim strWhse As String = ""
            Dim strItem As String = ""


            mintItemLines = 0
            mintProblemItemLines = 0

            objStreamReader = File.OpenText(strPathFile)
            ' use SAVE/BEGIN/COMMIT for speed
            Using objSqliteConnection As New SQLiteConnection(mstrConn)
                objSqliteConnection.Open()
                Dim ObjCommand As SQLiteCommand = objSqliteConnection.CreateCommand

                ' One transaction wraps all the inserts. If the loop throws, Commit is skipped,
                ' and disposing the uncommitted transaction rolls back every row inserted from
                ' this file.
                Dim dbTrans As SQLiteTransaction = objSqliteConnection.BeginTransaction
                Using dbTrans


                    strSql = "INSERT INTO ITEMS (WHSE, ItemNum, Item, UM1, UM2, UM3, UM4, U1SS, U2SS, U3SS, U4SS, QM1, QM2, QM3, QM4, UPC1, UPC2, UPC3, UPC4, RTLPAK, GUReturn, SubItem, QOH1, QOH2, QOH3, QOH4, Status, StdSell, SSUQOH, CatNum, SCNum, PCNum, Brand, PHNum) VALUES (':W',':IN',':IM',':UM1',':UM2',':UM3',':UM4',':U1SS',':U2SS',':U3SS',':U4SS',':QM1',':QM2',':QM3',':QM4',':UPC1',':UPC2',':UPC3',':UPC4',':RP',':GR',':SI',':Q1',':Q2',':Q3',':Q4',':ST',':SS',':SQ',':CN',':SC',':PC',':BN',':PH'); "
                    strSqlStart = strSql

                    Try

                        Do While objStreamReader.Peek <> -1

                            intPos = 0
                            strLine = objStreamReader.ReadLine

                            If strLine.Length = 0 Then
                                Continue Do
                            End If

                            strSql = strSqlStart
                            strWhse = ""
                            strItem = ""

                            For i = 0 To 34

                                If i = 0 Then
                                    Try

                                        ' Field 0 must trim to "IB" or the line is skipped. If the
                                        ' line is shorter than field 0, Exit Do stops all further
                                        ' reading, but the rows inserted so far are still
                                        ' committed below.
                                        intLength = Val(strIDTColumnLength(i))
                                        strValue = strLine.Substring(intPos, intLength)
                                        strValue = strValue.PadLeft(intLength)
                                        If strValue.Trim <> "IB" Then
                                            Continue Do
                                        End If

                                    Catch ex As Exception
                                        Exit Do
                                    End Try
                                Else
                                    Try
                                        ' Offsets add up field by field: with widths 2, 3 and 6,
                                        ' field 2 starts at offset 5. A field running past the
                                        ' line end, and every field after it, is stored as "?".
                                        intPos = intPos + intLength
                                        intLength = Val(strIDTColumnLength(i))
                                        strValue = strLine.Substring(intPos, intLength)

                                        strValue = strValue.PadLeft(intLength)
                                    Catch ex As Exception
                                        strValue = "?"
                                        strValue = strValue.PadLeft(intLength)
                                    End Try
                                End If

                                ' An apostrophe left in a value would end its quoted literal in
                                ' the INSERT, so both apostrophes and commas are turned into
                                ' periods.
                                strValue = strValue.Replace(",", ".")
                                strValue = strValue.Replace("'", ".")

                                Select Case i
                                    Case 1
                                        strWhse = strValue
                                        strSql = strSql.Replace(":W", strValue.Trim)
                                    Case 2
                                        strItem = strValue.Trim
                                        strSql = strSql.Replace(":IN", strValue.Trim)
                                    Case 3
                                        strSql = strSql.Replace(":IM", strValue.Trim)
                                    Case 4
                                        strSql = strSql.Replace(":UM1", strValue.Trim)
                                    Case 5
                                        strSql = strSql.Replace(":UM2", strValue.Trim)
                                    Case 6
                                        strSql = strSql.Replace(":UM3", strValue.Trim)
                                    Case 7
                                        strSql = strSql.Replace(":UM4", strValue.Trim)
                                    Case 8
                                        strSql = strSql.Replace(":U1SS", strValue.Trim)
                                    Case 9
                                        strSql = strSql.Replace(":U2SS", strValue.Trim)
                                    Case 10
                                        strSql = strSql.Replace(":U3SS", strValue.Trim)
                                    Case 11
                                        strSql = strSql.Replace(":U4SS", strValue.Trim)
                                    Case 12
                                        strSql = strSql.Replace(":QM1", strValue.Trim)
                                    Case 13
                                        strSql = strSql.Replace(":QM2", strValue.Trim)
                                    Case 14
                                        strSql = strSql.Replace(":QM3", strValue.Trim)
                                    Case 15
                                        strSql = strSql.Replace(":QM4", strValue.Trim)
                                    Case 16
                                        strSql = strSql.Replace(":UPC1", strValue.Trim)
                                    Case 17
                                        strSql = strSql.Replace(":UPC2", strValue.Trim)
                                    Case 18
                                        strSql = strSql.Replace(":UPC3", strValue.Trim)
                                    Case 19
                                        strSql = strSql.Replace(":UPC4", strValue.Trim)
                                    Case 20
                                        ' The marker _!_NULL_!_ in the retail pack field is stored
                                        ' as a single space instead of the marker text.
                                        If strValue.Trim = "_!_NULL_!_" Then
                                            strSql = strSql.Replace(":RP", " ")
                                        Else
                                            strSql = strSql.Replace(":RP", strValue.Trim)
                                        End If
                                    Case 21
                                        strSql = strSql.Replace(":GR", strValue.Trim)
                                    Case 22
                                        strSql = strSql.Replace(":SI", strValue.Trim)
                                    Case 23
                                        strSql = strSql.Replace(":Q1", strValue.Trim)
                                    Case 24
                                        strSql = strSql.Replace(":Q2", strValue.Trim)
                                    Case 25
                                        strSql = strSql.Replace(":Q3", strValue.Trim)
                                    Case 26
                                        strSql = strSql.Replace(":Q4", strValue.Trim)
                                    Case 27
                                        strSql = strSql.Replace(":ST", strValue.Trim)
                                    Case 28
                                        strSql = strSql.Replace(":SS", strValue.Trim)
                                    Case 29
                                        strSql = strSql.Replace(":SQ", strValue.Trim)
                                    Case 30
                                        ' The exclusion test is a substring search, so category
                                        ' "5" matches an exclusion text of "25", and a blank
                                        ' category always matches because IndexOf("") is 0; such
                                        ' lines are skipped without being counted.
                                        If objSettings.strCatsToExclude.IndexOf(strValue.Trim) >= 0 Then
                                            Continue Do
                                        Else
                                            strSql = strSql.Replace(":CN", strValue.Trim)
                                        End If
                                    Case 31
                                        strSql = strSql.Replace(":SC", strValue.Trim)
                                    Case 32
                                        strSql = strSql.Replace(":PC", strValue.Trim)
                                    Case 33
                                        strSql = strSql.Replace(":BN", strValue.Trim)
                                    Case 34
                                        strSql = strSql.Replace(":PH", strValue.Trim)

                                End Select

                            Next

                            Try
                                ' The single command is reused with new text for each line. SQLite
                                ' transactions cover the whole connection, so these inserts fall
                                ' inside dbTrans.
                                ObjCommand.CommandText = strSql

                                ObjCommand.ExecuteNonQuery()

                                mintItemLines += 1

                            Catch ex As Exception
                                mstrError = ex.Message
                                ' Only this message ends the loop. It skips the commit, so nothing
                                ' from this file is kept; any other insert error is counted and
                                ' the next line is read.
                                If mstrError = "Database is not open" Then
                                    bIsOk = False
                                    Throw New Exception(mstrError)
                                End If
                                mintProblemItemLines += 1
                                mstrProblemItemLines &= "*** " & strWhse & "-" & strItem & " " & vbCrLf
                            End Try

                        Loop

                        ' Reached after the last line or after Exit Do. All rows inserted so far
                        ' are committed, and failed rows are simply absent.
                        dbTrans.Commit()
                        bCommitted = True

                    Catch ex As Exception
                        mstrError = ex.Message
                    End Try


                End Using
                dbTrans.Dispose()
                ObjCommand.Dispose()
                ObjCommand = Nothing

            End Using

            Try
                objStreamReader.Close()

                objStreamReader.Dispose()
                objStreamReader = Nothing

            Catch ex As Exception
                mstrError = ex.Message
            End Try

            bIsOk = bCommitted

        Catch ex As Exception
            mstrError = ex.Message
            bIsOk = False
            AddToLog("*** " & mstrError)
            ' Releases the file when an exception escaped before the normal Close above.
            If objStreamReader IsNot Nothing Then objStreamReader.Dispose()
        End Try
        Return bIsOk

    End Function

    ''' <summary>
    ''' Passes a new local DataTable and Nothing to PopulateItemDataTable. The table is not kept
    ''' afterwards, so only the Boolean result reaches InternalLoadItemsFromFile, where False
    ''' switches to the .DAT file.
    ''' </summary>
    Private Function InternalLoadItemsFromJsonFile(ByVal pstrPathFile As String) As Boolean

        Dim bIsOk As Boolean = False

        Try
            Dim dt As New DataTable

            bIsOk = PopulateItemDataTable(pstrPathFile, dt, Nothing)

        Catch ex As Exception
            mstrError = ex.Message
            bIsOk = False
            AddToLog("*** " & mstrError)
        End Try

        Return bIsOk

    End Function

#End Region

End Class
