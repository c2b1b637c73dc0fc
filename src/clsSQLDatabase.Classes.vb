Imports System.Data.SQLite
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Holds the Classes rows in memory. LoadClassesFromDB replaces it with a new table that has
    ''' three named columns. ClearClasses replaces it with an empty table that has no columns at
    ''' all.
    ''' </summary>
    Private mdtClasses As DataTable                     ' Class Data Table
    ''' <summary>
    ''' Running total of CLASSES rows inserted by the loaders in this file. The loaders only add to
    ''' it and none of them resets it, so the figure PopulateClassesDataTable writes to the Files
    ''' table includes rows counted in earlier loads.
    ''' </summary>
    Private mintClassLines As Integer
    ''' <summary>
    ''' Text log of failed inserts, one "*** " entry per failure, each ending in a newline. It is
    ''' only ever appended to here, so entries from earlier loads stay in it.
    ''' </summary>
    Private mstrProblemClassLines As String
    ''' <summary>
    ''' Counts failures across every record type. The per-type failure counts are kept separately
    ''' below.
    ''' </summary>
    Private mintProblemClassLines As Integer

    ''' <summary>
    ''' Per-type counters, one pair for each record type: categories, subcategories, product codes,
    ''' brands and price heads. Each loader zeroes its own pair on entry, so the pair describes only
    ''' the latest load of that type.
    ''' </summary>
    Private mintCatLines As Integer
    Private mintProbCatLines As Integer
    Private mintSCLines As Integer
    Private mintProbSCLines As Integer
    Private mintPCLines As Integer
    Private mintProbPCLines As Integer
    Private mintBRLines As Integer
    Private mintProbBRLines As Integer
    Private mintPHLines As Integer
    Private mintProbPHLines As Integer

    ''' <summary>
    ''' Returns the number of rows in the named table. It returns 0 when the table exists but is
    ''' empty, and -1 when the connection or the SELECT fails, for example because the table does
    ''' not exist.
    ''' </summary>
    Public Function DoesTableExist(ByVal pstrTableName) As Integer
        DoesTableExist = -1
        Dim strSQL As String = ""
        Dim dt As New DataTable
        Try
            Using SQLConn As New SQLiteConnection(strConn)
                SQLConn.Open()
                Dim sqlComm As SQLiteCommand = SQLConn.CreateCommand
                ' The count comes from loading every row into dt, so the time and memory used grow
                ' with the size of the table.
                strSQL = "SELECT * FROM " & pstrTableName
                sqlComm.CommandText = strSQL
                Dim sqlDR As SQLiteDataReader = sqlComm.ExecuteReader
                ' A failure while loading rows is swallowed here. Once the SELECT has succeeded,
                ' the method reports however many rows dt holds rather than -1.
                Try
                    dt.Load(sqlDR)
                Catch ex As Exception

                End Try
                DoesTableExist = dt.Rows.Count
                AddToLog(pstrTableName & " Loaded: " & DoesTableExist)
                sqlComm.Dispose()
                sqlComm = Nothing
                dt = Nothing
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DoesTableExist: " & pstrTableName & ": " & mstrError)
            DoesTableExist = -1
        End Try

    End Function
    Public Property dtClasses As DataTable
        Get
            ' Creates an empty table on first access, so callers never get Nothing. intClassCount
            ' relies on this to report 0 before any load.
            If mdtClasses Is Nothing Then mdtClasses = New DataTable
            Return mdtClasses
        End Get

        Set(ByVal value As DataTable)
            mdtClasses = value
        End Set
    End Property
    Public ReadOnly Property intClassCount As Integer
        Get
            Try
                ' Before LoadClassesFromDB runs, this is 0 because the getter supplies an empty
                ' table.
                intClassCount = dtClasses.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intClassCount = 0
            End Try

        End Get

    End Property

    ''' <summary>
    ''' Resets the in-memory table, drops CLASSES and recreates it empty, in three independent
    ''' steps. Each failure is only logged and the next step still runs, so a missing table on a
    ''' first run does not stop the create. The result is always True.
    ''' </summary>
    Public Function ClearClasses() As Boolean
        Dim strSQL As String = ""
        Try
            If mdtClasses IsNot Nothing Then mdtClasses = Nothing
            ' The new table has no columns. LoadClassesFromDB builds its own table with columns
            ' before loading.
            mdtClasses = New DataTable
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear local data table :" & mstrError)
        End Try

        Try
            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Dim sqlComm As SQLiteCommand = SQLConn.CreateCommand
                strSQL = "DROP Table Classes "
                sqlComm.CommandText = strSQL
                sqlComm.ExecuteNonQuery()
                sqlComm.Dispose()
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't clear data table :" & mstrError)
        End Try

        Try
            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Dim sqlComm As SQLiteCommand = SQLConn.CreateCommand
                ' The table has no key, so loading the same file twice without calling this first
                ' stores every class twice. SQLite does not enforce VARCHAR lengths, so the
                ' 10-character brand numbers read by InternalLoadBRsFromFile are stored whole in
                ' ClsNum.
                strSQL = "CREATE TABLE CLASSES (ClassType VARCHAR(2)  NOT NULL,ClsNum vARCHAR(6)  NOT NULL,ClsName vARCHAR(35)  NOT NULL)"

                sqlComm.CommandText = strSQL
                sqlComm.ExecuteNonQuery()
                sqlComm.Dispose()
            End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create data table :" & mstrError)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Replaces mdtClasses with a fresh copy of CLASSES. It returns False if opening, querying or
    ''' loading fails, and the error message is kept in mstrError.
    ''' </summary>
    Public Function LoadClassesFromDB() As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = ""

        Try
            If mdtClasses IsNot Nothing Then mdtClasses = Nothing
            mdtClasses = New DataTable
            ' Columns 0 to 2 from strClassDTColumn are added before Load, so the table has its
            ' three named columns before any row arrives.
            For i As Integer = 0 To 2
                mdtClasses.Columns.Add(strClassDTColumn(i))
            Next
            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Dim sqlComm As SQLiteCommand = SQLConn.CreateCommand
                ' Rows come back grouped by ClassType and sorted by name within each group.
                ' Consumers of dtClasses therefore see, for example, all "BR" rows before the "IC"
                ' rows.
                strSQL = "SELECT * FROM Classes ORDER BY ClassType, ClsName "

                sqlComm.CommandText = strSQL
                Dim sqlDR As SQLiteDataReader = sqlComm.ExecuteReader

                mdtClasses.Load(sqlDR)

                AddToLog(" Classes Loaded: " & mdtClasses.Rows.Count)
                sqlComm.Dispose()
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadClassesFromDB " & mstrError)
            blnOK = False
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' Chooses the loader by file name. A path containing ".JS" after its first character, in any
    ''' case, goes to the JSON loader. If that fails, the same path with a .DAT extension is read by
    ''' the five fixed-width loaders, so CLASSES.JS becomes CLASSES.DAT.
    ''' </summary>
    Public Function LoadClassesFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            'NEW METHOD - USING JSON FILE FROM ZALVERIA
            If pstrPathFile.ToUpper.IndexOf(".JS") > 0 Then
                ' A successful JSON load returns at once, so CreateClassIndexes runs only on the
                ' fixed-width path.
                If InternalLoadClassesFromJsonFile(pstrPathFile) Then
                    Return True
                Else
                    'JSON file not loaded - falls back to the DAT file (OLD METHOD)
                    pstrPathFile = Path.ChangeExtension(pstrPathFile, ".DAT")
                End If
            End If

            ' CATEGORIES
            blnOK = InternalLoadCatsFromFile(pstrPathFile)
            ' SUBCATEGORIES
            blnOK = InternalLoadSCsFromFile(pstrPathFile) And blnOK
            ' PRODUCT CODES
            blnOK = InternalLoadPCsFromFile(pstrPathFile) And blnOK
            ' BRANDS
            blnOK = InternalLoadBRsFromFile(pstrPathFile) And blnOK
            ' PRICE HEADS
            blnOK = InternalLoadPHsFromFile(pstrPathFile) And blnOK

            ' blnOK is True only if all five loaders succeeded. VB's And evaluates both operands,
            ' so every loader runs even after an earlier one fails. The indexes are built only
            ' when none of them failed.
            If blnOK Then
                blnOK = CreateClassIndexes()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadClassesFromFile " & mstrError)
            blnOK = False
        End Try


        Return blnOK
    End Function
    ''' <summary>
    ''' Reads the fixed-width file and keeps only lines whose zero-based characters 48-49 are "IC".
    ''' For each such line it takes a 2-character number at 68 and a 35-character name at 70 and
    ''' builds one INSERT. All the INSERTs then run as a single batch inside one transaction.
    ''' </summary>
    Private Function InternalLoadCatsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False
        ' Values are spliced into this text by Replace on the :T, :CN and :CM markers. For that
        ' reason, commas and apostrophes in the name are turned into periods below before it is
        ' placed inside the quotes.
        Dim strSQL As String = "INSERT INTO CLASSES " &
                            "(ClassType, ClsNum, ClsName) " &
                            "VALUES (':T',':CN',':CM'); "

        Dim strBaseSQL As String = strSQL
        Dim intCount As Integer = 0
        Dim FILE_NAME As String
        Dim strLine As String
        Dim strIdentifier As String = ""
        Dim strClassNumber As String = ""
        Dim strClassName As String = ""
        mintCatLines = 0
        mintProbCatLines = 0
        Dim objReader As StreamReader = Nothing

        Try
            FILE_NAME = pstrPathFile

            objReader = File.OpenText(FILE_NAME)
            Dim sbLines As New Text.StringBuilder

            ' Peek returns -1 at end of file, so the loop reads every line, including blank ones,
            ' which the identifier check then skips.
            Do While objReader.Peek() <> -1
                strSQL = strBaseSQL
                strLine = objReader.ReadLine()
                Try
                    ' Substring throws when the line is shorter than 50 characters, and the
                    ' identifier then becomes empty. A 40-character line is therefore skipped
                    ' instead of stopping the load.
                    strIdentifier = strLine.Substring(48, 2)
                Catch ex As Exception
                    strIdentifier = ""
                End Try
                If strIdentifier = "IC" Then

                    ' An "IC" line shorter than 105 characters makes these calls throw to the
                    ' outer Catch before any insert runs. In that case nothing from the file is
                    ' stored and the method returns False.
                    strClassNumber = strLine.Substring(68, 2)
                    strClassName = strLine.Substring(70, 35)
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")
                    strSQL = strSQL.Replace(":T", strIdentifier)
                    strSQL = strSQL.Replace(":CN", strClassNumber)
                    strSQL = strSQL.Replace(":CM", strClassName.Trim)
                    ' Each statement ends in a semicolon and a newline, so the builder holds a
                    ' script of one INSERT per matching line.
                    sbLines.Append(strSQL & vbNewLine)

                End If

            Loop
            Try
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message

            End Try


            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Using t As SQLiteTransaction = SQLConn.BeginTransaction
                    Using sqlComm As SQLiteCommand = SQLConn.CreateCommand

                        Try


                            ' The whole script runs as one command. On success, intCount is the
                            ' row count that ExecuteNonQuery reports for the batch. On any error,
                            ' the Catch counts a single problem for the entire script.
                            sqlComm.CommandText = sbLines.ToString
                            intCount = sqlComm.ExecuteNonQuery()
                            mintClassLines += intCount
                            mintCatLines += intCount
                        Catch ex As Exception

                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbCatLines += 1
                            ' The entry names the identifier and number of the last line read from
                            ' the file, whichever statement actually failed.
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & strIdentifier & "-" & strClassNumber & " " & vbNewLine
                        End Try
                    End Using
                    ' Commit runs even after the Catch above, so rows the script inserted before
                    ' an error are kept.
                    t.Commit()
                End Using
            End Using
            ' True means the file was read and a commit was attempted. An insert error alone does
            ' not make this False; it shows only in the problem counters.
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            blnOK = False
            AddToLog("*** " & mstrError)
            If objReader IsNot Nothing Then objReader.Close()
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' Passes the path to PopulateClassesDataTable along with a new DataTable that the call does
    ''' not fill. The rows go straight into CLASSES.
    ''' </summary>
    Private Function InternalLoadClassesFromJsonFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False

        Try
            Dim dtClassJson As New DataTable

            blnOK = PopulateClassesDataTable(pstrPathFile, dtClassJson, Nothing)

        Catch ex As Exception
            mstrError = ex.Message
            blnOK = False
            AddToLog("*** " & mstrError)
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' The json argument is a file path, and the file must hold an object with a "classes" array.
    ''' Each element becomes one CLASSES row, inserted on its own connection and transaction. At the
    ''' end, the running total is written to the Files row for CLASSES.JS.
    ''' </summary>
    Public Function PopulateClassesDataTable(ByVal json As String, target As DataTable, Optional settings As JsonSerializerSettings = Nothing) As Boolean

        Dim blnOK As Boolean = False
        Dim strSQL As String = ""
        Dim strBaseSQL As String = ""

        Try
            Dim sr As StreamReader = New StreamReader(json)
            Dim jstr As String = sr.ReadToEnd()
            sr.Close()

            strSQL = "INSERT INTO CLASSES " &
                     "(ClassType, ClsNum, ClsName) " &
                     "VALUES (':T',':CN',':CM'); "

            strBaseSQL = strSQL
            ' Only the category counters are reset here. Rows are counted in mintClassLines, which
            ' carries over from earlier loads.
            mintCatLines = 0
            mintProbCatLines = 0
            Dim o As JObject = JsonConvert.DeserializeObject(Of JObject)(jstr)
            ' read classes and insert them into the CLASSES table
            For Each child As JToken In o("classes").Children
                Dim strParam As String = ""
                Dim strValue As String = ""
                strSQL = strBaseSQL
                ' Each element is re-read token by token. A property name sets strParam, and the
                ' next value token is applied under that name. Tokens with no value, such as
                ' StartObject, throw in ToString and are skipped by the empty Catch.
                Using reader As JsonReader = New JsonTextReader(New StringReader(child.ToString))
                    Do
                        Try
                            strValue = reader.Value.ToString
                            If reader.TokenType = JsonToken.PropertyName Then
                                strParam = reader.Value.ToString
                                strValue = ""
                            Else
                                ' Each Replace consumes its marker, so the first type key in an
                                ' element decides the row. For
                                ' {"cat":"05","sc":"0510","desc":"X"}, "cat" sets type IC and
                                ' number 05, and the later "sc" finds no :T or :CN left to
                                ' replace.
                                If strParam = "cat" Then
                                    strSQL = strSQL.Replace(":T", "IC")
                                    strSQL = strSQL.Replace(":CN", strValue)
                                ElseIf strParam = "sc" Then
                                    strSQL = strSQL.Replace(":T", "SC")
                                    strSQL = strSQL.Replace(":CN", strValue)
                                ElseIf strParam = "pc" Then
                                    strSQL = strSQL.Replace(":T", "PC")
                                    strSQL = strSQL.Replace(":CN", strValue)
                                ElseIf strParam = "ph" Then
                                    strSQL = strSQL.Replace(":T", "IH")
                                    strSQL = strSQL.Replace(":CN", strValue)
                                ElseIf strParam = "brand" Then
                                    strSQL = strSQL.Replace(":T", "BR")
                                    strSQL = strSQL.Replace(":CN", strValue)
                                ElseIf strParam = "desc" Then
                                    ' The desc value fills :CM. Keys other than the six listed
                                    ' here are ignored.
                                    strSQL = strSQL.Replace(":CM", strValue)
                                End If

                            End If
                        Catch ex As Exception

                        End Try
                    Loop While reader.Read()
                End Using

                ' CleanUpClassesSQL is applied once per element, after every token of that element
                ' has been handled.
                strSQL = CleanUpClassesSQL(strSQL)
                ' Each element gets a new connection and transaction, so a failed insert rolls
                ' back only that element and the loop moves on to the next.
                Using SQLConn As New SQLiteConnection(mstrConn)
                    SQLConn.Open()
                    Dim sqlComm As SQLiteCommand = SQLConn.CreateCommand()
                    Using t As SQLiteTransaction = SQLConn.BeginTransaction

                        Try
                            sqlComm.CommandText = strSQL
                            sqlComm.ExecuteNonQuery()
                            t.Commit()
                            mintClassLines += 1
                        Catch ex As Exception
                            mstrError = ex.Message
                            ' Only this exact message ends the whole load, through the outer
                            ' Catch, which logs it and returns False. Any other error rolls back
                            ' the row and counts it as a problem line.
                            If mstrError = "Database is not open" Then
                                blnOK = False
                                Throw New Exception(mstrError)
                            End If
                            t.Rollback()
                            mintProblemClassLines += 1
                        End Try

                    End Using
                End Using
            Next
            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Dim sqlCommand As SQLiteCommand = SQLConn.CreateCommand
                ' Updates an existing Files row whose Filename is CLASSES.JS. If there is no such
                ' row, nothing is written and no error arises.
                sqlCommand.CommandText = "Update Files Set Lines = " & mintClassLines.ToString & " where Filename = 'CLASSES.JS'"
                sqlCommand.ExecuteNonQuery()
            End Using

            ' Returns True even when some rows failed. Those failures show only in
            ' mintProblemClassLines.
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : PopulateClassesDataTable " & mstrError)
            blnOK = False

        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' Subcategory loader for "SC" lines, taking a 5-character number at 68 and a 35-character name
    ''' at 73. Unlike the other loaders, it does not trim the name, and it runs each statement as a
    ''' separate command with no explicit transaction.
    ''' </summary>
    Private Function InternalLoadSCsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = "INSERT INTO CLASSES " &
                            "(ClassType, ClsNum, ClsName) " &
                            "VALUES (':T',':CN',':CM'); "

        Dim strBaseSQL As String = strSQL
        Dim FILE_NAME As String
        Dim strLine As String
        Dim strIdentifier As String = ""
        Dim strClassNumber As String = ""
        Dim strClassName As String = ""
        Dim objReader As StreamReader = Nothing
        mintSCLines = 0
        mintProbSCLines = 0

        Try
            FILE_NAME = pstrPathFile

            objReader = File.OpenText(FILE_NAME)
            Dim sbLines As New Text.StringBuilder

            Do While objReader.Peek() <> -1
                strSQL = strBaseSQL
                strLine = objReader.ReadLine()
                Try
                    strIdentifier = strLine.Substring(48, 2)
                Catch ex As Exception
                    strIdentifier = ""
                End Try
                If strIdentifier = "SC" Then

                    ' An "SC" line shorter than 108 characters throws here. The load then ends
                    ' with False before any insert.
                    strClassNumber = strLine.Substring(68, 5)
                    strClassName = strLine.Substring(73, 35)
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")
                    strSQL = strSQL.Replace(":T", strIdentifier)
                    strSQL = strSQL.Replace(":CN", strClassNumber)
                    strSQL = strSQL.Replace(":CM", strClassName)
                    sbLines.Append(strSQL & vbNewLine)

                End If

            Loop
            Try
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message

            End Try


            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                ' The script is split back into single statements, so each one succeeds or fails
                ' on its own and one bad line does not cost the others.
                Dim arrLines() As String = sbLines.ToString.Split(vbCrLf)
                For Each line As String In arrLines

                    Using sqlComm As SQLiteCommand = SQLConn.CreateCommand

                        sqlComm.CommandText = line
                        Try
                            sqlComm.ExecuteNonQuery()
                            ' Counts each statement that ran without error, not the number of rows
                            ' affected.
                            mintClassLines += 1
                            mintSCLines += 1
                        Catch ex As Exception
                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbSCLines += 1
                            ' The full failing SQL text is logged, not just the identifier and
                            ' number.
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & line & " " & vbNewLine
                        End Try
                    End Using
                Next
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            blnOK = False
            AddToLog("*** " & mstrError)
            If objReader IsNot Nothing Then objReader.Close()
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' Product code loader for "PC" lines, taking a 5-character number at 68 and a 35-character
    ''' name at 73. The name is trimmed before insert. Like the category loader, it runs everything
    ''' as one batch in one transaction.
    ''' </summary>
    Private Function InternalLoadPCsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = "INSERT INTO CLASSES " &
                            "(ClassType, ClsNum, ClsName) " &
                            "VALUES (':T',':CN',':CM'); "

        Dim strBaseSQL As String = strSQL
        Dim intCount As Integer = 0
        Dim FILE_NAME As String
        Dim strLine As String
        Dim strIdentifier As String = ""
        Dim strClassNumber As String = ""
        Dim strClassName As String = ""
        mintPCLines = 0
        mintProbPCLines = 0
        Dim objReader As StreamReader = Nothing

        Try
            FILE_NAME = pstrPathFile

            objReader = File.OpenText(FILE_NAME)
            Dim sbLines As New Text.StringBuilder

            Do While objReader.Peek() <> -1
                strSQL = strBaseSQL
                strLine = objReader.ReadLine()
                Try
                    strIdentifier = strLine.Substring(48, 2)
                Catch ex As Exception
                    strIdentifier = ""
                End Try
                If strIdentifier = "PC" Then

                    ' A "PC" line shorter than 108 characters throws here. The method then returns
                    ' False with nothing inserted.
                    strClassNumber = strLine.Substring(68, 5)
                    strClassName = strLine.Substring(73, 35)
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")
                    strSQL = strSQL.Replace(":T", strIdentifier)
                    strSQL = strSQL.Replace(":CN", strClassNumber)

                    strSQL = strSQL.Replace(":CM", strClassName.Trim)
                    sbLines.Append(strSQL & vbNewLine)

                End If

            Loop
            Try
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message

            End Try


            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Using t As SQLiteTransaction = SQLConn.BeginTransaction
                    Using sqlComm As SQLiteCommand = SQLConn.CreateCommand

                        Try


                            ' After an error, the Catch records one problem for the whole batch,
                            ' and the Commit below keeps whatever ran before the error.
                            sqlComm.CommandText = sbLines.ToString
                            intCount = sqlComm.ExecuteNonQuery()
                            mintClassLines += intCount
                            mintPCLines += intCount
                        Catch ex As Exception

                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbPCLines += 1
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & strIdentifier & "-" & strClassNumber & " " & vbNewLine
                        End Try
                    End Using
                    t.Commit()
                End Using
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            blnOK = False
            AddToLog("*** " & mstrError)
            If objReader IsNot Nothing Then objReader.Close()
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' Brand loader for "BR" lines, taking a 10-character number at 68 and a 26-character name at
    ''' 78. Both values are trimmed. Brands are the only type whose number is trimmed, so padding in
    ''' the wider number field is not stored.
    ''' </summary>
    Private Function InternalLoadBRsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = "INSERT INTO CLASSES " &
                            "(ClassType, ClsNum, ClsName) " &
                            "VALUES (':T',':CN',':CM'); "

        Dim strBaseSQL As String = strSQL
        Dim intCount As Integer = 0
        Dim FILE_NAME As String
        Dim strLine As String
        Dim strIdentifier As String = ""
        Dim strClassNumber As String = ""
        Dim strClassName As String = ""
        mintBRLines = 0
        mintProbBRLines = 0
        Dim objReader As StreamReader = Nothing

        Try
            FILE_NAME = pstrPathFile

            objReader = File.OpenText(FILE_NAME)
            Dim sbLines As New Text.StringBuilder

            Do While objReader.Peek() <> -1
                strSQL = strBaseSQL
                strLine = objReader.ReadLine()
                Try
                    strIdentifier = strLine.Substring(48, 2)
                Catch ex As Exception
                    strIdentifier = ""
                End Try
                If strIdentifier = "BR" Then

                    ' A "BR" line must be at least 104 characters long. A shorter one makes these
                    ' calls throw, and the method returns False with nothing inserted.
                    strClassNumber = strLine.Substring(68, 10)
                    strClassName = strLine.Substring(78, 26)
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")
                    strSQL = strSQL.Replace(":T", strIdentifier)

                    strSQL = strSQL.Replace(":CN", strClassNumber.Trim)
                    strSQL = strSQL.Replace(":CM", strClassName.Trim)
                    sbLines.Append(strSQL & vbNewLine)

                End If

            Loop
            Try
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message

            End Try


            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Using t As SQLiteTransaction = SQLConn.BeginTransaction
                    Using sqlComm As SQLiteCommand = SQLConn.CreateCommand

                        Try


                            sqlComm.CommandText = sbLines.ToString
                            intCount = sqlComm.ExecuteNonQuery()
                            mintClassLines += intCount
                            mintBRLines += intCount
                        Catch ex As Exception

                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbBRLines += 1
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & strIdentifier & "-" & strClassNumber & " " & vbNewLine
                        End Try
                    End Using
                    t.Commit()
                End Using
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            blnOK = False
            AddToLog("*** " & mstrError)
            If objReader IsNot Nothing Then objReader.Close()
        End Try

        Return blnOK
    End Function
    ''' <summary>
    ''' Price head loader for "IH" lines, taking a 4-character number at 68 and a 35-character name
    ''' at 72. These rows use the same "IH" type that the JSON loader gives to its "ph" key.
    ''' </summary>
    Private Function InternalLoadPHsFromFile(ByVal pstrPathFile As String) As Boolean
        Dim blnOK As Boolean = False
        Dim strSQL As String = "INSERT INTO CLASSES " &
                            "(ClassType, ClsNum, ClsName) " &
                            "VALUES (':T',':CN',':CM'); "

        Dim strBaseSQL As String = strSQL
        Dim intCount As Integer = 0
        Dim FILE_NAME As String
        Dim strLine As String
        Dim strIdentifier As String = ""
        Dim strClassNumber As String = ""
        Dim strClassName As String = ""
        mintPHLines = 0
        mintProbPHLines = 0
        Dim objReader As StreamReader = Nothing

        Try
            FILE_NAME = pstrPathFile

            objReader = File.OpenText(FILE_NAME)
            Dim sbLines As New Text.StringBuilder

            Do While objReader.Peek() <> -1
                strSQL = strBaseSQL
                strLine = objReader.ReadLine()
                Try
                    strIdentifier = strLine.Substring(48, 2)
                Catch ex As Exception
                    strIdentifier = ""
                End Try
                If strIdentifier = "IH" Then

                    ' An "IH" line shorter than 107 characters throws here. The load then ends
                    ' with False before any insert.
                    strClassNumber = strLine.Substring(68, 4)
                    strClassName = strLine.Substring(72, 35)
                    strClassName = strClassName.Replace(",", ".")
                    strClassName = strClassName.Replace("'", ".")
                    strSQL = strSQL.Replace(":T", strIdentifier)

                    strSQL = strSQL.Replace(":CN", strClassNumber)
                    strSQL = strSQL.Replace(":CM", strClassName.Trim)
                    sbLines.Append(strSQL & vbNewLine)

                End If

            Loop
            Try
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            Catch ex As Exception
                mstrError = ex.Message

            End Try


            Using SQLConn As New SQLiteConnection(mstrConn)
                SQLConn.Open()
                Using t As SQLiteTransaction = SQLConn.BeginTransaction
                    Using sqlComm As SQLiteCommand = SQLConn.CreateCommand

                        Try


                            ' The whole script runs as one command. A failure counts a single
                            ' problem, and Commit still keeps whatever ran before the error.
                            sqlComm.CommandText = sbLines.ToString
                            intCount = sqlComm.ExecuteNonQuery()
                            mintClassLines += intCount
                            mintPHLines += intCount
                        Catch ex As Exception

                            mstrError = ex.Message
                            mintProblemClassLines += 1
                            mintProbPHLines += 1
                            mstrProblemClassLines = mstrProblemClassLines & "*** " & strIdentifier & "-" & strClassNumber & " " & vbNewLine
                        End Try
                    End Using
                    t.Commit()
                End Using
            End Using
            blnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            blnOK = False
            AddToLog("*** " & mstrError)
            If objReader IsNot Nothing Then objReader.Close()
        End Try

        Return blnOK
    End Function


End Class
