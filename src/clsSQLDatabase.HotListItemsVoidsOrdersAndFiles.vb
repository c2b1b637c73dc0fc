' Imports comma-delimited text files into SQLite tables and caches query results in DataTables, as
' part of the database wrapper class. The hot list and voids loaders read a file with
' TextFieldParser, skip short rows and header rows, bind each row's fields to a parameterized
' INSERT, and keep counts and text of good and failed rows in class fields that callers read
' afterwards. ClearVoids and ClearFiles drop and recreate their tables, so they run before a fresh
' load. Orders and file metadata are pulled into mdtOrders and mdtFiles, and objFile searches
' mdtFiles, so a load that fills mdtFiles must come before it. Failures are stored in mstrError
' and written with AddToLog, and the public methods report them as a False result rather than
' throwing.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SQLite
Imports Newtonsoft.Json

Partial Public Class clsSQLDatabase

#Region "CLASS DECLARATIONS"

#Region "FILE IMPORTS"

    'CLASS VARIABLES

    Private mintHotListItemLines As Integer
    ''' <summary>
    ''' One "*** Whse-Item" line per hot list item row whose insert failed, joined with CRLF; both
    ''' item loaders reset it at the start of each run.
    ''' </summary>
    Private mstrProblemHotListItemLines As String
    ''' <summary>
    ''' Number of hot list item rows that failed to insert; rows skipped as short or as headers are
    ''' not counted here.
    ''' </summary>
    Private mintProblemHotListItemLines As Integer

#End Region

#Region "VOIDS FILE IMPORTS"

    'CLASS VARIABLES
    Private mintVoidsLines As Integer
    ''' <summary>
    ''' One "*** MFG-ProgramName" line per voids row that failed; reset at the start of each voids
    ''' file load.
    ''' </summary>
    Private mstrProblemVoidsLines As String
    ''' <summary>
    ''' Count of voids rows that failed, including rows too short for the fifteen fields the insert
    ''' reads.
    ''' </summary>
    Private mintProblemVoidsLines As Integer

#End Region

