' Loads warehouse item records from a JSON file into the SQLite ITEMS table, builds ITEMS indexes,
' prunes class rows that items no longer reference, and manages a scan table both in SQLite and in
' an in-memory DataTable. Every database step opens its own connection from mstrConn and closes it
' before returning. Results still depend on call order: RemoveItemsInExcludedCategories compares
' against whatever ITEMS holds, and the unique index from CreateItemIndexes fails if ITEMS already
' has duplicate warehouse/item pairs. The public methods catch their own errors and report them
' through mstrError and AddToLog. The scan methods keep mdtScans and the Scans table in step:
' ClearScans empties both, and LoadScansFromDB refills the memory copy from the table.
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports System.IO

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json.Linq

Partial Public Class clsSQLDatabase


    ''' <summary>
    ''' Backing store for dtScans. ClearScans and LoadScansFromDB replace it with a new DataTable,
    ''' and the getter creates an empty one on first use, so the property never hands out Nothing.
    ''' </summary>
    Private mdtScans As System.Data.DataTable


    ''' <summary>
    ''' Reads the file at the path given in json, walks its "items" array and inserts each entry as
    ''' one ITEMS row. Each row gets its own connection and transaction, so a bad row is rolled back
    ''' without losing the rows before it. mintItemLines counts committed rows, mintProblemItemLines
    ''' counts rejected ones, and rejected rows are listed in mstrProblemItemLines. Returns True
    ''' once the loop finishes and the Files count is written, or False with the message in
    ''' mstrError and the log if an error escapes.
    ''' </summary>
    Public Function PopulateItemDataTable(json As String, target As DataTable, Optional settings As Newtonsoft.Json.JsonSerializerSettings = Nothing) As Boolean
        Dim strItemSQL As String
        Dim strSQL As String
        Dim blnOK As Boolean = False
        ' strWhse and strItem are kept across loop passes and used only to label a failed insert,
        ' so an item with no "whse" or "item" key is reported under the previous item's values.
        Dim strWhse As String = ""
        Dim strItem As String = ""


        Try

            ' The json argument is used as a file path, not as JSON text; the whole file is read
            ' into memory before parsing.
            Dim reader As New StreamReader(json)
            Dim jsonFile As String
            jsonFile = reader.ReadToEnd()
            reader.Close()

            strItemSQL = "INSERT INTO ITEMS (WHSE, ItemNum, Item, UM1, UM2, UM3, UM4, U1SS, U2SS, U3SS, U4SS, QM1, QM2, QM3, QM4, UPC1, UPC2, UPC3, UPC4, RTLPAK, GUReturn, SubItem, QOH1, QOH2, QOH3, QOH4, Status, StdSell, SSUQOH, CatNum, SCNum, PCNum, Brand, PHNum "
            strItemSQL += ", MnfrNum, SubStatus, MinQty1, MinQty2, MinQty3, MinQty4, MinMult1, MinMult2, MinMult3, MinMult4, MaxAllocQty, MaxAllocUnit, BkExclude, AuthReq, PreBkOnly, RtlBkExclude) "
            strItemSQL += " VALUES (@W,@IN,@IM,@UM1,@UM2,@UM3,@UM4,@U1SS,@U2SS,@U3SS,@U4SS,@QM1,@QM2,@QM3,@QM4,@UPC1,@UPC2,@UPC3,@UPC4,@RP,@GR,@SI,@Q1,@Q2,@Q3,@Q4,@ST,@SS,@SQ,@CN,@SC,@PC,@BN,@PH "
            strItemSQL += " ,@MN,@SBS,@MQ1,@MQ2,@MQ3,@MQ4,@MM1,@MM2,@MM3,@MM4,@MAQ,@MAU,@BKX,@AR,@PBO,@RBX); "

            ' Must list exactly the placeholders in strItemSQL. Each name both seeds itemValues
            ' and becomes a command parameter, so a placeholder added to the SQL but not here is
            ' left unbound.
            Dim strItemParams() As String = {"@W", "@IN", "@IM", "@UM1", "@UM2", "@UM3", "@UM4", "@U1SS", "@U2SS", "@U3SS", "@U4SS", "@QM1", "@QM2", "@QM3", "@QM4", "@UPC1", "@UPC2", "@UPC3", "@UPC4", "@RP", "@GR", "@SI", "@Q1", "@Q2", "@Q3", "@Q4", "@ST", "@SS", "@SQ", "@CN", "@SC", "@PC", "@BN", "@PH", _
                                              "@MN", "@SBS", "@MQ1", "@MQ2", "@MQ3", "@MQ4", "@MM1", "@MM2", "@MM3", "@MM4", "@MAQ", "@MAU", "@BKX", "@AR", "@PBO", "@RBX"}

            strSQL = strItemSQL

            ' The counters restart on each call, but mstrProblemItemLines is not cleared here and
            ' is only appended to below.
            mintItemLines = 0
            mintProblemItemLines = 0

            Dim outerJsonObject As JObject
            outerJsonObject = JsonConvert.DeserializeObject(Of JObject)(jsonFile)



            ' Each child of the "items" token is one item object. If the key is missing, the
            ' indexer gives Nothing, Children throws, and the outer Catch returns False.
            Using items = outerJsonObject("items").Children.GetEnumerator
                While items.MoveNext
                    Dim itemKey As String = ""
                    Dim itemValue As String = ""

                    strSQL = strItemSQL

                    ' Every placeholder starts as an empty string, so keys absent from the JSON
                    ' are inserted as "" rather than NULL.
                    Dim itemValues As New System.Collections.Generic.Dictionary(Of String, String)
                    For Each strParam As String In strItemParams
                        itemValues(strParam) = ""
                    Next

                    ' The item is serialised back to text and re-read token by token: a
                    ' property-name token sets itemKey, and the next token supplies its value. On
                    ' the first pass, before any Read, and on tokens with no value such as
                    ' StartObject, Value.ToString throws and the empty Catch skips that token.
                    ' Example: {"whse":"01","item":"123"} sends "01" to @W and strWhse, then "123"
                    ' to @IN and strItem.
                    Using reader2 As New JsonTextReader(New StringReader(items.Current.ToString))
                        Do
                            Try
                                itemValue = reader2.Value.ToString

                                If reader2.TokenType = JsonToken.PropertyName Then
                                    itemKey = reader2.Value.ToString
                                    itemValue = ""
                                Else
                                    ' Keys not listed here fall through and are ignored; "itemnz"
                                    ' is ignored explicitly.
                                    Select Case itemKey
                                        Case "whse"
                                            strWhse = itemValue
                                            itemValues("@W") = itemValue
                                        Case "item"
                                            strItem = itemValue
                                            itemValues("@IN") = itemValue
                                        Case "desc"
                                            itemValues("@IM") = itemValue
                                        Case "um1"
                                            itemValues("@UM1") = itemValue
                                        Case "um2"
                                            itemValues("@UM2") = itemValue
                                        Case "um3"
                                            itemValues("@UM3") = itemValue
                                        Case "um4"
                                            itemValues("@UM4") = itemValue
                                        Case "sellsts1"
                                            itemValues("@U1SS") = itemValue
                                        Case "sellsts2"
                                            itemValues("@U2SS") = itemValue
                                        Case "sellsts3"
                                            itemValues("@U3SS") = itemValue
                                        Case "sellsts4"
                                            itemValues("@U4SS") = itemValue
                                        Case "mult1"
                                            itemValues("@QM1") = itemValue
                                        Case "mult2"
                                            itemValues("@QM2") = itemValue
                                        Case "mult3"
                                            itemValues("@QM3") = itemValue
                                        Case "mult4"
                                            itemValues("@QM4") = itemValue
                                        Case "upc1"
                                            itemValues("@UPC1") = itemValue
                                        Case "upc2"
                                            itemValues("@UPC2") = itemValue
                                        Case "upc3"
                                            itemValues("@UPC3") = itemValue
                                        Case "upc4"
                                            itemValues("@UPC4") = itemValue
                                        Case "rpackdesc"
                                            ' This marker string is stored as a single space
                                            ' instead of the text itself.
                                            If itemValue = "_!_NULL_!_" Then
                                                itemValues("@RP") = " "
                                            Else
                                                itemValues("@RP") = itemValue
                                            End If
                                        Case "guarrtn"
                                            itemValues("@GR") = itemValue
                                        Case "subitmno"
                                            itemValues("@SI") = itemValue
                                        Case "qoh1"
                                            itemValues("@Q1") = itemValue
                                        Case "qoh2"
                                            itemValues("@Q2") = itemValue
                                        Case "qoh3"
                                            itemValues("@Q3") = itemValue
                                        Case "qoh4"
                                            itemValues("@Q4") = itemValue
                                        Case "ibsts"
                                            itemValues("@ST") = itemValue
                                        Case "ssu"
                                            itemValues("@SS") = itemValue
                                        Case 29
                                            itemValues("@SQ") = itemValue
                                        Case "catno"
                                            ' When IndexOf finds the category, GoTo jumps to
                                            ' Exitthis at the end of the loop body. The item is
                                            ' then neither inserted nor counted, and keys after
                                            ' catno are not read; leaving the Using block this way
                                            ' still disposes reader2.
                                            If objSettings.strCatsToExclude.IndexOf(itemValue) >= 0 Then
                                                GoTo Exitthis
                                            End If
                                            itemValues("@CN") = itemValue
                                        Case "sclass"
                                            itemValues("@SC") = itemValue
                                        Case "pclass"
                                            itemValues("@PC") = itemValue
                                        Case "brand"
                                            itemValues("@BN") = itemValue
                                        Case "pheading"
                                            itemValues("@PH") = itemValue
                                        Case "itemnz"
                                            'do nothing
                                        Case "mfrnum"
                                            itemValues("@MN") = itemValue
                                        Case "substs"
                                            itemValues("@SBS") = itemValue
                                        Case "minqty1"
                                            itemValues("@MQ1") = itemValue
                                        Case "minqty2"
                                            itemValues("@MQ2") = itemValue
                                        Case "minqty3"
                                            itemValues("@MQ3") = itemValue
                                        Case "minqty4"
                                            itemValues("@MQ4") = itemValue
                                        Case "minmult1"
                                            itemValues("@MM1") = itemValue
                                        Case "minmult2"
                                            itemValues("@MM2") = itemValue
                                        Case "minmult3"
                                            itemValues("@MM3") = itemValue
                                        Case "minmult4"
                                            itemValues("@MM4") = itemValue
                                        Case "maxallocqty"
                                            itemValues("@MAQ") = itemValue
                                        Case "maxallocunit"
                                            itemValues("@MAU") = itemValue
                                        Case "bkexcl"
                                            itemValues("@BKX") = itemValue
                                        Case "authreq"
                                            itemValues("@AR") = itemValue
                                        Case "pbkonly"
                                            itemValues("@PBO") = itemValue
                                        Case "retlblexcl"
                                            itemValues("@RBX") = itemValue

                                    End Select
                                End If


                            Catch ex As Exception
                            End Try
                        Loop While reader2.Read

                    End Using


                    ' One connection and one transaction per item. The command and its parameter
                    ' list are new each time, so no values carry over between items.
                    Using conn As New SQLiteConnection(mstrConn)

                        conn.Open()

                        Dim cmd As SQLiteCommand
                        cmd = conn.CreateCommand

                        Dim trans As SQLiteTransaction

                        ' Start a local transaction
                        trans = conn.BeginTransaction

                        ' Assign transaction object for a pending local transaction
                        Using trans

                            Try
                                cmd.CommandText = strSQL
                                For Each strParam As String In strItemParams
                                    ' AddWithValue binds every value as a string, whatever the
                                    ' column's declared type.
                                    cmd.Parameters.AddWithValue(strParam, itemValues(strParam))
                                Next
                                cmd.ExecuteNonQuery()
                                ' The commit comes after a successful insert, so mintItemLines
                                ' counts only committed rows.
                                trans.Commit()

                                mintItemLines += 1
                            Catch ex As Exception
                                mstrError = ex.Message
                                ' Only this exact message aborts the whole load: it is rethrown
                                ' past this handler to the outer Catch, which returns False. Any
                                ' other failure, such as a constraint violation, rolls back just
                                ' this row, counts it and moves on to the next item.
                                If mstrError = "Database is not open" Then
                                    blnOK = False
                                    Throw New System.Exception(mstrError)
                                End If
                                trans.Rollback()
                                mintProblemItemLines += 1
                                ' Each rejected row adds one line such as "*** 01-123 " followed
                                ' by CRLF, using the last warehouse and item values seen.
                                mstrProblemItemLines += "*** " & strWhse & "-" & strItem & " " & vbCrLf
                            End Try
                        End Using
                    End Using

