' Builds and queries a SQLite table of per-customer purchase history, and edits the lines of the
' selected order. The loaders drop and recreate CustHist, then parse each comma-delimited C*.OSH
' file inside one transaction per file. Each loader takes the customer number from the file name
' and deletes a file only after it loads. LoadFilter1 and LoadFilter2 fill code lists whose
' "code:name" Display text LoadHistory and LoadHistoryV2 split to filter rows into dt. Results are
' reported through shared fields: mstrError keeps the last message, mstrLog accumulates, and the
' line counters restart with each file.
Imports System.Data.SQLite
Public Class clsDEPCustHistory

#Region "Handle Errors & Log"
    ''' <summary>
    ''' Holds the message of the most recent caught exception. Methods overwrite it rather than
    ''' append, and only the setter clears it, so a message from an earlier failure can remain after
    ''' a later call succeeds.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Running log text built by AddToLog. It grows across calls until ClearLog or the setter
    ''' resets it; the constructor starts it empty.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    ''' <summary>
    ''' Resets only the log; mstrError and the counters keep their values.
    ''' </summary>
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The parameter has no declared type, so it is taken as Object and callers may pass any value.
    ''' The &amp; operator turns it into text, and vbNewLine ends each entry.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#End Region

#Region "Custom Methods"


    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the settings value
    ''' once, when the instance is created.
    ''' </summary>
    Private mstrCustHistoryPathFile As String = objSettings.strDOSRPathFilename
    ''' <summary>
    ''' Row count reported by intLines. LoadCustHistoryCountFromDB sets it to the size of the whole
    ''' table, while the file loaders reset it per file and count inserted rows. After a multi-file
    ''' load it therefore describes the last file processed.
    ''' </summary>
    Private mintLines As Integer = 0
    ''' <summary>
    ''' Text list of rows whose insert failed, one "*** customer-item" entry per line, rebuilt from
    ''' empty for each file.
    ''' </summary>
    Private mstrProblemLines As String = ""
    ''' <summary>
    ''' Counts rows rejected while loading the current file. The two main loaders count both rows
    ''' with fewer than 16 fields and rows whose insert threw; the alternate loader counts only
    ''' failed inserts.
    ''' </summary>
    Private mintProblemLines As Integer = 0


    ''' <summary>
    ''' Starts the log empty and raises the instance counter held in settings. By this point the
    ''' field initializers have already copied the selected order's customer number and order id.
    ''' </summary>
    Public Sub New()

        Try
            ClearLog()
            AddToLog("clsDEPCustHistory : New.")

            ' The counter lives on the settings object rather than on this instance, so it rises
            ' with every construction; nothing in this class lowers it, Cleanup included.
            objSettings.intCustHistoryInstance += 1

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a log entry and nothing else; dt and the two filter tables keep their contents.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsDEPCustHistory : Cleanup")

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value last stored by the count query or by the latest file load.
    ''' </summary>
    Public ReadOnly Property intLines() As Integer
        Get
            Try
                Return mintLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Problem-row total for the last file loaded; mintProblemLines describes which rows are
    ''' counted.
    ''' </summary>
    Public ReadOnly Property intProblemLines() As Integer
        Get
            Try
                Return mintProblemLines
            Catch ex As Exception
                mstrError = ex.Message
                mintProblemLines = 0
                Return mintProblemLines
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the failed-insert list for the last file loaded; the list is empty when every row
    ''' inserted.
    ''' </summary>
    Public ReadOnly Property strProblemLines() As String
        Get
            Try
                Return mstrProblemLines
            Catch ex As Exception
                mstrError = ex.Message
                mstrProblemLines = ""
                Return mstrProblemLines
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Determine the size of the customer history table
    ''' </summary>
    Public Function LoadCustHistoryCountFromDB() As Boolean
        ' Counts the rows of CustHist into mintLines and logs the figure. Returns False, with
        ' strError set, if the table is missing or the database cannot be opened.
        LoadCustHistoryCountFromDB = False
        Dim pstrCommand As String = ""

        Try

            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                pstrCommand = "SELECT count(*) FROM CustHist "
                cmd.CommandText = pstrCommand
                ' ExecuteScalar returns count(*) as an Object holding a 64-bit integer, and VB
                ' narrows it implicitly to Integer. A count beyond Integer range would throw, and
                ' the method would then return False.
                mintLines = cmd.ExecuteScalar()

                AddToLog(" CustHist Loaded: " & mintLines)

                cmd.Dispose()
                cmd = Nothing
            End Using

            LoadCustHistoryCountFromDB = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustHistoryCountFromDB " & mstrError)
            LoadCustHistoryCountFromDB = False
        End Try

    End Function

    Public Function ClearCustHistory() As Boolean
        ' Rebuilds CustHist empty by dropping and recreating it. Each statement has its own catch,
        ' so when the table does not yet exist the drop failure is logged and the create still
        ' runs. The method returns True once the connection opens, even if both statements failed,
        ' so check strError and strLog for the outcome.
        ClearCustHistory = False
        Dim pstrCommand As String = ""

        Try

            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand

                ' DROP TABLE also removes the indexes on the table, which is why
                ' CreateCustHistIndexes has to run again after a reload.
                pstrCommand = "DROP TABLE CustHist "
                Try
                    cmd.CommandText = pstrCommand
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not drop table CustHist. " & mstrError)
                End Try

                ' Schema for one history row: the NOT NULL columns hold the codes and item data,
                ' while BRAND, the quantity totals and LastPurch may be empty. SQLite does not
                ' enforce the varchar lengths. INTEGER affinity stores numeric text from the file
                ' as integers. Only the main loaders fill LastPurch, and only once a file has
                ' shown a 17-field row.
                pstrCommand = "CREATE TABLE CUSTHIST (CUSTNUM varchar(6) NOT NULL , WHSE varchar(6) NOT NULL, CATNO varchar(6) NOT NULL, SCNO varchar(6) NOT NULL, PCNO varchar(6) NOT NULL, BRAND varchar(20), PHNO varchar(6) NOT NULL, ITEMNO varchar(6) NOT NULL, ITEM varchar(35) NOT NULL, SSU varchar(1) NOT NULL, UNIT varchar(1) NOT NULL, SELLABLE varchar(1) NOT NULL, YTDQTY INTEGER, TOTINV INTEGER, MINQTY INTEGER, MAXQTY INTEGER, AVGQTY INTEGER, LastPurch varchar(12)  )"
                Try
                    cmd.CommandText = pstrCommand
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(" *** : Could not create table CustHist. " & mstrError)
                End Try

            End Using

            ClearCustHistory = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearCustHistory " & mstrError)
            ClearCustHistory = False
        End Try

    End Function

    ''' <summary>
    ''' Full reload from the main extract folder: empties CustHist, loads each matching file, and
    ''' deletes a file when its load succeeds. Returns True when the folder could be listed, even if
    ''' some files failed. Failed files stay in place for the next run.
    ''' </summary>
    Public Function LoadCustHistoryFromFile() As Boolean
        LoadCustHistoryFromFile = False
        Dim pstrInventoryFile As String = ""
        Dim dirInfo As System.IO.DirectoryInfo
        Dim fileArray As System.IO.FileInfo()
        Dim fil As System.IO.FileInfo

        Try

            ' Must run first so the table holds only this run's files. Its result is not checked,
            ' and its own catches keep a drop failure from stopping the load.
            ClearCustHistory()

            dirInfo = New System.IO.DirectoryInfo(objSettings.strDOSRPath)
            ' Matches names that start with C and end in .OSH; the internal loader takes the part
            ' between them as the customer number.
            fileArray = dirInfo.GetFiles("C*.OSH")
            For Each fil In fileArray
                If InternalLoadCustHistoryFromFile(fil.FullName) Then
                    pstrInventoryFile &= "Loaded: " & fil.Name & vbNewLine
                    ' The delete happens only after a successful load, so a file that failed stays
                    ' in the folder for another attempt. If Delete throws, the outer catch ends
                    ' the loop and the remaining files are not loaded in this call.
                    System.IO.File.Delete(fil.FullName)
                Else
                    pstrInventoryFile &= " ***:   " & fil.Name & vbNewLine
                End If
            Next
            LoadCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHotListFromFile " & mstrError)
            LoadCustHistoryFromFile = False
        End Try

    End Function

    ''' <summary>
    ''' Loads one extract file into CustHist within a single transaction. Returns True when the file
    ''' was read through and committed, even if single rows were rejected; those are reported
    ''' through intProblemLines, strProblemLines and strError. Returns False, so the caller keeps
    ''' the file, when the file cannot be opened, the database fails or the commit fails.
    ''' </summary>
    Private Function InternalLoadCustHistoryFromFile(ByVal pstrPathFile As String) As Boolean
        InternalLoadCustHistoryFromFile = False
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Dim pstrCommand As String = ""
        Dim pstrHeaderCommand As String = ""
        Dim pblnHeaderVersion2 As Boolean = False
        Dim pstrCustNum As String = ""

        Try

            ' *** now open file for reading
            MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)

            ' *** what is left in filename after removing path & extension
            ' *** is the customer number in the extract
            pstrCustNum = pstrPathFile
            ' Takes the customer number from the full path. With strDOSRPath "D:\Ext" and file
            ' "D:\Ext\C12345.OSH", removing the folder leaves "\C12345.OSH", removing "\C" leaves
            ' "12345.OSH", and removing ".OSH" leaves "12345". If the setting ended with a
            ' backslash, the first step would leave "C12345.OSH" and the result would be "C12345".
            ' Replace is case-sensitive, so a lowercase ".osh" would stay in the number.
            pstrCustNum = pstrCustNum.Replace(objSettings.strDOSRPath, "")
            pstrCustNum = pstrCustNum.Replace("\C", "")
            pstrCustNum = pstrCustNum.Replace(".OSH", "")


            ' Uses one connection and one transaction per file, so every insert below is committed
            ' together at the end. If an exception escapes before Commit, disposing the
            ' uncommitted SQLiteTransaction rolls it back and none of this file's rows remain.
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                Dim transaction As SQLiteTransaction

                transaction = con.BeginTransaction()
                Using transaction
                    'Monthly Sales & Special Pricing Extract Layout
                    'Position	Contents
                    '1-5	Customer Number (left-justified)
                    '7-10	Warehouse
                    '16-20	Category Number
                    '22-26	Sub-Category Number
                    '28-32	Product Category Number
                    '34-38	Brand Code
                    '40-44	Product Hierarchy Number
                    '46-50	Item Number
                    '52-86	Item Description
                    '88	    Single Sell Unit (1, 2, 3, 4)
                    '90	    Unit of Measure (1, 2, 3, 4)
                    '92	    Sellable (Y / N)
                    '94-102	YTD Units Sold
                    '104-110	Last 13 Inventories (represents approximately 12 sales periods)
                    '112-118	Total Min Qty
                    '120-126	Total Max Qty
                    '128-136	Total Average Qty
                    '138-144	Last Purchase(mmddyy)


                    ' *** create insert command to by applied for each record
                    pstrHeaderCommand = "INSERT INTO CustHist (CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty) VALUES (@CN,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM,@SSU,@U,@SE,@YTD,@TI,@MIN,@MAX,@AVG); "
                    ' Starts with the 17-column insert, which has no LastPurch; the loop may
                    ' switch to the 18-column form.
                    pstrCommand = pstrHeaderCommand

                    ' Parses comma-delimited lines. By default TextFieldParser treats a
                    ' double-quoted field as one value, so a quoted description that contains
                    ' commas stays in one field.
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    ' *** fields are delimited by commas
                    MyReader.SetDelimiters(",")

                    ' The counters are reset here, inside the per-file loader, which is why they
                    ' cover one file at a time.
                    mstrProblemLines = ""
                    mintLines = 0
                    mintProblemLines = 0

                    Dim currentRow As String()
                    ' *** read file until then end & parse into fields


                    While MyReader.EndOfData = False
                        Try
                            ' A line the parser cannot split, such as one with an unbalanced
                            ' quote, throws here. The outer catch stores the message in strError
                            ' and the loop continues with the next read, without counting the line
                            ' as a problem row.
                            currentRow = MyReader.ReadFields()

                            ' *** Discard record if too few values
                            If currentRow.Length < 16 Then
                                ' Rows with fewer than 16 fields cannot supply indexes 0 to 15.
                                ' They are counted as problems but, unlike failed inserts, are not
                                ' listed in strProblemLines.
                                mintProblemLines += 1
                                Continue While
                            End If

                            ' *** some files contain the extra field for last purchased
                            If pblnHeaderVersion2 = False And currentRow.Length = 17 Then
                                ' The first row with exactly 17 fields switches this file to the
                                ' insert that includes LastPurch, and the flag keeps it switched
                                ' for the rest of the file. This check runs before the header
                                ' test, so a 17-field header row also triggers the switch. Rows
                                ' with 16 fields after the switch still insert, with @LP bound
                                ' through the fallback below. Rows with more than 17 fields use
                                ' whichever form is current, and their extra values are dropped.
                                pstrHeaderCommand = "INSERT INTO CustHist (CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty, LastPurch) VALUES (@CN,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM,@SSU,@U,@SE,@YTD,@TI,@MIN,@MAX,@AVG,@LP); "
                                pstrCommand = pstrHeaderCommand
                                pblnHeaderVersion2 = True
                            End If

                            ' *** Ditch header record
                            If currentRow(0) = "WHSE" Then
                                ' The header line is recognised by a first field of exactly WHSE;
                                ' it is skipped without touching the counters.
                                Continue While
                            End If

                            Try
                                If Not currentRow Is Nothing Then

                                    ' *** reject any Items in Excluded CATNO
                                    If objSettings.strCatsToExclude.Contains(currentRow(1)) Then Continue While

                                    ' Rows whose category (field 1) matches the exclusion setting
                                    ' were skipped just above, and they count as neither lines nor
                                    ' problems. The command text is reassigned for each row from
                                    ' the current header form, so a switch made mid-file applies
                                    ' from that row on.
                                    pstrCommand = pstrHeaderCommand
                                    ' The same command object serves every row, so the previous
                                    ' row's parameters must be removed; otherwise AddWithValue
                                    ' would add a second parameter with the same name.
                                    cmd.Parameters.Clear()
                                    ' Every inserted row of the file gets the customer number cut
                                    ' from the file name, not a value from the file contents.
                                    cmd.Parameters.AddWithValue("@CN", pstrCustNum)
                                    cmd.Parameters.AddWithValue("@W", currentRow(0))
                                    cmd.Parameters.AddWithValue("@Cat", currentRow(1))
                                    cmd.Parameters.AddWithValue("@SC", currentRow(2))
                                    cmd.Parameters.AddWithValue("@PC", currentRow(3))
                                    ' Apostrophes are removed from the brand code before it is
                                    ' stored.
                                    currentRow(4) = currentRow(4).Replace("'", "")
                                    cmd.Parameters.AddWithValue("@B", currentRow(4))
                                    cmd.Parameters.AddWithValue("@PH", currentRow(5))
                                    ' Item numbers are left-padded with zeros to six characters,
                                    ' so "4521" becomes "004521"; a value six or more characters
                                    ' long is unchanged. The Items joins and
                                    ' DeleteDiscontinuedItems compare against this padded form.
                                    cmd.Parameters.AddWithValue("@IN", currentRow(6).PadLeft(6, "0"))
                                    ' *** remove extraneous characters from item
                                    currentRow(7) = currentRow(7).Replace("@", "")
                                    ' Cleans the description by removing "@", apostrophes and
                                    ' commas: "NUTS, O'RING @BOX" becomes "NUTS ORING BOX".
                                    currentRow(7) = currentRow(7).Replace("'", "")
                                    currentRow(7) = currentRow(7).Replace(",", "")
                                    cmd.Parameters.AddWithValue("@IM", currentRow(7))
                                    cmd.Parameters.AddWithValue("@SSU", currentRow(8))
                                    cmd.Parameters.AddWithValue("@U", currentRow(9))
                                    cmd.Parameters.AddWithValue("@SE", currentRow(10))
                                    ' The quantity fields are bound as the text read from the
                                    ' file; the INTEGER columns convert numeric text on insert.
                                    cmd.Parameters.AddWithValue("@YTD", currentRow(11))
                                    cmd.Parameters.AddWithValue("@TI", currentRow(12))
                                    cmd.Parameters.AddWithValue("@MIN", currentRow(13))
                                    cmd.Parameters.AddWithValue("@MAX", currentRow(14))
                                    cmd.Parameters.AddWithValue("@AVG", currentRow(15))
                                    Try
                                        ' On a 16-field row, index 16 is out of range and the
                                        ' catch binds an empty string instead, which the 18-column
                                        ' insert stores in LastPurch. The 17-column insert has no
                                        ' @LP placeholder.
                                        cmd.Parameters.AddWithValue("@LP", currentRow(16))
                                    Catch ex As Exception
                                        ' *** in case an older extract type
                                        cmd.Parameters.AddWithValue("@LP", "")
                                    End Try
                                    cmd.CommandText = pstrCommand
                                    ' A failing insert, for example a constraint violation, throws
                                    ' into the catch below. That catch records the row and lets
                                    ' the loop continue within the same transaction.
                                    cmd.ExecuteNonQuery()
                                    ' Counts only rows that were actually inserted.
                                    mintLines += 1
                                End If
                            Catch ex As Exception
                                mintProblemLines += 1
                                ' Each entry is "*** ", the customer number, "-" and the raw item
                                ' field before padding, for example "*** 12345-4521 ".
                                mstrProblemLines &= "*** " & pstrCustNum & "-" & currentRow(6).ToString & " " & vbNewLine
                                ' if an error occurs in processing a record, ignore the record and proceed
                                ' to load the rest of the file...
                            End Try
                        Catch ex As Exception
                            ' an error occured and we are not able to read a record - keep the error but continue

                            mstrError = ex.Message
                        End Try
                    End While

                    cmd.Dispose()
                    cmd = Nothing

                    ' Commits the whole file at once after the loop. A failure here is caught
                    ' below, the method returns False, and the caller keeps the file.
                    transaction.Commit()
                End Using
                transaction.Dispose()
                ' The reader is closed here on success so the caller can delete the file; the
                ' catch below closes it on the failure path.
                MyReader.Dispose()
            End Using

            InternalLoadCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadCustHistoryFromFile = False
            AddToLog("*** " & mstrError)
            ' Releases the file handle when the load fails partway, so the file is not left locked
            ' for a later attempt.
            If MyReader IsNot Nothing Then MyReader.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Same reload flow as LoadCustHistoryFromFile, but it calls InternalLoadCustHistoryFromFile2,
    ''' which differs only in how the customer number is cut from the path.
    ''' </summary>
    Public Function LoadCustHistoryFromFile2() As Boolean
        LoadCustHistoryFromFile2 = False
        Dim pstrInventoryFile As String = ""
        Dim dirInfo As System.IO.DirectoryInfo
        Dim fileArray As System.IO.FileInfo()
        Dim fil As System.IO.FileInfo

        Try

            ' Empties the table first, as the other full reload does.
            ClearCustHistory()

            dirInfo = New System.IO.DirectoryInfo(objSettings.strDOSRPath)
            fileArray = dirInfo.GetFiles("C*.OSH")
            For Each fil In fileArray
                If InternalLoadCustHistoryFromFile2(fil.FullName) Then
                    pstrInventoryFile &= "Loaded: " & fil.Name & vbNewLine
                    ' The file is deleted only after a successful load; an exception from Delete
                    ' ends the rest of the loop through the outer catch.
                    System.IO.File.Delete(fil.FullName)
                Else
                    pstrInventoryFile &= " ***:   " & fil.Name & vbNewLine
                End If
            Next
            LoadCustHistoryFromFile2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHotListFromFile2 " & mstrError)
            LoadCustHistoryFromFile2 = False
        End Try

    End Function

    ''' <summary>
    ''' Follows the same parsing, filtering, transaction and counting rules as
    ''' InternalLoadCustHistoryFromFile; only the derivation of the customer number differs.
    ''' </summary>
    Private Function InternalLoadCustHistoryFromFile2(ByVal pstrPathFile As String) As Boolean
        InternalLoadCustHistoryFromFile2 = False
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Dim pstrCommand As String = ""
        Dim pstrHeaderCommand As String = ""
        Dim pblnHeaderVersion2 As Boolean = False
        Dim pstrCustNum As String = ""

        Try

            ' *** now open file for reading
            MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)

            ' *** what is left in filename after removing path & extension
            ' *** is the customer number in the extract
            pstrCustNum = objSettings.strDOSRPath & "\" & IO.Path.GetFileName(pstrPathFile)
            ' The path is rebuilt as the setting, a backslash and the bare file name, so removing
            ' the setting leaves a backslash followed by the file name whether or not the setting
            ' ends with a backslash. For example, "D:\Ext\" with C12345.OSH gives
            ' "D:\Ext\\C12345.OSH", then "\C12345.OSH", then "12345". "D:\Ext" gives
            ' "D:\Ext\C12345.OSH" and the same "12345".
            pstrCustNum = pstrCustNum.Replace(objSettings.strDOSRPath, "")
            pstrCustNum = pstrCustNum.Replace("\C", "")
            pstrCustNum = pstrCustNum.Replace(".OSH", "")


            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                Dim transaction As SQLiteTransaction

                transaction = con.BeginTransaction()
                Using transaction
                    'Monthly Sales & Special Pricing Extract Layout
                    'Position	Contents
                    '1-5	Customer Number (left-justified)
                    '7-10	Warehouse
                    '16-20	Category Number
                    '22-26	Sub-Category Number
                    '28-32	Product Category Number
                    '34-38	Brand Code
                    '40-44	Product Hierarchy Number
                    '46-50	Item Number
                    '52-86	Item Description
                    '88	    Single Sell Unit (1, 2, 3, 4)
                    '90	    Unit of Measure (1, 2, 3, 4)
                    '92	    Sellable (Y / N)
                    '94-102	YTD Units Sold
                    '104-110	Last 13 Inventories (represents approximately 12 sales periods)
                    '112-118	Total Min Qty
                    '120-126	Total Max Qty
                    '128-136	Total Average Qty
                    '138-144	Last Purchase(mmddyy)


                    ' *** create insert command to by applied for each record
                    pstrHeaderCommand = "INSERT INTO CustHist (CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty) VALUES (@CN,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM,@SSU,@U,@SE,@YTD,@TI,@MIN,@MAX,@AVG); "
                    pstrCommand = pstrHeaderCommand

                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    ' *** fields are delimited by commas
                    MyReader.SetDelimiters(",")

                    mstrProblemLines = ""
                    mintLines = 0
                    mintProblemLines = 0

                    Dim currentRow As String()
                    ' *** read file until then end & parse into fields


                    While MyReader.EndOfData = False
                        Try
                            currentRow = MyReader.ReadFields()

                            ' *** Discard record if too few values
                            If currentRow.Length < 16 Then
                                ' As in the first loader, short rows are counted but not listed in
                                ' strProblemLines.
                                mintProblemLines += 1
                                Continue While
                            End If

                            ' *** some files contain the extra field for last purchased
                            If pblnHeaderVersion2 = False And currentRow.Length = 17 Then
                                ' Switches to the LastPurch insert on the first 17-field row. This
                                ' check also runs before the header test, so a 17-field header row
                                ' triggers it.
                                pstrHeaderCommand = "INSERT INTO CustHist (CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty, LastPurch) VALUES (@CN,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM,@SSU,@U,@SE,@YTD,@TI,@MIN,@MAX,@AVG,@LP); "
                                pstrCommand = pstrHeaderCommand
                                pblnHeaderVersion2 = True
                            End If

                            ' *** Ditch header record
                            If currentRow(0) = "WHSE" Then
                                Continue While
                            End If

                            Try
                                If Not currentRow Is Nothing Then

                                    ' *** reject any Items in Excluded CATNO
                                    If objSettings.strCatsToExclude.Contains(currentRow(1)) Then Continue While

                                    pstrCommand = pstrHeaderCommand
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CN", pstrCustNum)
                                    cmd.Parameters.AddWithValue("@W", currentRow(0))
                                    cmd.Parameters.AddWithValue("@Cat", currentRow(1))
                                    cmd.Parameters.AddWithValue("@SC", currentRow(2))
                                    cmd.Parameters.AddWithValue("@PC", currentRow(3))
                                    currentRow(4) = currentRow(4).Replace("'", "")
                                    cmd.Parameters.AddWithValue("@B", currentRow(4))
                                    cmd.Parameters.AddWithValue("@PH", currentRow(5))
                                    ' Zero-pads the item number to six characters, matching the
                                    ' first loader.
                                    cmd.Parameters.AddWithValue("@IN", currentRow(6).PadLeft(6, "0"))
                                    ' *** remove extraneous characters from item
                                    currentRow(7) = currentRow(7).Replace("@", "")
                                    currentRow(7) = currentRow(7).Replace("'", "")
                                    currentRow(7) = currentRow(7).Replace(",", "")
                                    cmd.Parameters.AddWithValue("@IM", currentRow(7))
                                    cmd.Parameters.AddWithValue("@SSU", currentRow(8))
                                    cmd.Parameters.AddWithValue("@U", currentRow(9))
                                    cmd.Parameters.AddWithValue("@SE", currentRow(10))
                                    cmd.Parameters.AddWithValue("@YTD", currentRow(11))
                                    cmd.Parameters.AddWithValue("@TI", currentRow(12))
                                    cmd.Parameters.AddWithValue("@MIN", currentRow(13))
                                    cmd.Parameters.AddWithValue("@MAX", currentRow(14))
                                    cmd.Parameters.AddWithValue("@AVG", currentRow(15))
                                    Try
                                        ' A 16-field row has no field 16, so the catch binds an
                                        ' empty LastPurch instead.
                                        cmd.Parameters.AddWithValue("@LP", currentRow(16))
                                    Catch ex As Exception
                                        ' *** in case an older extract type
                                        cmd.Parameters.AddWithValue("@LP", "")
                                    End Try
                                    cmd.CommandText = pstrCommand
                                    cmd.ExecuteNonQuery()
                                    mintLines += 1
                                End If
                            Catch ex As Exception
                                mintProblemLines += 1
                                ' Records the customer number and the unpadded item field of the
                                ' failed row.
                                mstrProblemLines &= "*** " & pstrCustNum & "-" & currentRow(6).ToString & " " & vbNewLine
                                ' if an error occurs in processing a record, ignore the record and proceed
                                ' to load the rest of the file...
                            End Try
                        Catch ex As Exception
                            ' an error occured and we are not able to read a record - keep the error but continue

                            mstrError = ex.Message
                        End Try
                    End While

                    cmd.Dispose()
                    cmd = Nothing

                    ' Commits all of this file's inserted rows together.
                    transaction.Commit()
                End Using
                transaction.Dispose()
                MyReader.Dispose()
            End Using


            InternalLoadCustHistoryFromFile2 = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadCustHistoryFromFile2 = False
            AddToLog("*** " & mstrError)
            If MyReader IsNot Nothing Then MyReader.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Creates the composite index on CUSTNUM, WHSE and ITEMNO used by lookups that filter by
    ''' customer and join on warehouse and item. ClearCustHistory drops the table together with its
    ''' indexes, so call this after each reload. If the index already exists, CREATE INDEX fails and
    ''' the failure is only logged. Returns False when the connection cannot be opened.
    ''' </summary>
    Public Function CreateCustHistIndexes() As Boolean
        Dim pstrCommand As String

        Try
        Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
            con.Open()
            Dim cmd As SQLiteCommand = con.CreateCommand

            ' *** create indexes

            pstrCommand = "CREATE INDEX [IDX_CUSTHIST_CustNum_Whse_Item] ON [CUSTHIST] ( "
            pstrCommand &= " [CUSTNUM]  ASC, "
            pstrCommand &= " [WHSE]  ASC, "
            pstrCommand &= " [ITEMNO] Asc "
            pstrCommand &= " ) "
            Try
                cmd.CommandText = pstrCommand
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog(" *** : Could not CustHist indexes. " & mstrError)
            End Try

        End Using
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : CreateCustHistIndexes " & mstrError)
            ' Reached when the connection step fails; the Return skips the True assignment below.
            Return False
        End Try

        CreateCustHistIndexes = True
    End Function

    ''' <summary>
    ''' Adds files from the alternate folder on top of the current table. Unlike the main loaders it
    ''' does not clear CustHist first, so it belongs after a main load. Successful files are
    ''' deleted, and True means the folder could be listed.
    ''' </summary>
    Public Function LoadAltCustHistoryFromFile() As Boolean
        LoadAltCustHistoryFromFile = False
        Dim pstrInventoryFile As String = ""
        Dim dirInfo As System.IO.DirectoryInfo
        Dim fileArray As System.IO.FileInfo()
        Dim fil As System.IO.FileInfo

        Try

            ' *** Load all files in the alternate directory
            dirInfo = New System.IO.DirectoryInfo(objSettings.strDOAltSRPath)
            fileArray = dirInfo.GetFiles("C*.OSH")
            For Each fil In fileArray
                If InternalLoadAltCustHistoryFromFile(fil.FullName) Then
                    pstrInventoryFile &= "Loaded: " & fil.Name & vbNewLine
                    System.IO.File.Delete(fil.FullName)
                Else
                    pstrInventoryFile &= " ***:   " & fil.Name & vbNewLine
                End If
            Next
            LoadAltCustHistoryFromFile = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadAltCustHistoryFromFile " & mstrError)
            LoadAltCustHistoryFromFile = False
        End Try

    End Function

    ''' <summary>
    ''' Loads one file from the alternate folder, with several differences from the main loaders. It
    ''' never writes LastPurch, keeps apostrophes in the brand, and keeps "@" in the description. It
    ''' also drops short rows without counting them.
    ''' </summary>
    Private Function InternalLoadAltCustHistoryFromFile(ByVal pstrPathFile As String) As Boolean
        InternalLoadAltCustHistoryFromFile = False
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Dim pstrCommand As String = ""
        Dim pstrHeaderCommand As String = ""
        Dim pstrCustNum As String = ""

        Try

            ' *** now open file for reading
            MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(pstrPathFile)

            ' *** what is left in filename after removing path & extension
            ' *** is the customer number in the extract
            pstrCustNum = objSettings.strDOAltSRPath & "\" & IO.Path.GetFileName(pstrPathFile)
            ' Uses the same derivation as the second loader, with the alternate folder setting:
            ' "D:\Alt" with C777.OSH gives "\C777.OSH" and then "777".
            pstrCustNum = pstrCustNum.Replace(objSettings.strDOAltSRPath, "")
            pstrCustNum = pstrCustNum.Replace("\C", "")
            pstrCustNum = pstrCustNum.Replace(".OSH", "")


            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                Dim transaction As SQLiteTransaction

                transaction = con.BeginTransaction()
                Using transaction
                    'Monthly Sales & Special Pricing Extract Layout
                    'Position	Contents
                    '1-5	Customer Number (left-justified)
                    '7-10	Warehouse
                    '16-20	Category Number
                    '22-26	Sub-Category Number
                    '28-32	Product Category Number
                    '34-38	Brand Code
                    '40-44	Product Hierarchy Number
                    '46-50	Item Number
                    '52-86	Item Description
                    '88	    Single Sell Unit (1, 2, 3, 4)
                    '90	    Unit of Measure (1, 2, 3, 4)
                    '92	    Sellable (Y / N)
                    '94-102	YTD Units Sold
                    '104-110	Last 13 Inventories (represents approximately 12 sales periods)
                    '112-118	Total Min Qty
                    '120-126	Total Max Qty
                    '128-136	Total Average Qty


                    ' *** create insert command to by applied for each record
                    pstrHeaderCommand = "INSERT INTO CustHist (CustNum, Whse, CatNo, SCNo, PCNo, Brand, PHNo, ItemNo, Item, SSU, Unit, Sellable, YTDQty, TotInv, MinQty, MaxQty, AvgQty) VALUES (@CN,@W,@Cat,@SC,@PC,@B,@PH,@IN,@IM,@SSU,@U,@SE,@YTD,@TI,@MIN,@MAX,@AVG); "
                    ' Only the 17-column insert exists here, so a 17th field in the file is
                    ' ignored.
                    pstrCommand = pstrHeaderCommand

                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    ' *** fields are delimited by commas
                    MyReader.SetDelimiters(",")

                    mstrProblemLines = ""
                    mintLines = 0
                    mintProblemLines = 0

                    Dim currentRow As String()
                    ' *** read file until then end & parse into fields


                    While MyReader.EndOfData = False
                        Try
                            currentRow = MyReader.ReadFields()

                            ' *** Discard record if too few values
                            If currentRow.Length < 16 Then
                                ' Short rows are skipped silently here, so intProblemLines counts
                                ' only failed inserts.
                                Continue While
                            End If

                            ' *** Ditch header record
                            If currentRow(0) = "WHSE" Then
                                Continue While
                            End If

                            Try
                                If Not currentRow Is Nothing Then

                                    ' *** reject any Items in Excluded CATNO
                                    If objSettings.strCatsToExclude.Contains(currentRow(1)) Then Continue While

                                    pstrCommand = pstrHeaderCommand
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@CN", pstrCustNum)
                                    cmd.Parameters.AddWithValue("@W", currentRow(0))
                                    cmd.Parameters.AddWithValue("@Cat", currentRow(1))
                                    cmd.Parameters.AddWithValue("@SC", currentRow(2))
                                    cmd.Parameters.AddWithValue("@PC", currentRow(3))
                                    ' The brand is stored exactly as read.
                                    cmd.Parameters.AddWithValue("@B", currentRow(4))
                                    cmd.Parameters.AddWithValue("@PH", currentRow(5))
                                    cmd.Parameters.AddWithValue("@IN", currentRow(6).PadLeft(6, "0"))
                                    ' *** remove extraneous characters from item
                                    currentRow(7) = currentRow(7).Replace("'", "")
                                    currentRow(7) = currentRow(7).Replace(",", "")
                                    cmd.Parameters.AddWithValue("@IM", currentRow(7))
                                    cmd.Parameters.AddWithValue("@SSU", currentRow(8))
                                    cmd.Parameters.AddWithValue("@U", currentRow(9))
                                    cmd.Parameters.AddWithValue("@SE", currentRow(10))
                                    cmd.Parameters.AddWithValue("@YTD", currentRow(11))
                                    cmd.Parameters.AddWithValue("@TI", currentRow(12))
                                    cmd.Parameters.AddWithValue("@MIN", currentRow(13))
                                    cmd.Parameters.AddWithValue("@MAX", currentRow(14))
                                    cmd.Parameters.AddWithValue("@AVG", currentRow(15))

                                    cmd.CommandText = pstrCommand
                                    cmd.ExecuteNonQuery()
                                    ' Counts only rows that were actually inserted.
                                    mintLines += 1
                                End If
                            Catch ex As Exception
                                mintProblemLines += 1
                                ' Uses the same "*** customer-item" entry format as the main
                                ' loaders.
                                mstrProblemLines &= "*** " & pstrCustNum & "-" & currentRow(6).ToString & " " & vbNewLine
                                ' if an error occurs in processing a record, ignore the record and proceed
                                ' to load the rest of the file...
                            End Try
                        Catch ex As Exception
                            ' an error occured and we are not able to read a record - keep the error but continue

                            mstrError = ex.Message
                        End Try
                    End While

                    cmd.Dispose()
                    cmd = Nothing

                    ' Commits this file's rows together; a failure returns False and the caller
                    ' keeps the file.
                    transaction.Commit()
                End Using
                transaction.Dispose()
                MyReader.Dispose()
            End Using

            InternalLoadAltCustHistoryFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadAltCustHistoryFromFile = False
            AddToLog("*** " & mstrError)
            If MyReader IsNot Nothing Then MyReader.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Result table of the last LoadHistory or LoadHistoryV2 call. ResetDT replaces it with a new
    ''' object before each query, so a reference a caller took earlier keeps the old rows.
    ''' </summary>
    Private mdt As System.Data.DataTable
    Public Property dt() As System.Data.DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As System.Data.DataTable)
            mdt = value
        End Set
    End Property

    Private mintCount As Integer = 0
    ''' <summary>
    ''' Returns the row count of dt. Before any load dt is Nothing; the resulting exception is
    ''' caught, strError is set and 0 is returned.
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
    ''' Creates an empty table with no columns. DataTable.Load later builds the columns from the
    ''' query's result set, so the LoadHistory and LoadHistoryV2 families produce different column
    ''' sets.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If Not mdt Is Nothing Then mdt = Nothing
            mdt = New Data.DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean
        Try

            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Result of LoadFilter1: distinct codes with their class name and a "code:name" Display
    ''' column.
    ''' </summary>
    Private mdtFilter1 As System.Data.DataTable
    Public Property dtFilter1() As System.Data.DataTable
        Get
            Return mdtFilter1
        End Get
        Set(ByVal value As System.Data.DataTable)
            mdtFilter1 = value
        End Set
    End Property

    ''' <summary>
    ''' Result of LoadFilter2: the sub-category codes within one category for the current customer.
    ''' </summary>
    Private mdtFilter2 As System.Data.DataTable
    Public Property dtFilter2() As System.Data.DataTable
        Get
            Return mdtFilter2
        End Get
        Set(ByVal value As System.Data.DataTable)
            mdtFilter2 = value
        End Set
    End Property

    ''' <summary>
    ''' A fresh table is created before each LoadFilter1 query, so an unsupported or failed request
    ''' leaves it empty instead of showing the previous list.
    ''' </summary>
    Private Function ResetFilter1() As Boolean
        Try
            If Not mdtFilter1 Is Nothing Then mdtFilter1 = Nothing
            mdtFilter1 = New Data.DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function
    Private Function ResetFilter2() As Boolean
        Try
            If Not mdtFilter2 Is Nothing Then mdtFilter2 = Nothing
            mdtFilter2 = New Data.DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Last filter and sort arguments. LoadHistory stores them and then reads mstrSortBy and
    ''' mblnSortDesc to build the ORDER BY; the filter fields only record the last request.
    ''' </summary>
    Private mintFilterBy As Integer = 0
    Private mstrFilterBy As String = ""
    Private mintFilterBy2 As Integer = 0
    Private mstrFilterBy2 As String = ""

    Private mstrSortBy As String = ""
    Private mblnSortDesc As Boolean = False

    ''' <summary>
    ''' Fills dtFilter1 with the distinct codes the current customer has in CustHist for one
    ''' grouping. pintFilterBy 1 to 5 selects CatNo, SCNo, PCNo, PHNo or Brand, together with the
    ''' class type joined from classes; LoadHistory uses the same numbering. Any other value returns
    ''' True with the empty table that ResetFilter1 left.
    ''' </summary>
    Public Function LoadFilter1(ByVal pintFilterBy As Integer) As Boolean
        LoadFilter1 = False
        Dim pstrCommand As String = ""

        Try

            ResetFilter1()
            mintFilterBy = pintFilterBy

            Select Case pintFilterBy
                Case 1
                    ' Display is "code:name", and LoadHistory keeps only the part before the
                    ' colon. For codes 1 and 2 ClsName is not wrapped in ifnull, so a code with no
                    ' classes row gets a NULL name. Concatenating NULL yields NULL in SQLite, so
                    ' its Display is NULL too. Codes 3 to 5 show "code:None" instead.
                    pstrCommand = "select distinct h.CatNo, C.ClsName, ( h.CatNo || ':' || C.ClsName ) as Display "
                    pstrCommand &= " from custhist H"
                    ' The class type literal restricts the join to class rows of the matching
                    ' kind. It is a left join, so codes without a class row still appear.
                    pstrCommand &= " left join classes C on C.ClassType = 'IC' and C.ClsNum = H.CATNO"
                    pstrCommand &= " where H.custnum = @CustNum "

                Case 2
                    pstrCommand = "select distinct h.SCNo, C.ClsName, ( h.SCNo || ':' || C.ClsName ) as Display "
                    pstrCommand &= " from custhist H"
                    pstrCommand &= " left join classes C on C.ClassType = 'SC' and C.ClsNum = H.SCNO"
                    pstrCommand &= " where H.custnum = @CustNum "
                Case 3
                    pstrCommand = "select distinct h.PCNo, ifnull(C.ClsName, 'None') as ClsName, ( h.PCNo || ':' || ifnull(C.ClsName, 'None') ) as Display "
                    pstrCommand &= " from custhist H"
                    pstrCommand &= " left join classes C on C.ClassType = 'PC' and C.ClsNum = H.PCNO"
                    pstrCommand &= " where H.custnum = @CustNum "
                Case 5
                    pstrCommand = "select distinct h.Brand, ifnull(C.ClsName, 'None') as ClsName, ( h.Brand || ':' || ifnull(C.ClsName, 'None') ) as Display "
                    pstrCommand &= " from custhist H"
                    pstrCommand &= " left join classes C on C.ClassType = 'BR' and C.ClsNum = H.BRAND"
                    pstrCommand &= " where H.custnum = @CustNum "
                Case 4
                    pstrCommand = "select distinct h.PHNo, ifnull(C.ClsName, 'None') as ClsName, ( h.PHNo || ':' || ifnull(C.ClsName, 'None') ) as Display "
                    pstrCommand &= " from custhist H"
                    pstrCommand &= " left join classes C on C.ClassType = 'IH' and C.ClsNum = H.PHNO"
                    pstrCommand &= " where H.custnum = @CustNum "
                Case Else
                    LoadFilter1 = True
                    Exit Function
            End Select

            ' Sorting on the display text compares codes as text, so "10:..." comes before
            ' "9:...".
            pstrCommand &= " ORDER BY Display "

            Dim MyReader As SQLiteDataReader
            ' *** load item records into datatable
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                cmd.CommandText = pstrCommand
                ' The customer number is trimmed before comparison; CustHist holds the number
                ' exactly as it was cut from the file name.
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                MyReader = cmd.ExecuteReader
                ' Load reads the whole result and creates dtFilter1's columns from the select
                ' list.
                mdtFilter1.Load(MyReader)
                AddToLog(" Loaded: " & mdtFilter1.Rows.Count)
                cmd.Dispose()
            End Using


            LoadFilter1 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadFilter1 " & mstrError)
            LoadFilter1 = False
        End Try

    End Function

    ''' <summary>
    ''' Fills dtFilter2 with the sub-category codes the current customer has within one category.
    ''' pstrCatNum must be the bare category code, because unlike LoadHistory this method does not
    ''' split it on ':'. A Nothing argument is bound as an empty string.
    ''' </summary>
    Public Function LoadFilter2(ByVal pstrCatNum As String) As Boolean
        LoadFilter2 = False
        Dim pstrCommand As String = ""
        Dim MyReader As SQLiteDataReader
        Try

            ResetFilter2()

            ' *** load item records into datatable
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                pstrCommand = "select distinct h.SCNo, C.ClsName, ( h.SCNo || ':' || C.ClsName ) as Display "
                pstrCommand &= " from custhist H"
                pstrCommand &= " left join classes C on C.ClassType = 'SC' and C.ClsNum = H.SCNO"
                pstrCommand &= " where H.custnum = @CustNum and H.CatNo = @CatNo "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                cmd.Parameters.AddWithValue("@CatNo", If(pstrCatNum, ""))
                ' The ORDER BY is appended after the parameters are added. That order does not
                ' matter, because the text is assigned to the command only afterwards.
                pstrCommand &= " order by H.scNo "
                cmd.CommandText = pstrCommand
                MyReader = cmd.ExecuteReader
                mdtFilter2.Load(MyReader)
                AddToLog(" Loaded: " & mdtFilter2.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using

            LoadFilter2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadFilter2 " & mstrError)
            LoadFilter2 = False
        End Try

    End Function

    ''' <summary>
    ''' Copied from the selected order when the object is created, so later changes to the selected
    ''' order are not seen unless the caller sets strCustNum. Each filter and history query here
    ''' filters CustHist by this value, trimmed.
    ''' </summary>
    Private mstrCustNum As String = objSettings.objSelOrder.StrCustNum
    Public Property strCustNum() As String
        Get
            Return mstrCustNum
        End Get
        Set(ByVal value As String)
            mstrCustNum = value
        End Set
    End Property

    ''' <summary>
    ''' Also copied at construction. LoadHistory and the order-line methods use this value, while
    ''' LoadHistoryV2 reads the selected order's id from settings directly, so the two can differ
    ''' after the setter is used.
    ''' </summary>
    Private mintOrderID As Integer = objSettings.objSelOrder.IntOrderID
    Public Property intOrderID() As Integer
        Get
            Return mintOrderID
        End Get
        Set(ByVal value As Integer)
            mintOrderID = value
        End Set
    End Property

    ''' <summary>
    ''' Fills dt with the customer's history joined to Items and Price, plus the quantity already on
    ''' the current order. pstrFilterBy and pstrFilterBy2 are Display strings from the filter lists.
    ''' pintFilterBy and pintFilterBy2 pick which Items column each of them filters, using the same
    ''' 1 to 5 numbering as LoadFilter1.
    ''' </summary>
    Public Function LoadHistory(ByVal pintFilterBy As Integer, ByVal pstrFilterBy As String, ByVal pintFilterBy2 As Integer, ByVal pstrFilterBy2 As String, ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistory = False
        Dim pstrCommand As String = ""

        Try

            ResetDT()
            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Dim pstrFil1 As String = ""
            Try
                ' Keeps the text before the first colon: "12:HARDWARE" gives "12", and text
                ' without a colon is kept whole. A Nothing argument throws inside the Try and
                ' yields an empty filter, which is then skipped.
                pstrFil1 = pstrFilterBy.Split(":")(0)
            Catch ex As Exception
                pstrFil1 = ""
            End Try
            Dim pstrFil2 As String = ""
            Try
                pstrFil2 = pstrFilterBy2.Split(":")(0)
            Catch ex As Exception
                pstrFil2 = ""
            End Try


            Dim MyReader As SQLiteDataReader
            ' *** load item records into datatable
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand

                pstrCommand = " SELECT H.CustNum as CustNum "
                ' Qty comes from the order line for this item whose unit equals the history unit,
                ' or whose unit is 0 while the history unit is the item's standard sell unit. The
                ' order id is written into the SQL as an integer literal. If several lines match,
                ' the scalar subquery takes the first row SQLite returns; if none match, Qty is 0.
                pstrCommand &= ", ifnull((Select L.qty from orderlines L where L.OrderID = " & intOrderID.ToString & " and L.ItemNum = H.ITEMNO and (L.Unit = H.unit or (L.unit =0 and H.unit = I.StdSell))),0) as Qty "
                ' A unit code of 1 to 4 picks the item's matching unit-of-measure column; any
                ' other code shows the literal 'UM'.
                pstrCommand &= ", H.ITEMNO as ItemNo, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                pstrCommand &= ", I.SSUQOH as SSUQOH, H.MINQTY as MinQty, h.MAXQTY as MaxQty, H.AVGQTY as AvgQty "
                ' Price for the history unit comes from the customer's Price row; the left join
                ' together with ifnull turns a missing price into 0.
                pstrCommand &= ", ifnull((case H.UNIT when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end ),0) as Price "
                pstrCommand &= ", ifnull(P.U1Retail,0) as Retail "
                pstrCommand &= ", I.Item as Item, H.UNIT as Unit, I.StdSell as StdSell "
                pstrCommand &= " FROM CustHist H "
                ' Inner join: history rows whose item is not in Items for the same warehouse are
                ' left out of the result.
                pstrCommand &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                pstrCommand &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                pstrCommand &= " WHERE H.CustNum = @CustNum "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)

                ' The filters compare against Items columns, not CustHist. A filter number outside
                ' 1 to 5 with non-empty text adds the parameter but no condition, so no filtering
                ' happens.
                If pstrFil1.Trim.Length > 0 Then
                    Select Case pintFilterBy
                        Case 1
                            pstrCommand &= " and I.CatNum = @Fil1 "
                        Case 2
                            pstrCommand &= " and I.SCNum = @Fil1 "
                        Case 3
                            pstrCommand &= " and I.PCNum = @Fil1 "
                        Case 4
                            pstrCommand &= " and I.PHNum = @Fil1 "
                        Case 5
                            pstrCommand &= " and I.Brand = @Fil1 "
                    End Select
                    cmd.Parameters.AddWithValue("@Fil1", pstrFil1)
                End If

                If pstrFil2.Trim.Length > 0 Then
                    Select Case pintFilterBy2
                        Case 1
                            pstrCommand &= " and I.CatNum = @Fil2 "
                        Case 2
                            pstrCommand &= " and I.SCNum = @Fil2 "
                        Case 3
                            pstrCommand &= " and I.PCNum = @Fil2 "
                        Case 4
                            pstrCommand &= " and I.PHNum = @Fil2 "
                        Case 5
                            pstrCommand &= " and I.Brand = @Fil2 "
                    End Select
                    cmd.Parameters.AddWithValue("@Fil2", pstrFil2)
                End If

                ' "Item" and "ItemNo" expand to two-key orders. Any other value is placed into
                ' ORDER BY as given, so it must be a column or expression that is valid for this
                ' query.
                Select Case mstrSortBy
                    Case "Item"
                        pstrCommand &= " ORDER BY I.Item, H.Unit "
                    Case "ItemNo"
                        pstrCommand &= " ORDER BY H.ItemNo, H.Unit "
                    Case Else
                        pstrCommand &= " ORDER BY " & mstrSortBy
                End Select
                ' DESC applies only to the last key. "Item" with descending gives ORDER BY I.Item,
                ' H.Unit DESC, which sorts items ascending and units descending within each item.
                If mblnSortDesc = True Then pstrCommand &= " DESC "

                cmd.CommandText = pstrCommand
                MyReader = cmd.ExecuteReader
                ' DataTable.Load builds dt's columns from this select list.
                mdt.Load(MyReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using
            LoadHistory = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistory = False
        End Try

    End Function

    ''' <summary>
    ''' Unfiltered form of LoadHistory for the current customer. Price and Retail are not wrapped in
    ''' ifnull here, so a history row without a Price match carries DBNull in those columns rather
    ''' than 0. The stored filter fields are left unchanged.
    ''' </summary>
    Public Function LoadHistory(ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistory = False
        Dim pstrCommand As String = ""

        Try

            ResetDT()
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Dim MyReader As SQLiteDataReader
            ' *** load item records into datatable
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand

                pstrCommand = " SELECT H.CustNum as CustNum "
                pstrCommand &= ", ifnull((Select L.qty from orderlines L where L.OrderID = " & intOrderID.ToString & " and L.ItemNum = H.ITEMNO and (L.Unit = H.unit or (L.unit =0 and H.unit = I.StdSell))),0) as Qty "
                pstrCommand &= ", H.ITEMNO as ItemNo, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                pstrCommand &= ", I.SSUQOH as SSUQOH, H.MINQTY as MinQty, h.MAXQTY as MaxQty, H.AVGQTY as AvgQty "
                pstrCommand &= ", (case H.UNIT when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end ) as Price "
                pstrCommand &= ", P.U1Retail as Retail "
                pstrCommand &= ", I.Item as Item, H.UNIT as Unit, I.StdSell as StdSell "
                pstrCommand &= " FROM CustHist H "
                pstrCommand &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                pstrCommand &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                pstrCommand &= " WHERE H.CustNum = @CustNum "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)

                ' Follows the same sort rules as the filtered overload, including DESC applying to
                ' the last key only.
                Select Case mstrSortBy
                    Case "Item"
                        pstrCommand &= " ORDER BY I.Item, H.Unit "
                    Case "ItemNo"
                        pstrCommand &= " ORDER BY H.ItemNo, H.Unit "
                    Case Else
                        pstrCommand &= " ORDER BY " & mstrSortBy
                End Select
                If mblnSortDesc = True Then pstrCommand &= " DESC "

                cmd.CommandText = pstrCommand
                MyReader = cmd.ExecuteReader
                mdt.Load(MyReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using
            LoadHistory = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistory = False
        End Try

    End Function

    ''' <summary>
    ''' Fills dt with a wider row per history item, for the current customer and the selected
    ''' order's warehouse. Each row carries scaled quantities, the price of the history unit and of
    ''' the standard sell unit, and the full Items columns. It also carries per-unit prices and
    ''' already-ordered quantities for units 1 to 4. Filters and sorting follow the same rules as
    ''' LoadHistory.
    ''' </summary>
    Public Function LoadHistoryV2(ByVal pintFilterBy As Integer, ByVal pstrFilterBy As String, ByVal pintFilterBy2 As Integer, ByVal pstrFilterBy2 As String, ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistoryV2 = False
        Dim pstrCommand As String = ""

        Try

            ResetDT()
            mintFilterBy = pintFilterBy
            mstrFilterBy = pstrFilterBy
            mintFilterBy2 = pintFilterBy2
            mstrFilterBy2 = pstrFilterBy2
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Dim pstrFil1 As String = ""
            Try
                pstrFil1 = pstrFilterBy.Split(":")(0)
            Catch ex As Exception
                pstrFil1 = ""
            End Try
            Dim pstrFil2 As String = ""
            Try
                pstrFil2 = pstrFilterBy2.Split(":")(0)
            Catch ex As Exception
                pstrFil2 = ""
            End Try


            Dim MyReader As SQLiteDataReader
            ' *** load item records into datatable
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand

                ' LastPurch is selected as stored, in the text form read from the file. It is NULL
                ' or empty for rows loaded without that field.
                pstrCommand = "Select H.CustNum as CustNum, I.Item, H.LastPurch "
                pstrCommand &= ", H.UNIT as Unit, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                ' Each history quantity is multiplied by TotInv and divided by 13.0, and the .0
                ' makes SQLite divide as real numbers. AvgQty 3 and TotInv 6 give 18/13.0 =
                ' 1.3846, rounded to 1.38; dividing by an integer 13 would truncate the result to
                ' 1.
                pstrCommand &= ", round(cast(H.MINQTY*H.TotInv/13.0 as double),2) as MinQty "
                pstrCommand &= ", round(cast(H.MaxQTY*H.TotInv/13.0 as double),2) as MaxQty "
                pstrCommand &= ", round(cast(H.AvgQTY*H.TotInv/13.0 as double),2) as AvgQty "
                pstrCommand &= ", round(ifNull((case H.Unit when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0),2) as Price"
                ' SSPrice is the customer price for the item's standard sell unit, whatever unit
                ' the history row records.
                pstrCommand &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"
                ' A unit's price is shown only when that unit's sellable flag is 'Y'; otherwise it
                ' is 0. The same rule applies to U2 to U4 below.
                pstrCommand &= ", ifNull(P.U1Retail,0) as Retail, I.RtlPak, ifNull((case I.U1SS when 'Y' then P.U1Price else 0 end),0) as U1Price "

                ' Sums the quantities on the selected order for unit 1, counting lines stored with
                ' unit 0 when the standard sell unit is 1. A sum over no rows is NULL, which
                ' ifNull turns into 0. The order id comes from the settings' selected order, not
                ' from intOrderID.
                pstrCommand &= ", ifNull((Select sum(L1.qty) from orderlines L1 where L1.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L1.itemnum =I.itemnum and (L1.unit = 1 or (L1.unit =0 and I.StdSell=1)) ),0) as U1Qty "
                pstrCommand &= ", ifNull((case I.U2SS when 'Y' then P.U2Price else 0 end),0) as U2Price "
                pstrCommand &= ", ifNull((Select sum(L2.qty) from orderlines L2 where L2.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L2.itemnum =I.itemnum and (L2.unit = 2 or (L2.unit =0 and I.StdSell=2)) ),0) as U2Qty "
                pstrCommand &= ", ifNull((case I.U3SS when 'Y' then P.U3Price else 0 end),0) as U3Price "
                pstrCommand &= ", ifNull((Select sum(L3.qty) from orderlines L3 where L3.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L3.itemnum =I.itemnum and (L3.unit = 3 or (L3.unit =0 and I.StdSell=3)) ),0) as U3Qty "
                pstrCommand &= ", ifNull((case I.U4SS when 'Y' then P.U4Price else 0 end),0) as U4Price "
                pstrCommand &= ", ifNull((Select sum(L4.qty) from orderlines L4 where L4.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L4.itemnum =I.itemnum and (L4.unit = 4 or (L4.unit =0 and I.StdSell=4)) ),0) as U4Qty "

                pstrCommand &= ", I.Whse,I.ItemNum,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                pstrCommand &= ", I.U4SS,I.QM4,I.UPC4,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                pstrCommand &= ", I.PHNum"

                pstrCommand &= " FROM CustHist H "
                pstrCommand &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                pstrCommand &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                pstrCommand &= " WHERE H.CustNum = @CustNum "
                ' Restricts rows to the warehouse of the selected order, read from settings at
                ' query time; a Nothing warehouse is bound as an empty string.
                pstrCommand &= " AND I.Whse = @Whse "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                cmd.Parameters.AddWithValue("@Whse", If(objSettings.objSelOrder.StrWhse, ""))

                If pstrFil1.Trim.Length > 0 Then
                    Select Case pintFilterBy
                        Case 1
                            pstrCommand &= " and I.CatNum = @Fil1 "
                        Case 2
                            pstrCommand &= " and I.SCNum = @Fil1 "
                        Case 3
                            pstrCommand &= " and I.PCNum = @Fil1 "
                        Case 4
                            pstrCommand &= " and I.PHNum = @Fil1 "
                        Case 5
                            pstrCommand &= " and I.Brand = @Fil1 "
                    End Select
                    cmd.Parameters.AddWithValue("@Fil1", pstrFil1)
                End If

                If pstrFil2.Trim.Length > 0 Then
                    Select Case pintFilterBy2
                        Case 1
                            pstrCommand &= " and I.CatNum = @Fil2 "
                        Case 2
                            pstrCommand &= " and I.SCNum = @Fil2 "
                        Case 3
                            pstrCommand &= " and I.PCNum = @Fil2 "
                        Case 4
                            pstrCommand &= " and I.PHNum = @Fil2 "
                        Case 5
                            pstrCommand &= " and I.Brand = @Fil2 "
                    End Select
                    cmd.Parameters.AddWithValue("@Fil2", pstrFil2)
                End If

                ' Uses the same sort expansion and last-key DESC rule as LoadHistory.
                Select Case mstrSortBy
                    Case "Item"
                        pstrCommand &= " ORDER BY I.Item, H.Unit "
                    Case "ItemNo"
                        pstrCommand &= " ORDER BY H.ItemNo, H.Unit "
                    Case Else
                        pstrCommand &= " ORDER BY " & mstrSortBy
                End Select
                If mblnSortDesc = True Then pstrCommand &= " DESC "

                cmd.CommandText = pstrCommand
                MyReader = cmd.ExecuteReader
                mdt.Load(MyReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using
            LoadHistoryV2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistoryV2 = False
        End Try

    End Function

    ''' <summary>
    ''' Unfiltered form of LoadHistoryV2, with the same columns, warehouse restriction and sort
    ''' rules.
    ''' </summary>
    Public Function LoadHistoryV2(ByVal pstrSortBy As String, ByVal pblnSortDesc As Boolean) As Boolean
        LoadHistoryV2 = False
        Dim pstrCommand As String = ""

        Try

            ResetDT()
            mstrSortBy = pstrSortBy
            mblnSortDesc = pblnSortDesc

            Dim MyReader As SQLiteDataReader
            ' *** load item records into datatable
            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand

                pstrCommand = "Select H.CustNum as CustNum, I.Item, H.LastPurch "
                pstrCommand &= ", H.UNIT as Unit, (case H.UNIT when 1 then I.UM1 when 2 then I.UM2 when 3 then I.UM3 when 4 then I.UM4 else 'UM' end ) as UM "
                pstrCommand &= ", round(cast(H.MINQTY*H.TotInv/13.0 as double),2) as MinQty "
                pstrCommand &= ", round(cast(H.MaxQTY*H.TotInv/13.0 as double),2) as MaxQty "
                pstrCommand &= ", round(cast(H.AvgQTY*H.TotInv/13.0 as double),2) as AvgQty "
                pstrCommand &= ", round(ifNull((case H.Unit when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0),2) as Price"
                pstrCommand &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"
                pstrCommand &= ", ifNull(P.U1Retail,0) as Retail, I.RtlPak, ifNull((case I.U1SS when 'Y' then P.U1Price else 0 end),0) as U1Price "

                pstrCommand &= ", ifNull((Select sum(L1.qty) from orderlines L1 where L1.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L1.itemnum =I.itemnum and (L1.unit = 1 or (L1.unit =0 and I.StdSell=1)) ),0) as U1Qty "
                pstrCommand &= ", ifNull((case I.U2SS when 'Y' then P.U2Price else 0 end),0) as U2Price "
                pstrCommand &= ", ifNull((Select sum(L2.qty) from orderlines L2 where L2.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L2.itemnum =I.itemnum and (L2.unit = 2 or (L2.unit =0 and I.StdSell=2)) ),0) as U2Qty "
                pstrCommand &= ", ifNull((case I.U3SS when 'Y' then P.U3Price else 0 end),0) as U3Price "
                pstrCommand &= ", ifNull((Select sum(L3.qty) from orderlines L3 where L3.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L3.itemnum =I.itemnum and (L3.unit = 3 or (L3.unit =0 and I.StdSell=3)) ),0) as U3Qty "
                pstrCommand &= ", ifNull((case I.U4SS when 'Y' then P.U4Price else 0 end),0) as U4Price "
                pstrCommand &= ", ifNull((Select sum(L4.qty) from orderlines L4 where L4.orderid = " & objSettings.objSelOrder.IntOrderID.ToString & " and L4.itemnum =I.itemnum and (L4.unit = 4 or (L4.unit =0 and I.StdSell=4)) ),0) as U4Qty "

                pstrCommand &= ", I.Whse,I.ItemNum,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                pstrCommand &= ", I.U4SS,I.QM4,I.UPC4,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                pstrCommand &= ", I.PHNum"

                pstrCommand &= " FROM CustHist H "
                pstrCommand &= " Join Items I on (I.Whse = H.WHSE and I.ItemNum = H.ITEMNO) "
                pstrCommand &= " Left Join Price P on (P.CustNum = H.CUSTNUM and P.ItemNum = H.ITEMNO ) "
                pstrCommand &= " WHERE H.CustNum = @CustNum "
                pstrCommand &= " AND I.Whse = @Whse "
                cmd.Parameters.AddWithValue("@CustNum", strCustNum.Trim)
                cmd.Parameters.AddWithValue("@Whse", If(objSettings.objSelOrder.StrWhse, ""))

                Select Case mstrSortBy
                    Case "Item"
                        pstrCommand &= " ORDER BY I.Item, H.Unit "
                    Case "ItemNo"
                        pstrCommand &= " ORDER BY H.ItemNo, H.Unit "
                    Case Else
                        pstrCommand &= " ORDER BY " & mstrSortBy
                End Select
                If mblnSortDesc = True Then pstrCommand &= " DESC "

                cmd.CommandText = pstrCommand
                MyReader = cmd.ExecuteReader
                mdt.Load(MyReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmd.Dispose()
                cmd = Nothing

            End Using
            LoadHistoryV2 = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadHistory " & mstrError)
            LoadHistoryV2 = False
        End Try

    End Function

    ''' <summary>
    ''' Appends a line to the current order with the next line number: existing line numbers 1, 2
    ''' and 5 give 6. For an order with no lines, max() returns NULL, converting it to Integer
    ''' throws, and the catch starts numbering at 1.
    ''' </summary>
    Public Function InsertItemLine(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pintQty As Integer) As Boolean
        InsertItemLine = False
        Dim pstrCommand As String = ""
        Dim pintLineNum As Integer = 0
        Try

            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                pstrCommand = "Select max(LineNum) from orderlines WHERE OrderID = " & intOrderID.ToString
                cmd.CommandText = pstrCommand
                Try
                    pintLineNum = cmd.ExecuteScalar()
                    pintLineNum += 1
                Catch ex As Exception
                    pintLineNum = 1
                End Try

                ' The order id, line number and quantity are spliced into the text by replacing
                ' the ":ID", ":LN" and ":Q" markers, while item number and unit are bound as
                ' parameters. The quantity lands inside quotes, so SQLite receives it as a text
                ' literal such as '5'.
                pstrCommand = "INSERT INTO orderlines (OrderID,LineNum,ItemNum,Qty,Unit) Values (:ID,:LN,@ItemNum,':Q',@Unit) "
                pstrCommand = pstrCommand.Replace(":ID", intOrderID.ToString)
                ' pintLineNum is an Integer, converted implicitly to text for Replace.
                pstrCommand = pstrCommand.Replace(":LN", pintLineNum)
                cmd.Parameters.AddWithValue("@ItemNum", If(pstrItemNum, ""))
                pstrCommand = pstrCommand.Replace(":Q", pintQty.ToString)
                cmd.Parameters.AddWithValue("@Unit", If(pstrUnit, ""))
                cmd.CommandText = pstrCommand
                cmd.ExecuteNonQuery()

                cmd.Dispose()
                cmd = Nothing
            End Using

            InsertItemLine = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InsertItemLine " & mstrError)
            InsertItemLine = False
        End Try

    End Function

    ''' <summary>
    ''' Sets the quantity on the current order's lines for one item and unit. Unit is compared
    ''' exactly, so a line stored with unit 0 does not match unit 1, even though the history queries
    ''' treat 0 as the standard sell unit. Returns True even when no line matched; the affected-row
    ''' count is only logged.
    ''' </summary>
    Public Function UpdateItemLine(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pintQty As Integer) As Boolean
        UpdateItemLine = False
        Dim pstrCommand As String = ""
        Dim presult As Integer = 0
        Try

            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                pstrCommand = "Update orderlines set qty = " & pintQty.ToString & " WHERE OrderID = " & intOrderID.ToString
                pstrCommand &= " and ItemNum = @ItemNum and Unit = @Unit"
                cmd.Parameters.AddWithValue("@ItemNum", If(pstrItemNum, ""))
                cmd.Parameters.AddWithValue("@Unit", If(pstrUnit, ""))
                cmd.CommandText = pstrCommand
                presult = cmd.ExecuteNonQuery()
                AddToLog(" result: " & presult.ToString)

                cmd.Dispose()
                cmd = Nothing
            End Using

            UpdateItemLine = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : UpdateItemLine " & mstrError)
            UpdateItemLine = False
        End Try

    End Function

    ''' <summary>
    ''' Removes the current order's lines for one item and unit, using the same exact unit matching
    ''' as UpdateItemLine. It returns True even when no rows were deleted, and logs the count.
    ''' </summary>
    Public Function DeleteItemLine(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        DeleteItemLine = False
        Dim pstrCommand As String = ""
        Dim presult As Integer = 0
        Try

            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                pstrCommand = "Delete from orderlines WHERE OrderID = " & intOrderID.ToString
                pstrCommand &= " and ItemNum = @ItemNum and Unit = @Unit"
                cmd.Parameters.AddWithValue("@ItemNum", If(pstrItemNum, ""))
                cmd.Parameters.AddWithValue("@Unit", If(pstrUnit, ""))
                cmd.CommandText = pstrCommand
                presult = cmd.ExecuteNonQuery()
                AddToLog(" result: " & presult.ToString)

                cmd.Dispose()
                cmd = Nothing
            End Using

            DeleteItemLine = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteItemLine " & mstrError)
            DeleteItemLine = False
        End Try

    End Function

    ''' <summary>
    ''' Removes every history row whose item number is missing from Items. The check ignores
    ''' warehouse, so an item present in one warehouse keeps its rows in all warehouses. Item
    ''' numbers are compared as stored, so they match only when Items uses the loaders'
    ''' six-character zero padding. If Items.itemnum holds a NULL, NOT IN matches nothing and no
    ''' rows are removed.
    ''' </summary>
    Public Function DeleteDiscontinuedItems() As Boolean
        DeleteDiscontinuedItems = False
        Dim pstrCommand As String = ""
        Dim presult As Integer = 0
        Try

            Using con As New SQLiteConnection(objSettings.objDatabase.strConn)
                con.Open()
                Dim cmd As SQLiteCommand = con.CreateCommand
                pstrCommand = "delete from custhist where itemno in (select distinct itemNo from custhist where ITEMNO not in (select itemnum from items))"
                cmd.CommandText = pstrCommand
                presult = cmd.ExecuteNonQuery()
                AddToLog(" result: " & presult.ToString)

                cmd.Dispose()
            End Using

            DeleteDiscontinuedItems = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteDiscontinuedItems " & mstrError)
            DeleteDiscontinuedItems = False
        End Try

    End Function

    ''' <summary>
    ''' Shows the message of an unhandled exception in a message box. The empty catch swallows a
    ''' failure of the cast or of the box itself, for example when the thrown object is not an
    ''' Exception.
    ''' </summary>
    Private Shared Sub CurrentDomain_UnhandledException(ByVal sender As Object, _
                                         ByVal e As System.UnhandledExceptionEventArgs)
        Try
            MessageBox.Show(DirectCast(e.ExceptionObject, Exception).Message)
        Catch ex As Exception
        End Try
    End Sub


#End Region

End Class