#Region "ORDERS SECTION"
    'CLASS VARIABLES
    Private mdtOrders As DataTable
    ''' <summary>
    ''' Reader handed out as-is through objOrders.
    ''' </summary>
    Private mobjOrders As SQLiteDataReader

#End Region

#Region "FILE LOADS"

    'CLASS VARIABLES
    Private mdtFiles As DataTable
    ''' <summary>
    ''' Rebuilt as a new clsCDRFile on every read of objFile, so an object returned earlier is not
    ''' updated by later lookups.
    ''' </summary>
    Private mobjFile As clsCDRFile

#End Region

#End Region

#Region "HotList FILE: Hotlists"

    ''' <summary>
    ''' Reads "ID,HotList" rows and inserts them into HotLists on one connection inside one
    ''' transaction that is committed after the last row. Returns True once the file is read and
    ''' committed, even when some rows failed; those are only counted and listed in the problem
    ''' fields.
    ''' </summary>
    Private Function InternalLoadHotListFromFileSave(ByVal pstrPathFile As String) As Boolean

        ' Stays False if the parser or connection cannot be created, because the outer Catch then
        ' returns without reaching the True assignment.
        InternalLoadHotListFromFileSave = False

        Try
            ' A missing or unreadable file throws here and ends in the outer Catch, so nothing is
            ' inserted.
            Using objReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)
            Dim strFieldData() As String
            Dim strSQL As String = ""
            Dim strSQLTemplate As String = ""
            Dim objCmd As SQLiteCommand
            Dim objTransaction As SQLiteTransaction

            'Create connection
            Using objConn As New SQLiteConnection(mstrConn)
                ' One open connection for the whole file lets every insert share the single
                ' transaction below.
                objConn.Open()

                'Create the commands
                objCmd = objConn.CreateCommand

                'Start a local transaction
                objTransaction = objConn.BeginTransaction

                'Begin Transaction
                Using objTransaction

                    'Make sure that database insert code matches reader code below
                    strSQL = "INSERT INTO HotLists (ID, HotList) VALUES (@ID,@HL); "
                    ' The template is copied back into strSQL for each row, so each insert always
                    ' runs the same statement text.
                    strSQLTemplate = strSQL

                    'Setup Reader
                    objReader.TextFieldType = FieldType.Delimited
                    ' Fields are split on commas; TextFieldParser treats a quoted field as one
                    ' value by default, so a comma inside quotes does not start a new field.
                    objReader.SetDelimiters(",")

                    'Init counters
                    mstrProblemHotListLines = ""
                    ' Counters are reset per load, so the accessors report only the latest file.
                    mintHotListLines = 0
                    mintProblemHotListLines = 0

                    'Parse it.
                    While objReader.EndOfData = False
                        Try
                            strFieldData = objReader.ReadFields
                            ' Rows with fewer than two fields are skipped silently and are not
                            ' counted as problems.
                            If strFieldData.Length < 2 Then Continue While 'not enough values found to import any records
                            ' The heading row is recognised only when its first field is exactly
                            ' "ID"; any other first value is inserted as data.
                            If strFieldData(0) = "ID" Then Continue While 'Heading
                            Try
                                If Not strFieldData Is Nothing Then
                                    strSQL = strSQLTemplate
                                    ' The same command object is reused for every row, so its
                                    ' parameters must be cleared first or AddWithValue would keep
                                    ' appending duplicates of @ID and @HL.
                                    objCmd.Parameters.Clear()
                                    objCmd.Parameters.AddWithValue("@ID", strFieldData(0))
                                    objCmd.Parameters.AddWithValue("@HL", strFieldData(1))
                                    objCmd.CommandText = strSQL
                                    objCmd.ExecuteNonQuery()
                                    ' The good-row count rises only after ExecuteNonQuery returns
                                    ' without an exception.
                                    mintHotListLines += 1
                                End If
                            Catch ex As Exception
                                ' A failing insert, for example a key that already exists, is
                                ' counted and listed as "*** ID-HotList" while the loop goes on
                                ' with the next row.
                                mintProblemHotListLines += 1
                                mstrProblemHotListLines &= "*** " & strFieldData(0).ToString & "-" & strFieldData(1).ToString & " " & vbCrLf
                            End Try
                        Catch ex As Exception
                            ' Errors from ReadFields itself, such as a malformed line, land here:
                            ' only the message is kept, the row is not counted, and the loop keeps
                            ' reading.
                            mstrError = ex.Message
                        End Try
                    End While

                    'done with object
                    objCmd.Dispose()
                    ' The command is disposed before the commit, once no more rows will use it.
                    objCmd = Nothing
                    'complete transaction - commit
                    objTransaction.Commit()

                End Using
                'dispose of object
                objTransaction.Dispose()

                'close
                objReader.Dispose()
            End Using

            'finished
            'set return value
            InternalLoadHotListFromFileSave = True
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            ' An exception before the commit leaves the transaction uncommitted, and disposing it
            ' by leaving the Using block rolls back the rows inserted so far.
            InternalLoadHotListFromFileSave = False
            AddToLog("*** " & mstrError)
        End Try

    End Function

#End Region

#Region "HOTLIST FILE: HotListItems"

    ''' <summary>
    ''' Loads one hot list item file into HotListItems, taking the hot list ID from the file name.
    ''' Each row is inserted on its own new connection with no explicit transaction, so rows already
    ''' inserted remain when a later row or the whole load fails. Returns True when the whole file
    ''' was read.
    ''' </summary>
    Private Function InternalLoadHotListItemsFromFile(ByVal pstrPathFile As String) As Boolean

        InternalLoadHotListItemsFromFile = False

        Try
            Using objReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)
            Dim strFieldData() As String
            Dim strSQL As String = ""
            Dim strSQLTemplate As String = ""
            Dim strHL As String = ""
            Dim strItem As String = ""

            'Pull the Hot List number from the file name
            strHL = (objSettings.strDACOfficePath & "\" & Path.GetFileName(pstrPathFile)).Replace(objSettings.strDACOfficePath, "")
            strHL = strHL.Replace("\HL", "")
            ' Continuing the example, "\HL123.CSV" loses "\HL" and then ".CSV", giving ID "123";
            ' Replace is case-sensitive, so a file named "HL123.csv" keeps ".csv" in its ID.
            strHL = strHL.Replace(".CSV", "")

            'Make sure that database insert code matches reader code below
            strSQL = "INSERT INTO HotListItems (ID, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item) VALUES (@ID,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM); "
            strSQLTemplate = strSQL

            'Setup Reader
            objReader.TextFieldType = FieldType.Delimited
            ' Same comma splitting as the other loaders; the column order must match the @W to @IM
            ' bindings below.
            objReader.SetDelimiters(",")

            'Init counters
            mstrProblemHotListItemLines = ""
            ' The item counters are shared with InternalLoadHotListItemsFromFileSAVE, so they
            ' describe whichever loader ran last.
            mintHotListItemLines = 0
            mintProblemHotListItemLines = 0

            'Parse it.
            While objReader.EndOfData = False
                Try
                    strFieldData = objReader.ReadFields
                    ' At least eight fields are required because index 7, the item description, is
                    ' the highest one read.
                    If strFieldData.Length < 8 Then Continue While 'not enough values found to import any records
                    ' A header row is recognised only by a first field of exactly "WHSE".
                    If strFieldData(0) = "WHSE" Then Continue While 'Heading
                    Try
                        If Not strFieldData Is Nothing Then
                            strSQL = strSQLTemplate
                            ' The description is trimmed and has every apostrophe removed, so the
                            ' stored Item can differ from the file text; the problem list still
                            ' shows the raw field.
                            strItem = strFieldData(7).Trim
                            strItem = strItem.Replace("'", "")
                            Try
                                ' Opening a connection per row costs more per insert but means
                                ' each row commits on its own.
                                Using objConn As New SQLiteConnection(mstrConn)
                                    objConn.Open()
                                    ' A fresh command per row starts with no parameters, so no
                                    ' Parameters.Clear is needed here.
                                    Dim objCmd As SQLiteCommand = objConn.CreateCommand
                                    'Insert
                                    objCmd.CommandText = strSQL
                                    'Values
                                    objCmd.Parameters.AddWithValue("@ID", strHL)
                                    objCmd.Parameters.AddWithValue("@W", strFieldData(0))
                                    objCmd.Parameters.AddWithValue("@Cat", strFieldData(1))
                                    objCmd.Parameters.AddWithValue("@SC", strFieldData(2))
                                    objCmd.Parameters.AddWithValue("@PC", strFieldData(3))
                                    objCmd.Parameters.AddWithValue("@B", strFieldData(4))
                                    objCmd.Parameters.AddWithValue("@PH", strFieldData(5))
                                    objCmd.Parameters.AddWithValue("@IN", strFieldData(6))
                                    objCmd.Parameters.AddWithValue("@IM", strItem)
                                    objCmd.ExecuteNonQuery()
                                    mintHotListItemLines += 1
                                    'dispose of object
                                    objCmd.Dispose()
                                End Using
                            Catch ex As Exception
                                ' The insert error is kept in mstrError, so after the loop
                                ' mstrError holds the last row-level message.
                                mstrError = ex.Message
                                'close DB if something went wrong
                                If mstrError = "Database is not open" Then
                                    InternalLoadHotListItemsFromFile = False
                                    Throw New Exception(mstrError)
                                End If
                                mintProblemHotListItemLines += 1
                                ' Any other insert error only marks the row as a problem, listed
                                ' as "*** Whse-Item", and the next row is read.
                                mstrProblemHotListItemLines &= "*** " & strFieldData(0).ToString & "-" & strFieldData(7).ToString & " " & vbCrLf
                            End Try

                        End If
                    Catch ex As Exception When ex.Message <> "Database is not open"
                        ' Catches errors in this row block outside the insert's own Try, again
                        ' counting the row as a problem unless the message is "Database is not
                        ' open".
                        mintProblemHotListItemLines += 1
                        mstrProblemHotListItemLines &= "*** " & strFieldData(0).ToString & "-" & strFieldData(7).ToString & " " & vbCrLf
                    End Try
                Catch ex As Exception When ex.Message <> "Database is not open"
                    ' Errors from ReadFields are recorded without counting a problem row, and
                    ' reading continues with the next line.
                    mstrError = ex.Message
                End Try
            End While

            'close
            objReader.Dispose()

            'finished
            'set return value
            InternalLoadHotListItemsFromFile = True
            End Using

        Catch ex As Exception
            ' Reached from a failure to open the file or from the rethrown "Database is not open";
            ' rows inserted before that point stay in the table.
            mstrError = ex.Message
            InternalLoadHotListItemsFromFile = False
            AddToLog("*** " & mstrError)
        End Try

    End Function

    ''' <summary>
    ''' Loads the same eight-column item file as InternalLoadHotListItemsFromFile, but on one
    ''' connection in one transaction that is committed at the end, and it stores the description
    ''' field exactly as read, without trimming or removing apostrophes.
    ''' </summary>
    Private Function InternalLoadHotListItemsFromFileSAVE(ByVal pstrPathFile As String) As Boolean

        InternalLoadHotListItemsFromFileSAVE = False

        Try
            Using objReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)
            Dim strFieldData() As String
            Dim strSQL As String = ""
            Dim strSQLTemplate As String = ""
            Dim strHL As String = ""
            Dim objCmd As SQLiteCommand
            Dim objTransaction As SQLiteTransaction

            'Pull the Hot List number from the file name
            strHL = pstrPathFile.Replace(objSettings.strDACOfficePath, "")
            strHL = strHL.Replace("\HL", "")
            strHL = strHL.Replace(".CSV", "")

            'Create connection
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()

                'Create the commands
                objCmd = objConn.CreateCommand

                'Start a local transaction
                objTransaction = objConn.BeginTransaction

                'Begin Transaction
                Using objTransaction

                    'Make sure that database insert code matches reader code below
                    strSQL = "INSERT INTO HotListItems (ID, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item) VALUES (@ID,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM); "
                    strSQLTemplate = strSQL

                    'Setup Reader
                    objReader.TextFieldType = FieldType.Delimited
                    ' Comma-delimited, with field positions matching the parameter list below.
                    objReader.SetDelimiters(",")

                    'Init counters
                    mstrProblemHotListItemLines = ""
                    mintHotListItemLines = 0
                    ' Counters reset so the item accessors report only this run.
                    mintProblemHotListItemLines = 0

                    'Parse it.
                    While objReader.EndOfData = False
                        Try
                            strFieldData = objReader.ReadFields
                            ' Rows with fewer than eight fields are skipped because index 7 is
                            ' read for @IM.
                            If strFieldData.Length < 8 Then Continue While 'not enough values found to import any records
                            If strFieldData(0) = "WHSE" Then Continue While 'Heading
                            Try
                                If Not strFieldData Is Nothing Then
                                    strSQL = strSQLTemplate
                                    'Values
                                    objCmd.Parameters.Clear()
                                    objCmd.Parameters.AddWithValue("@ID", strHL)
                                    objCmd.Parameters.AddWithValue("@W", strFieldData(0))
                                    objCmd.Parameters.AddWithValue("@Cat", strFieldData(1))
                                    objCmd.Parameters.AddWithValue("@SC", strFieldData(2))
                                    objCmd.Parameters.AddWithValue("@PC", strFieldData(3))
                                    objCmd.Parameters.AddWithValue("@B", strFieldData(4))
                                    objCmd.Parameters.AddWithValue("@PH", strFieldData(5))
                                    objCmd.Parameters.AddWithValue("@IN", strFieldData(6))
                                    objCmd.Parameters.AddWithValue("@IM", strFieldData(7))
                                    'Insert
                                    objCmd.CommandText = strSQL
                                    objCmd.ExecuteNonQuery()
                                    ' Counted only when the insert raised no exception.
                                    mintHotListItemLines += 1
                                End If
                            Catch ex As Exception
                                mintProblemHotListItemLines += 1
                                ' A failed row is listed as "*** Whse-Item" and the loop continues
                                ' inside the same transaction.
                                mstrProblemHotListItemLines &= "*** " & strFieldData(0).ToString & "-" & strFieldData(7).ToString & " " & vbCrLf
                            End Try
                        Catch ex As Exception
                            ' Parse errors keep only their message; the row is neither inserted
                            ' nor counted.
                            mstrError = ex.Message
                        End Try
                    End While

                    'dispose of object
                    objCmd.Dispose()
                    ' Released before the commit, once all rows have been sent.
                    objCmd = Nothing
                    'complete transaction - commit
                    objTransaction.Commit()
                End Using
                'dispose of object
                objTransaction.Dispose()

                'close
                objReader.Dispose()
            End Using

            'finished
            'set return value
            InternalLoadHotListItemsFromFileSAVE = True
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            ' Failing before the commit leaves the transaction to roll back when disposed, so none
            ' of this file's rows are kept.
            InternalLoadHotListItemsFromFileSAVE = False
            AddToLog("*** " & mstrError)
        End Try

    End Function