' Target of the category-exclusion jump; the While loop then moves to the next item.
Exitthis:

                End While

            End Using


            ' Writes the committed row count to the ITEMS.JS row of the Files table. Skipped and
            ' rejected items are not included; for example, 100 items with 3 excluded and 2
            ' rejected give Lines = 95.
            Using connr As New SQLiteConnection(mstrConn)

                connr.Open()


                Dim cmdr As SQLiteCommand
                cmdr = connr.CreateCommand

                cmdr.CommandText = "Update Files Set Lines = " & mintItemLines.ToString & " where Filename = 'ITEMS.JS'"
                cmdr.ExecuteNonQuery()

            End Using




            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : PopulateDataTable " & mstrError)
            blnOK = False
        End Try

        Return blnOK

    End Function

    ''' <summary>
    ''' Removes each ":name" token that matches an ITEMS placeholder name and leaves the rest of the
    ''' text as it was. The colon test only decides whether the replacements run, so text whose only
    ''' colon is at index 0 comes back unchanged. Errors are logged, and the text as processed so
    ''' far is returned.
    ''' </summary>
    Private Function CleanUpItemSQL(ByVal pstrSQL As String) As String
        Dim strSQL As String = pstrSQL
        Dim VarPosition As Integer

        Try
            VarPosition = pstrSQL.IndexOf(":")

            If VarPosition > 0 Then 'it has unsubstituted data
                strSQL = strSQL.Replace(":W", "")
                strSQL = strSQL.Replace(":IN", "")
                strSQL = strSQL.Replace(":IM", "")
                strSQL = strSQL.Replace(":UM1", "")
                strSQL = strSQL.Replace(":UM2", "")
                strSQL = strSQL.Replace(":UM3", "")
                strSQL = strSQL.Replace(":UM4", "")
                strSQL = strSQL.Replace(":U1SS", "")
                strSQL = strSQL.Replace(":U2SS", "")
                strSQL = strSQL.Replace(":U3SS", "")
                strSQL = strSQL.Replace(":U4SS", "")
                strSQL = strSQL.Replace(":QM1", "")
                strSQL = strSQL.Replace(":QM2", "")
                strSQL = strSQL.Replace(":QM3", "")
                strSQL = strSQL.Replace(":QM4", "")
                strSQL = strSQL.Replace(":UPC1", "")
                strSQL = strSQL.Replace(":UPC2", "")
                strSQL = strSQL.Replace(":UPC3", "")
                strSQL = strSQL.Replace(":UPC4", "")
                strSQL = strSQL.Replace(":RP", "")
                strSQL = strSQL.Replace(":GR", "")
                strSQL = strSQL.Replace(":SI", "")
                strSQL = strSQL.Replace(":ST", "")
                strSQL = strSQL.Replace(":Q1", "")
                strSQL = strSQL.Replace(":Q2", "")
                strSQL = strSQL.Replace(":Q3", "")
                strSQL = strSQL.Replace(":Q4", "")
                strSQL = strSQL.Replace(":SS", "")
                strSQL = strSQL.Replace(":SQ", "")
                strSQL = strSQL.Replace(":CN", "")
                strSQL = strSQL.Replace(":SC", "")
                strSQL = strSQL.Replace(":PC", "")
                strSQL = strSQL.Replace(":BN", "")
                strSQL = strSQL.Replace(":PH", "")
                strSQL = strSQL.Replace(":MN", "")
                strSQL = strSQL.Replace(":SBS", "")
                strSQL = strSQL.Replace(":MQ1", "")
                strSQL = strSQL.Replace(":MQ2", "")
                strSQL = strSQL.Replace(":MQ3", "")
                strSQL = strSQL.Replace(":MQ4", "")
                strSQL = strSQL.Replace(":MM1", "")
                strSQL = strSQL.Replace(":MM2", "")
                strSQL = strSQL.Replace(":MM3", "")
                strSQL = strSQL.Replace(":MM4", "")
                strSQL = strSQL.Replace(":MAQ", "")
                strSQL = strSQL.Replace(":MAU", "")
                strSQL = strSQL.Replace(":BKX", "")
                strSQL = strSQL.Replace(":AR", "")
                strSQL = strSQL.Replace(":PBO", "")
                strSQL = strSQL.Replace(":RBX", "")

            Else
                strSQL = pstrSQL
            End If


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try

        Return strSQL
    End Function

    ''' <summary>
    ''' Creates three ITEMS indexes, each in its own Try and connection. A failure, such as an index
    ''' that already exists or duplicate rows blocking the unique index, is logged and the next
    ''' index is still attempted. Always returns True, so failures show only in the log and
    ''' mstrError.
    ''' </summary>
    Public Function CreateItemIndexes() As Boolean
        Dim strSQL As String = ""

        Try

            Using conn As New SQLiteConnection(mstrConn)

                conn.Open()

                Dim cmd2create As SQLiteCommand

                cmd2create = conn.CreateCommand

                ' Unique on warehouse plus item number, so creation fails if ITEMS holds the same
                ' pair twice. Once the index exists, later duplicate inserts in
                ' PopulateItemDataTable are rejected and counted as problem lines.
                strSQL = "CREATE UNIQUE INDEX [IDX_ITEMS_Whse_ItemNum] ON [ITEMS] ( "
                strSQL += " [Whse]  asc, "
                strSQL += " [ItemNum]  asc "
                strSQL += " )"

                cmd2create.CommandText = strSQL
                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()

            End Using


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create whse: itemnum idex :" & mstrError)
        End Try

        Try

            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim cmd2create As SQLiteCommand


                cmd2create = conn.CreateCommand

                ' Non-unique, so the same item number may appear under several warehouses.
                strSQL = "CREATE INDEX  [IDX_ITEMS_ItemNum] ON [ITEMS] ( "
                strSQL += " [ItemNum]  ASC "
                strSQL += " )"

                cmd2create.CommandText = strSQL
                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()

            End Using


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create itemnum idex :" & mstrError)
        End Try



        Try

            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim cmd2create As SQLiteCommand


                cmd2create = conn.CreateCommand


                strSQL = "CREATE INDEX [IDX_ITEMS_Item] ON [ITEMS] ( "
                strSQL += " [Item]  ASC "
                strSQL += " )"


                cmd2create.CommandText = strSQL
                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create itemnum idex :" & mstrError)
        End Try


        Return True

    End Function

    ''' <summary>
    ''' Deletes rows from classes whose number no longer appears in ITEMS for the matching class
    ''' type. Each of the three types runs in its own Try and connection. Run it after ITEMS is
    ''' loaded: items skipped for excluded categories leave their classes unreferenced, and this
    ''' removes them. Always returns True.
    ''' </summary>
    Public Function RemoveItemsInExcludedCategories() As Boolean
        Dim strSQL As String = ""

        Try

            Using conn As New SQLiteConnection(mstrConn)


                conn.Open()

                Dim cmd2create As SQLiteCommand
                cmd2create = conn.CreateCommand

                ' Class type SC is matched against items.scnum; PC and IH below use pcnum and
                ' phnum. By SQL rules, a NULL in the subquery column makes NOT IN true for no row,
                ' so nothing of that type is deleted.
                strSQL = "Delete from classes where classtype = 'SC' and clsnum not in (select distinct scnum from items) "

                cmd2create.CommandText = strSQL

                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()


            End Using

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
        End Try

        Try

            Using conn As New SQLiteConnection(mstrConn)


                conn.Open()


                Dim cmd2create As SQLiteCommand

                cmd2create = conn.CreateCommand


                strSQL = "Delete from classes where classtype = 'PC' and clsnum not in (select distinct pcnum from items) "

                cmd2create.CommandText = strSQL
                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
        End Try

        Try

            Using conn As New SQLiteConnection(mstrConn)


                conn.Open()


                Dim cmd2create As SQLiteCommand

                cmd2create = conn.CreateCommand


                strSQL = "Delete from classes where classtype = 'IH' and clsnum not in (select distinct phnum from items) "

                cmd2create.CommandText = strSQL
                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()

            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The getter creates an empty table when the field is unset. Setting Nothing is allowed, and
    ''' the next Get replaces it with a new table.
    ''' </summary>
    Public Property dtScans As DataTable
        Get
            If mdtScans Is Nothing Then mdtScans = New DataTable
            Return mdtScans
        End Get
        Set(value As DataTable)
            mdtScans = value
        End Set
    End Property

    ''' <summary>
    ''' Counts rows in the in-memory table only, not in the Scans table. Returns 0 and records the
    ''' message if the count throws.
    ''' </summary>
    Public ReadOnly Property intScanCount As Integer
        Get
            Try
                Return dtScans.Rows.Count                            'use the dataset ( which is either memory or dbase depending on load) 
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get

    End Property


    ''' <summary>
    ''' Resets both stores: the in-memory table becomes a new empty one, and the SQLite Scans table
    ''' is dropped and recreated empty. Each step has its own Try, so a failed DROP, for example
    ''' when the table does not exist, is logged and CREATE still runs. Always returns True.
    ''' </summary>
    Public Function ClearScans() As Boolean
        Dim strSQL As String = ""

        Try
            If Not mdtScans Is Nothing Then
                mdtScans = Nothing
            End If
            ' The new table has no columns; LoadScansFromDB adds them before loading.
            mdtScans = New DataTable
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)

        End Try


        Try

            Using conn As New SQLiteConnection(mstrConn)


                conn.Open()

                Dim cmd2create As SQLiteCommand
                cmd2create = conn.CreateCommand


                ' SQLite table names are case-insensitive, so ScanS here and SCANS below name the
                ' same table.
                strSQL = "DROP Table ScanS "

                cmd2create.CommandText = strSQL

                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()


            End Using

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
        End Try


        Try

            Using conn As New SQLiteConnection(mstrConn)


                conn.Open()


                Dim cmd2create As SQLiteCommand

                cmd2create = conn.CreateCommand


                ' Six columns, matching the six columns LoadScansFromDB adds before loading.
                strSQL = "CREATE TABLE SCANS (UPC varchar(15) NOT NULL , ItemNum varchar(6) NOT NULL , Unit varchar(1) NOT NULL , EffDt varchar(8), Seqno varchar(3), Status varchar(1)); "

                cmd2create.CommandText = strSQL
                cmd2create.ExecuteNonQuery()

                cmd2create.Dispose()

            End Using

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Rebuilds mdtScans from scratch with six columns named by strSDTColumn, then fills it with
    ''' every Scans row sorted by UPC and logs the count. If the read fails, it returns False with
    ''' mstrError set and leaves mdtScans holding only the empty columns.
    ''' </summary>
    Public Function LoadScansFromDB() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Dim rdr As SQLiteDataReader


        Try

            If Not mdtScans Is Nothing Then
                mdtScans = Nothing
            End If
            mdtScans = New DataTable

            Dim intCount As Integer = 0
            ' Runs for intCount 0 through 5, so six columns are added and strSDTColumn needs at
            ' least six entries.
            Do While intCount <= 5
                mdtScans.Columns.Add(strSDTColumn(intCount))
                intCount = intCount + 1
            Loop


            Using conn As New SQLiteConnection(mstrConn)


                conn.Open()


                Dim cmd As SQLiteCommand
                cmd = conn.CreateCommand

                strSQL = "SELECT * FROM Scans ORDER BY UPC "

                cmd.CommandText = strSQL
                rdr = cmd.ExecuteReader()


                ' Load copies all the reader's rows into the prepared table.
                mdtScans.Load(rdr)
                AddToLog(" Scans Loaded: " & mdtScans.Rows.Count)
                cmd.Dispose()

            End Using

            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadScans " & mstrError)
            blnOK = False

        End Try

        Return blnOK

    End Function

    ''' <summary>
    ''' Builds the scan indexes only if the file load reports success. The result is False if either
    ''' step returns False or throws.
    ''' </summary>
    Public Function LoadScansFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            blnOK = InternalLoadScansFromFile(pstrPathFile)
            If blnOK = True Then
                blnOK = CreateScanIndexes()
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadScans " & mstrError)
            blnOK = False

        End Try

        Return blnOK

    End Function


End Class
