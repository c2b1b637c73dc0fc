Imports System.Data.SQLite

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Message log for this instance. Only AddToLog appends to it, only ClearLog empties it, and
    ''' strLog exposes it read-only. For example, AddToLog("a") followed by AddToLog("b") leaves "a"
    ''' &amp; vbNewLine &amp; "b" &amp; vbNewLine.
    ''' </summary>
    Private mstrLog As String = ""

    ''' <summary>
    ''' Every method connects with mstrConn, so it is set here from strConn.
    ''' </summary>
    Public Sub New()
        mstrConn = strConn
    End Sub

    ''' <summary>
    ''' Holds the message of the last exception caught by InitDatabase or CreateOrderLineIndexes.
    ''' Neither method clears it on success, so after a later success it can still hold an older
    ''' message. The public setter lets callers reset it before a call and test it afterwards.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    ''' <summary>
    ''' Callers read this after a False result to see every failure logged since the last ClearLog,
    ''' not just the latest one that strError keeps.
    ''' </summary>
    Public ReadOnly Property strLog() As String
        Get
            Return mstrLog
        End Get
    End Property

    ''' <summary>
    ''' Empties only the log. mstrError is left as it was, so strError can still report a failure
    ''' the log no longer shows.
    ''' </summary>
    Public Sub ClearLog()
        mstrLog = ""
    End Sub

    ''' <summary>
    ''' Each message gets its own trailing vbNewLine, so strLog reads as one line per call. The "
    ''' *** : " prefix used by the callers here marks failures. Protected access lets other parts of
    ''' the class, and derived classes, write to the same log.
    ''' </summary>
    Protected Sub AddToLog(ByVal pstrMessage As String)
        mstrLog &= pstrMessage & vbNewLine
    End Sub

    ''' <summary>
    ''' The tables, views and indexes the program reads and writes. Tables that a loader drops and
    ''' recreates are written here as that loader creates them.
    ''' </summary>
    Private Shared ReadOnly mastrSchema() As String = {
        "CREATE TABLE IF NOT EXISTS ORDERS (OrderID INTEGER PRIMARY KEY, EntryDt DATE DEFAULT (date('now','localtime')), " &
            "EntryTm TEXT DEFAULT (time('now','localtime')), Whse TEXT DEFAULT '', Slsrep TEXT DEFAULT '', Zeros TEXT DEFAULT '', " &
            "CustNum TEXT DEFAULT '', ShipTo TEXT DEFAULT '', Message TEXT DEFAULT '', CreateDt TEXT DEFAULT '', Route TEXT DEFAULT '', " &
            "PONum TEXT DEFAULT '', Source TEXT DEFAULT '', DefaultCR TEXT DEFAULT '', ShipDate TEXT DEFAULT '', " &
            "Status INTEGER DEFAULT 0, Type INTEGER DEFAULT 0, Total NUMERIC DEFAULT 0)",
        "CREATE TABLE IF NOT EXISTS ORDERLINES (OrderID INTEGER NOT NULL, LineNum INTEGER NOT NULL, Whse TEXT, ItemNum TEXT NOT NULL, " &
            "Filler TEXT, Qty INTEGER DEFAULT 0, Sign TEXT, Unit INTEGER DEFAULT 0, Zeros TEXT, Price NUMERIC DEFAULT 0, " &
            "Blank TEXT, Price2 NUMERIC DEFAULT 0, CR TEXT)",
        "CREATE TABLE IF NOT EXISTS Scanner (OrderID INTEGER NOT NULL, LineNum INTEGER NOT NULL, Barcode TEXT, BarcodeType TEXT, " &
            "ItemNum TEXT DEFAULT '0', BarcodeNotes TEXT, SOLine INTEGER DEFAULT 0)",
        "CREATE TABLE IF NOT EXISTS ITEMS (Whse varchar(6) NOT NULL , ItemNum varchar(6) NOT NULL , " &
            "Item varchar(35) NOT NULL , UM1 varchar(3), UM2 varchar(3), UM3 varchar(3), UM4 varchar(3), U1SS varchar(1), " &
            "U2SS varchar(1), U3SS varchar(1), U4SS varchar(1), QM1 varchar(5), QM2 varchar(5), " &
            "QM3 varchar(5), QM4 varchar(5), UPC1 varchar(15), UPC2 varchar(15), UPC3 varchar(15), " &
            "UPC4 varchar(15), RtlPak varchar(10), GuReturn varchar(1), SubItem varchar(6), " &
            "QOH1 varchar(7), QOH2 varchar(7), QOH3 varchar(7), QOH4 varchar(7), Status varchar(1), " &
            "StdSell varchar(1), SSUQOH varchar(9), CatNum varchar(2), SCNum varchar(5), PCNum varchar(5), Brand varchar(10), PHNum varchar(4)" &
            ", MnfrNum varchar(10), SubStatus varchar(1), MinQty1 varchar(5), MinQty2 varchar(5), MinQty3 varchar(5), MinQty4 varchar(5), MinMult1 varchar(1), " &
            "MinMult2 varchar(1), MinMult3 varchar(1), MinMult4 varchar(1), MaxAllocQty varchar(5), MaxAllocUnit varchar(1), BkExclude varchar(1), " &
            "AuthReq varchar(1), PreBkOnly varchar(1), RtlBkExclude varchar(1))",
        "CREATE TABLE IF NOT EXISTS CLASSES (ClassType VARCHAR(2)  NOT NULL,ClsNum vARCHAR(6)  NOT NULL,ClsName vARCHAR(35)  NOT NULL)",
        "CREATE TABLE IF NOT EXISTS SCANS (UPC varchar(15) NOT NULL , ItemNum varchar(6) NOT NULL , Unit varchar(1) NOT NULL , EffDt varchar(8), Seqno varchar(3), Status varchar(1))",
        "CREATE TABLE IF NOT EXISTS CUSTS (Num VARCHAR(6) PRIMARY KEY  NOT NULL  UNIQUE , " &
            "Customer VARCHAR(35) NOT NULL, Address Varchar(30), City Varchar(30), State Varchar(2), " &
            "Branch Varchar(6), Slsrep Varchar(6), ARBalance Numeric, LastPayDate Varchar(8), LastPayAmt Numeric)",
        "CREATE TABLE IF NOT EXISTS PRICE (CustNum VARCHAR(6) NOT NULL, ItemNum VARCHAR(6) NOT NULL , " &
            "SSU NUMERIC default 0 not null, U1Price NUMERIC default 0.00 not null, U2Price NUMERIC default 0.00 not null, " &
            "U3Price NUMERIC default 0.00 not null, U4Price NUMERIC default 0.00 not null, U1Retail NUMERIC default 0.00 not null, " &
            "primary key (CustNum, ItemNum) )",
        "CREATE TABLE IF NOT EXISTS HOTLISTS (ID varchar(6) NOT NULL , HotList varchar(50) NOT NULL)",
        "CREATE TABLE IF NOT EXISTS HOTLISTITEMS (ID varchar(6) NOT NULL, Whse varchar(6) NOT NULL, CatNo varchar(6) NULL, " &
            "SCNO varchar(6) NULL, PCNO varchar(6) NULL, Brand varchar(15) NULL, PHNO varchar(6) NULL, " &
            "ItemNo varchar(6) NOT NULL, Item varchar(35) NOT NULL )",
        "CREATE TABLE IF NOT EXISTS CUSTHIST (CUSTNUM varchar(6) NOT NULL , WHSE varchar(6) NOT NULL, CATNO varchar(6) NOT NULL, " &
            "SCNO varchar(6) NOT NULL, PCNO varchar(6) NOT NULL, BRAND varchar(20), PHNO varchar(6) NOT NULL, ITEMNO varchar(6) NOT NULL, " &
            "ITEM varchar(35) NOT NULL, SSU varchar(1) NOT NULL, UNIT varchar(1) NOT NULL, SELLABLE varchar(1) NOT NULL, YTDQTY INTEGER, " &
            "TOTINV INTEGER, MINQTY INTEGER, MAXQTY INTEGER, AVGQTY INTEGER, LastPurch varchar(12)  )",
        "CREATE TABLE IF NOT EXISTS Voids (MFG varchar(40) NOT NULL, ProgramName varchar(60) NOT NULL, ProgramNum varchar(10) NOT NULL, " &
            "Qualification varchar(60) NOT NULL, Product varchar(40) NOT NULL, UPC varchar(15) NOT NULL, SKU varchar(6) NOT NULL, " &
            "ChainID varchar(6) NOT NULL, StoreID varchar(6) NOT NULL, StoreName varchar(40) NOT NULL, Address varchar(40) NOT NULL, " &
            "City varchar(20) NOT NULL, State varchar(2) NOT NULL, Zip varchar(12) NOT NULL, Rep varchar(30) NOT NULL)",
        "CREATE TABLE IF NOT EXISTS [FILES] ([Filename] varchar(10)  UNIQUE NOT NULL PRIMARY KEY, [Created] date  NOT NULL, " &
            "[Modified] date  NOT NULL, [Lines] integer DEFAULT '0' NOT NULL)",
        "CREATE TABLE IF NOT EXISTS LabelSheets (SheetID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, PHInches NUMERIC, " &
            "PWInches NUMERIC, PMTopInches NUMERIC, PMBotInches NUMERIC, PMLeftInches NUMERIC, PMRightInches NUMERIC, LabHInches NUMERIC, " &
            "LabWInches NUMERIC, PageRows INTEGER, PageColumns INTEGER, RowSpacing NUMERIC, ColSpacing NUMERIC, " &
            "ShowLabelMargins INTEGER, ShowPageMargin INTEGER)",
        "CREATE TABLE IF NOT EXISTS LabelVersions (VersionID INTEGER PRIMARY KEY, SheetID INTEGER, Type TEXT, Name TEXT)",
        "CREATE TABLE IF NOT EXISTS LabelVersionData (VersionID INTEGER, Field TEXT, Loc INTEGER, XPos NUMERIC, YPos NUMERIC, " &
            "Font TEXT, FontSize NUMERIC, FontColor TEXT, Width NUMERIC, Height NUMERIC, Bold TEXT, Align TEXT)",
        "CREATE VIEW IF NOT EXISTS COGrid AS SELECT O.Status AS Selected, O.Slsrep AS SR, O.CustNum, ifnull(C.Customer,'') AS Customer, O.OrderID, " &
            "O.CreateDt AS Created, O.Type, CASE O.Type WHEN 1 THEN 'Credit' WHEN 2 THEN 'Labels' WHEN 3 THEN 'Retail Inventory' " &
            "WHEN 4 THEN 'Pre-book' WHEN 5 THEN 'Template' ELSE 'Order' END AS OrderType, " &
            "(SELECT count(*) FROM ORDERLINES L WHERE L.OrderID = O.OrderID) AS LineCnt, " &
            "(SELECT ifnull(sum(L.Qty),0) FROM ORDERLINES L WHERE L.OrderID = O.OrderID) AS QtyCnt " &
            "FROM ORDERS O LEFT JOIN CUSTS C ON C.Num = O.CustNum WHERE O.Status < 2",
        "CREATE VIEW IF NOT EXISTS HOGrid AS SELECT 0 AS Selected, O.Slsrep AS SR, O.CustNum, ifnull(C.Customer,'') AS Customer, O.OrderID, " &
            "O.CreateDt AS Created, O.Type, (SELECT count(*) FROM ORDERLINES L WHERE L.OrderID = O.OrderID) AS LineCnt, " &
            "(SELECT ifnull(sum(L.Qty),0) FROM ORDERLINES L WHERE L.OrderID = O.OrderID) AS QtyCnt " &
            "FROM ORDERS O LEFT JOIN CUSTS C ON C.Num = O.CustNum WHERE O.Status = 2",
        "CREATE VIEW IF NOT EXISTS TOGrid AS SELECT 0 AS Selected, O.Slsrep AS SR, O.CustNum, ifnull(C.Customer,'') AS Customer, O.OrderID, " &
            "O.CreateDt AS Created, O.Type, (SELECT count(*) FROM ORDERLINES L WHERE L.OrderID = O.OrderID) AS LineCnt, " &
            "(SELECT ifnull(sum(L.Qty),0) FROM ORDERLINES L WHERE L.OrderID = O.OrderID) AS QtyCnt " &
            "FROM ORDERS O LEFT JOIN CUSTS C ON C.Num = O.CustNum WHERE O.Status = 3",
        "CREATE VIEW IF NOT EXISTS SOLinesGrid AS SELECT L.OrderID, L.LineNum, O.Whse, L.ItemNum AS Item, L.Unit, L.Qty, " &
            "CASE ifnull(nullif(L.Unit, 0), CAST(I.StdSell AS INTEGER)) WHEN 1 THEN I.UM1 WHEN 2 THEN I.UM2 WHEN 3 THEN I.UM3 WHEN 4 THEN I.UM4 END AS UM, " &
            "ifnull(I.Item,'') AS ItemDesc, ifnull(I.RtlPak,'') AS RtlPak, ifnull(P.U1Retail,0) AS U1Retail, " &
            "ifnull(CASE ifnull(nullif(L.Unit, 0), CAST(I.StdSell AS INTEGER)) WHEN 1 THEN P.U1Price WHEN 2 THEN P.U2Price WHEN 3 THEN P.U3Price WHEN 4 THEN P.U4Price END,0) AS Price, " &
            "L.CR, L.Price AS Override FROM ORDERLINES L JOIN ORDERS O ON O.OrderID = L.OrderID " &
            "LEFT JOIN ITEMS I ON I.Whse = O.Whse AND I.ItemNum = L.ItemNum " &
            "LEFT JOIN PRICE P ON P.CustNum = O.CustNum AND P.ItemNum = L.ItemNum"}

    ''' <summary>
    ''' Creates the database file at objSettings.strDBPathFile, and its folder, with every table and
    ''' view in mastrSchema. Existing tables keep their rows.
    ''' </summary>
    Public Function InitDatabase() As Boolean
        ' Any failure, whether from path validation, opening the connection or any schema
        ' statement, lands in the Catch and yields False. Each ExecuteNonQuery commits on its own
        ' because no transaction is opened. Statements that ran before a failure therefore stay
        ' applied, and a later call resumes harmlessly thanks to IF NOT EXISTS.
        Try
            ' When validation returns False, the text thrown is whatever mstrError holds after the
            ' call. The Catch then records that text and logs it under the InitDatabase prefix,
            ' rather than handling the failure here.
            If Not objSettings.PerformPathFileValidation(objSettings.strDBPathFile, mstrError) Then Throw New Exception(mstrError)
            ' Using closes the connection even when a statement throws partway through the loop.
            ' The connection is opened only after the path has been validated.
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' Every statement carries IF NOT EXISTS, so running this on an existing database
                ' skips objects already present. An edited definition in mastrSchema does not
                ' change a table or view that already exists; the object would have to be dropped
                ' first.
                For Each strSQL As String In mastrSchema
                    ' A single command object is reused, with only its text swapped for each
                    ' statement, and the statements run in array order.
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                Next
                objCmd.Dispose()
            End Using
            ' Indexes are built after the schema loop, on a fresh connection, because they need
            ' ORDERLINES to exist. InitDatabase returns this result, so it is True only when every
            ' schema statement and both indexes succeed.
            Return CreateOrderLineIndexes()
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InitDatabase " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Public so it can run on its own as well as from InitDatabase. SQLite drops a table's indexes
    ''' with the table, so this can be rerun after ORDERLINES is recreated. IF NOT EXISTS makes a
    ''' rerun harmless when both indexes are already present.
    ''' </summary>
    Public Function CreateOrderLineIndexes() As Boolean
        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' OrderID is the leading column, so SQLite can also use this index for lookups on
                ' OrderID alone. Examples are the per-order count and sum subqueries in the
                ' COGrid, HOGrid and TOGrid views, as well as lookups by order, item and unit
                ' together.
                objCmd.CommandText = "CREATE INDEX IF NOT EXISTS [IDX_ORDERLINES_OrderID_ItemNum_Unit] ON [ORDERLINES] ( [OrderID] ASC, [ItemNum] ASC, [Unit] ASC )"
                objCmd.ExecuteNonQuery()
                ' Serves lookups of a specific line within an order. Neither index is UNIQUE, so
                ' duplicate (OrderID, LineNum) pairs are still accepted by the database.
                objCmd.CommandText = "CREATE INDEX IF NOT EXISTS [IDX_ORDERLINES_OrderID_LineNum] ON [ORDERLINES] ( [OrderID] ASC, [LineNum] ASC )"
                objCmd.ExecuteNonQuery()
                objCmd.Dispose()
            End Using
            ' Reached only when both CREATE INDEX statements ran without throwing.
            Return True
        Catch ex As Exception
            ' If the second statement failed, the first index may already exist. A later call
            ' simply skips it and retries the second.
            mstrError = ex.Message
            AddToLog(" *** : Couldn't create orderlines indexes :" & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The FILES row of the file, read fresh from the database: its created and modified dates and
    ''' line count as InternalLoadFileInfo recorded them. A file with no row gives an empty
    ''' clsCDRFile (no lines; blnIsCurrent throws on its empty date).
    ''' </summary>
    Public ReadOnly Property Files(ByVal pstrFilename As String) As clsCDRFile
        Get
            ' Every access reloads before the lookup, including each access made through Item. A
            ' caller reading several values of one file should keep the returned clsCDRFile rather
            ' than indexing again for each value.
            LoadFilesFromDB()
            Return objFile(pstrFilename)
        End Get
    End Property

    ''' <summary>
    ''' Default property, so code can write db("name") as shorthand for db.Files("name"). It gives
    ''' the same result, including the reload on each access.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pstrFilename As String) As clsCDRFile
        Get
            Return Files(pstrFilename)
        End Get
    End Property

End Class