#End Region

#Region "VOIDS"

#Region "VOIDS ACCESSORS"

    ''' <summary>
    ''' Rows loaded by the last voids file import, or the table row count when LoadVoidsCountFromDB
    ''' ran later, since both write mintVoidsLines.
    ''' </summary>
    Public ReadOnly Property intVoidsLines() As Integer
        Get
            Try
                intVoidsLines = mintVoidsLines
            Catch ex As Exception
                mstrError = ex.Message
                intVoidsLines = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Failed voids rows from the last file import; reading the field cannot realistically throw,
    ''' so the Catch branch is only a fallback to 0.
    ''' </summary>
    Public ReadOnly Property intProblemVoidsLines() As Integer
        Get
            Try
                intProblemVoidsLines = mintProblemVoidsLines
            Catch ex As Exception
                mstrError = ex.Message
                mintProblemVoidsLines = 0
                intProblemVoidsLines = mintProblemVoidsLines
            End Try
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Drops and recreates the Voids table so the next import starts empty. A failure to drop or to
    ''' create is only logged, so True means the connection opened, not that the table was rebuilt.
    ''' </summary>
    Public Function ClearVoids() As Boolean

        ClearVoids = False
        Dim strSQL As String = ""

        Try
            Using objConn As New SQLiteConnection(mstrConn)

                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                'DELETE any records already there
                strSQL = "DROP TABLE Voids "
                ' On a first run the table may not exist yet; the DROP error is logged and
                ' creation still goes ahead.
                Try
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table voids. " & mstrError)
                End Try
                'CREATE Table
                strSQL = "CREATE TABLE Voids (" & _
                                "MFG varchar(40) NOT NULL, " & _
                                "ProgramName varchar(60) NOT NULL, " & _
                                "ProgramNum varchar(10) NOT NULL, " & _
                                "Qualification varchar(60) NOT NULL, " & _
                                "Product varchar(40) NOT NULL, " & _
                                "UPC varchar(15) NOT NULL, " & _
                                "SKU varchar(6) NOT NULL, " & _
                                "ChainID varchar(6) NOT NULL, " & _
                                "StoreID varchar(6) NOT NULL, " & _
                                "StoreName varchar(40) NOT NULL, " & _
                                "Address varchar(40) NOT NULL, " & _
                                "City varchar(20) NOT NULL, " & _
                                "State varchar(2) NOT NULL, " & _
                                "Zip varchar(12) NOT NULL, " & _
                                "Rep varchar(30) NOT NULL)"

                ' Every column is NOT NULL, so the insert must bind all fifteen values; SQLite
                ' does not enforce the varchar lengths, so longer text is still stored.
                Try
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table voids. " & mstrError)
                End Try

            End Using

            ClearVoids = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : ClearHotlist " & mstrError)
            ClearVoids = False

        End Try

    End Function

    ''' <summary>
    ''' Sets mintVoidsLines to the number of rows now in Voids and logs it, replacing any count left
    ''' by a file import. Returns False when the query fails, for example when the table does not
    ''' exist.
    ''' </summary>
    Public Function LoadVoidsCountFromDB() As Boolean
        LoadVoidsCountFromDB = False
        Dim strSQL As String = ""

        Try
            Dim objData As SQLiteDataReader
            Using objConn As New SQLiteConnection(mstrConn)

                'Make connection
                objConn.Open()
                'Create the commands
                Dim objCmd As SQLiteCommand = objConn.CreateCommand

                strSQL = "SELECT count(*) FROM Voids "

                objCmd.CommandText = strSQL
                ' count(*) always returns exactly one row, so the single Read needs no check.
                objData = objCmd.ExecuteReader
                objData.Read()
                ' The count comes back as a 64-bit integer and is narrowed to Integer through the
                ' late-bound conversion that Option Strict Off allows.
                mintVoidsLines = objData.Item(0)
                AddToLog(" Voids Loaded: " & mintVoidsLines)
                objData.Close()

                objCmd.Dispose()
            End Using

            LoadVoidsCountFromDB = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : LoadVoidsCountFromDB " & mstrError)
            LoadVoidsCountFromDB = False

        End Try

    End Function

    ''' <summary>
    ''' Public entry point that also logs any exception that escapes the internal loader and turns
    ''' it into a False result.
    ''' </summary>
    Public Function LoadVoidsFromFile(ByVal pstrPathFile As String) As Boolean

        LoadVoidsFromFile = False
        Try
            LoadVoidsFromFile = InternalLoadVoidsFromFile(pstrPathFile)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoidsFromFile " & mstrError)
            LoadVoidsFromFile = False
        End Try

    End Function

    ''' <summary>
    ''' Imports a fifteen-column voids file into Voids on one connection inside one transaction
    ''' committed after the last row. The SKU is normalised to a six-digit zero-padded string; rows
    ''' that fail are counted and listed, and the result is True whenever the file was read to the
    ''' end.
    ''' </summary>
    Private Function InternalLoadVoidsFromFile(ByVal pstrPathFile As String) As Boolean

        InternalLoadVoidsFromFile = False

        Try
            Using objReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)
            Dim strFieldData() As String
            Dim strSQL As String = ""
            Dim strSQLTemplate As String = ""
            Dim objCmd As SQLiteCommand
            Dim objTransaction As SQLiteTransaction
            ' Holds the SKU as a number so that it can be re-padded, dropping any original leading
            ' zeros or spaces.
            Dim intSKU As Integer = 0

            'Create connection
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()

                'Create the commands
                objCmd = objConn.CreateCommand

                'Start a local transaction
                objTransaction = objConn.BeginTransaction

                'Begin Transaction
                Using objTransaction

                    'Make sure that database insert code matches reader code below
                    strSQL = "INSERT INTO Voids (" & _
                                    "Mfg, " & _
                                    "ProgramName, " & _
                                    "ProgramNum, " & _
                                    "Qualification, " & _
                                    "Product, " & _
                                    "UPC, " & _
                                    "SKU, " & _
                                    "ChainID, " & _
                                    "StoreID, " & _
                                    "StoreName, " & _
                                    "Address, " & _
                                    "City, " & _
                                    "State, " & _
                                    "Zip, " & _
                                    "Rep) " & _
                                    "VALUES (" & _
                                    "@MFG," & _
                                    "@PNM," & _
                                    "@PNU," & _
                                    "@Q," & _
                                    "@PRO," & _
                                    "@U," & _
                                    "@SKU," & _
                                    "@CHN," & _
                                    "@SID," & _
                                    "@SNM," & _
                                    "@ADD," & _
                                    "@CTY," & _
                                    "@ST," & _
                                    "@Z," & _
                                    "@REP); "
                    ' The column and parameter order above must match the field positions bound
                    ' below, from index 0 for Mfg to index 14 for Rep.
                    strSQLTemplate = strSQL

                    'Setup Reader
                    objReader.TextFieldType = FieldType.Delimited
                    ' Comma-delimited; quoted addresses or names that contain commas stay one
                    ' field.
                    objReader.SetDelimiters(",")

                    'Init counters
                    mstrProblemVoidsLines = ""
                    mintVoidsLines = 0
                    ' Reset so intVoidsLines and intProblemVoidsLines describe only this file.
                    mintProblemVoidsLines = 0

                    'Parse it.
                    While Not objReader.EndOfData
                        Try
                            strFieldData = objReader.ReadFields
                            ' Only rows with fewer than two fields are skipped; a row with two to
                            ' fourteen fields reaches the bindings, fails on a missing index, and
                            ' is counted as a problem row.
                            If strFieldData.Length < 2 Then Continue While 'not enough values found to import any records
                            ' The header is recognised only by a first field of exactly "MFG".
                            If strFieldData(0) = "MFG" Then Continue While 'Heading
                            Try
                                If Not strFieldData Is Nothing Then
                                    strSQL = strSQLTemplate

                                    'Values
                                    objCmd.Parameters.Clear()
                                    objCmd.Parameters.AddWithValue("@MFG", strFieldData(0))
                                    objCmd.Parameters.AddWithValue("@PNM", strFieldData(1))
                                    objCmd.Parameters.AddWithValue("@PNU", strFieldData(2))
                                    objCmd.Parameters.AddWithValue("@Q", strFieldData(3))
                                    objCmd.Parameters.AddWithValue("@PRO", strFieldData(4))
                                    objCmd.Parameters.AddWithValue("@U", strFieldData(5))
                                    ' Worked example: "123" becomes 123 and then "000123", and
                                    ' "00045" becomes "000045"; a non-numeric SKU throws here and
                                    ' the row becomes a problem row, while a value over six digits
                                    ' such as "1234567" is kept at full length.
                                    intSKU = CInt(strFieldData(6))
                                    objCmd.Parameters.AddWithValue("@SKU", intSKU.ToString.PadLeft(6, "0"c))
                                    objCmd.Parameters.AddWithValue("@CHN", strFieldData(7))
                                    objCmd.Parameters.AddWithValue("@SID", strFieldData(8))
                                    objCmd.Parameters.AddWithValue("@SNM", strFieldData(9))
                                    objCmd.Parameters.AddWithValue("@ADD", strFieldData(10))
                                    objCmd.Parameters.AddWithValue("@CTY", strFieldData(11))
                                    objCmd.Parameters.AddWithValue("@ST", strFieldData(12))
                                    objCmd.Parameters.AddWithValue("@Z", strFieldData(13))
                                    objCmd.Parameters.AddWithValue("@REP", strFieldData(14))

                                    'Insert
                                    objCmd.CommandText = strSQL
                                    objCmd.ExecuteNonQuery()

                                    ' Incremented only after the insert succeeds.
                                    mintVoidsLines += 1

                                End If
                            Catch ex As Exception
                                mintProblemVoidsLines += 1
                                ' Problem rows are listed as "*** MFG-ProgramName", taken from the
                                ' first two fields, which always exist at this point.
                                mstrProblemVoidsLines &= "*** " & strFieldData(0).ToString & "-" & strFieldData(1).ToString & " " & vbCrLf
                            End Try
                        Catch ex As Exception
                            ' Read errors keep their message only and do not stop the loop.
                            mstrError = ex.Message
                        End Try
                    End While

                    'done with object
                    objCmd.Dispose()
                    ' Disposed before the commit, after the last row has used it.
                    objCmd = Nothing
                    'complete transaction - commit
                    objTransaction.Commit()
                End Using
                'dispose of object
                objTransaction.Dispose()

                'close
                objReader.Dispose()
            End Using

            'finished
            'set return value
            InternalLoadVoidsFromFile = True
            End Using

        Catch ex As Exception
            mstrError = ex.Message
            ' An exception before the commit leaves the transaction to roll back on disposal, so
            ' no rows from this file remain.
            InternalLoadVoidsFromFile = False
            AddToLog("*** " & mstrError)
        End Try

    End Function

#End Region

#Region "ORDERS SECTION"

#Region "Orders Class Accessors"

    ''' <summary>
    ''' Returns whatever reader mobjOrders currently refers to, without opening or checking it.
    ''' </summary>
    Public ReadOnly Property objOrders() As SQLiteDataReader
        Get
            objOrders = mobjOrders
        End Get
    End Property

    ''' <summary>
    ''' The getter creates an empty table on first use, so callers never receive Nothing; the setter
    ''' replaces the cached orders outright.
    ''' </summary>
    Public Property dtOrders() As DataTable
        Get
            If mdtOrders Is Nothing Then
                mdtOrders = New DataTable
            End If
            dtOrders = mdtOrders
        End Get
        Set(ByVal value As DataTable)
            mdtOrders = value
        End Set
    End Property

    ''' <summary>
    ''' Goes through dtOrders, so before any load it returns 0 from the empty table created on
    ''' demand.
    ''' </summary>
    Public ReadOnly Property intOrderCount() As Integer
        Get
            Try
                intOrderCount = dtOrders.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intOrderCount = 0
            End Try
        End Get
    End Property

#End Region

#Region "Orders Methods"

    ''' <summary>
    ''' Reloads every row of COGrid into mdtOrders, replacing any orders loaded earlier.
    ''' </summary>
    Public Function LoadCurrentOrdersFromDB() As Boolean

        LoadCurrentOrdersFromDB = False
        Dim strSQL As String = "Select * from COGrid"

        Try
            LoadCurrentOrdersFromDB = InternalLoadOrdersFromDB(strSQL)

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : LoadOrders " & mstrError)
            LoadCurrentOrdersFromDB = False

        End Try

    End Function

    ''' <summary>
    ''' Runs any SELECT and caches its first result table in mdtOrders. If the query fails,
    ''' mdtOrders keeps its previous contents and the result is False.
    ''' </summary>
    Private Function InternalLoadOrdersFromDB(ByVal pstrSQL As String) As Boolean

        InternalLoadOrdersFromDB = False

        Try

            Using objConn As New SQLiteConnection(mstrConn)
                'open
                objConn.Open()
                ' This command is only created and disposed; the data adapter below runs the
                ' query.
                Dim objCmd As SQLiteCommand = objConn.CreateCommand

                Dim ds As New DataSet 'DESTINATION

                'get a copy of the data
                Dim da As New SQLiteDataAdapter(pstrSQL, objConn)
                ' Fill builds the table's columns from the query result, so mdtOrders takes
                ' whatever schema the SELECT returns.
                da.Fill(ds)
                ' Only the first result table is kept; with no result set, Tables(0) throws and
                ' the method returns False.
                mdtOrders = ds.Tables(0)

                'dispose of object
                objCmd.Dispose()
            End Using

            InternalLoadOrdersFromDB = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : LoadOrders " & mstrError)
            InternalLoadOrdersFromDB = False

        End Try

    End Function

    ''' <summary>
    ''' Replaces mdtOrders with a table of sixteen predefined columns and loads the ORDERS rows
    ''' whose OrderID matches. The old table is discarded first, so a failed query leaves an empty
    ''' or partly built table rather than the previous orders.
    ''' </summary>
    Public Function LoadOrderFromDB(ByVal pstrOrderID As String) As Boolean
        LoadOrderFromDB = False

        Try

            If Not mdtOrders Is Nothing Then
                mdtOrders = Nothing
            End If
            mdtOrders = New DataTable

            ' Index 0 To 15 gives sixteen columns, so strODTSQLColumn needs at least sixteen
            ' names; a shorter array throws here and the method returns False.
            For intCounter As Integer = 0 To 15 'THESE COME FROM THE MOD VARIABLE
                'OF COURSE, YOU WILL NEED TO SUPPLY THE NAME OF THE COLUMNS
                mdtOrders.Columns.Add(strODTSQLColumn(intCounter))
            Next

            Dim objData As SQLiteDataReader
            Using objConn As New SQLiteConnection(mstrConn)
                'open
                objConn.Open()
                'get command
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' The order ID is bound as a parameter rather than joined into the SQL text, so
                ' quotes in it cannot change the statement.
                objCmd.CommandText = "SELECT * FROM ORDERS WHERE OrderID = @OrderID"
                objCmd.Parameters.AddWithValue("@OrderID", pstrOrderID)
                objData = objCmd.ExecuteReader
                'Just fill the table with the data reader object
                mdtOrders.Load(objData)
                ' Logs how many rows matched; zero means no order with that ID, which still
                ' returns True.
                AddToLog(" Order Loaded: " & mdtOrders.Rows.Count)
                'dispose of object
                objCmd.Dispose()
            End Using

            LoadOrderFromDB = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : LoadOrders " & mstrError)
            LoadOrderFromDB = False

        End Try

    End Function

#End Region

#End Region

#Region "FILE LOADS"

#Region "FILE CLASS ACCESSORS"

    ''' <summary>
    ''' The getter creates an empty table on first use; the setter replaces the cached file list
    ''' used by objFile and intFileCount.
    ''' </summary>
    Public Property dtFiles() As DataTable
        Get
            If mdtFiles Is Nothing Then
                mdtFiles = New DataTable
            End If
            dtFiles = mdtFiles
        End Get
        Set(ByVal value As DataTable)
            mdtFiles = value
        End Set
    End Property

    ''' <summary>
    ''' Reads mdtFiles directly rather than through dtFiles, so before any load the field is
    ''' Nothing, the access throws, and the count returns 0.
    ''' </summary>
    Public ReadOnly Property intFileCount() As Integer
        Get
            Try
                intFileCount = mdtFiles.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intFileCount = 0
            End Try
        End Get
    End Property

#End Region

#Region "FILE methods"


    ''' <summary>
    ''' Empties the cached file list and drops and recreates the FILES table. Errors from the DROP
    ''' or the CREATE are logged but not returned, so True only means the connection opened.
    ''' </summary>
    Public Function ClearFiles() As Boolean

        ClearFiles = False
        Dim strSQL As String = ""

        Try

            'make sure tables exist
            If Not mdtFiles Is Nothing Then mdtFiles = Nothing
            ' After this the cache is a table with no columns, which objFile cannot match until
            ' mdtFiles is filled again.
            mdtFiles = New DataTable

            Using objConn As New SQLiteConnection(mstrConn)

                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                'DELETE any records already there
                strSQL = "DROP TABLE FILES "
                Try
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("*** " & mstrError)
                End Try

                ' Filename is the primary key, so FILES holds at most one row per file name; Lines
                ' defaults to 0 when an insert omits it.
                strSQL = "CREATE TABLE [FILES] (" & _
                         "[Filename] varchar(10)  UNIQUE NOT NULL PRIMARY KEY," & _
                         "[Created] date  NOT NULL," & _
                         "[Modified] date  NOT NULL," & _
                         "[Lines] integer DEFAULT '0' NOT NULL)"
                'create the table
                Try
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("*** " & mstrError)
                End Try

                'dispose of object
                objCmd.Dispose()

            End Using

            ClearFiles = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : ClearFiles " & mstrError)
            ClearFiles = False

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds mdtFiles from the FILES table in Filename order, replacing any earlier list. On
    ''' failure the cache is left as the new, possibly empty table and the result is False.
    ''' </summary>
    Public Function LoadFilesFromDB() As Boolean

        LoadFilesFromDB = False
        Dim strSQL As String = ""

        Try

            'make sure tables exist
            If Not mdtFiles Is Nothing Then mdtFiles = Nothing
            mdtFiles = New DataTable

            'Make sure that database insert code matches reader code below
            mdtFiles.Columns.Add("Filename")
            mdtFiles.Columns.Add("Created")
            mdtFiles.Columns.Add("Modified")
            mdtFiles.Columns.Add("Lines")

            Dim objData As SQLiteDataReader
            Using objConn As New SQLiteConnection(mstrConn)
                'open
                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' Sorting here gives the cached rows, and so any list bound to dtFiles,
                ' alphabetical order by file name.
                strSQL = "SELECT * FROM FILES ORDER BY Filename "
                objCmd.CommandText = strSQL
                objData = objCmd.ExecuteReader

                'dispose of object
                objCmd.Dispose()

                'Just fill the table with the data reader object
                mdtFiles.Load(objData)
            End Using

            LoadFilesFromDB = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : LoadFilesFromDB " & mstrError)
            LoadFilesFromDB = False

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds FILES by clearing it and then recording each data file through
    ''' InternalLoadFileInfo. A False result there only logs that the file needs downloading, so
    ''' this returns True unless an exception escapes.
    ''' </summary>
    Public Function LoadFileInfo() As Boolean

        LoadFileInfo = False

        Try

            ' A failed clear is logged and the loads still run against whatever FILES table
            ' exists.
            If Not ClearFiles() Then AddToLog("Could not clear files table")
            'ITEMS
            If Not InternalLoadFileInfo(objSettings.strItemPathFile, objSettings.strItemFile) Then
                AddToLog("Item file needs to be downloaded")
            End If
            'CLASS
            If Not InternalLoadFileInfo(objSettings.strClassPathFile, objSettings.strClassFile) Then
                AddToLog("Class file needs to be downloaded")
            End If
            'SCAN
            If Not InternalLoadFileInfo(objSettings.strScanPathFile, objSettings.strScanFile) Then
                AddToLog("Scan file needs to be downloaded")
            End If
            'CUST
            If Not InternalLoadFileInfo(objSettings.strCustomerPathFile, objSettings.strCustFile) Then
                AddToLog("Customer file needs to be downloaded")
            End If
            'PRICE
            'ALSO LOADS ALT PRICE FILE IF SR NOS ARE PRESENT
            If objSettings.blnShowPricing Then
                If Not InternalLoadFileInfo(objSettings.strPricePathFile, objSettings.strPriceFilename) Then
                    AddToLog("Price file needs to be downloaded")
                End If
                'NOW DO ALT PRICE FILE_IF IT WAS DOWNLOADED, LOAD INFO
                If objSettings.strAltSRNos.Trim <> "" Then
                    If Not InternalLoadFileInfo(objSettings.strAltPricePathFile, objSettings.strAltPriceFilename) Then
                        AddToLog("Alt Price file needs to be downloaded")
                    End If
                End If
            End If

            LoadFileInfo = True

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(" *** : InternalLoadFileInfo " & mstrError)
            LoadFileInfo = False

        End Try

    End Function

    ''' <summary>
    ''' Scans the cached file rows for an exact, case-sensitive Filename match and returns a
    ''' clsCDRFile filled from that row. It never returns Nothing: with no match, or with mdtFiles
    ''' never loaded, it returns a new unfilled object.
    ''' </summary>
    Public ReadOnly Property objFile(ByVal pstrFilename As String) As clsCDRFile
        Get
            If Not mobjFile Is Nothing Then mobjFile = Nothing
            mobjFile = New clsCDRFile

            Try

                For intCounter As Integer = 0 To mdtFiles.Rows.Count - 1
                    ' The row value is compared late-bound against the requested name, which
                    ' Option Strict Off allows.
                    If pstrFilename = mdtFiles.Rows(intCounter)("Filename") Then
                        'Fill the object
                        If mobjFile.Fill(mdtFiles.Rows(intCounter)) Then
                            objFile = mobjFile
                            Exit Property
                        End If
                    End If
                Next
                objFile = mobjFile

            Catch ex As Exception

                mstrError = ex.Message
                objFile = New clsCDRFile

            End Try

        End Get
    End Property

#End Region

#End Region

End Class
