' Stores three predefined label layouts of type RSL in the label database and builds the SQLite
' connection strings the class uses. Each Add function works the same way. It opens its own
' connection from mstrConn and inserts one LabelVersions header row. It reads back that row's id,
' then inserts a fixed list of LabelVersionData rows keyed by it, all in one transaction that is
' committed at the end or rolled back on the first failure. Every statement is made by textual
' Replace on a template, so the order of replacements matters. The strConn and strConnNew getters
' write mstrConn as they return it, so mstrConn must be set before any Add function runs.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO
Imports ZALVERIA.modDEPEnums

Partial Public Class clsSQLDatabase

    'Local variable(s) to hold property value(s)
    ''' <summary>
    ''' Cached by objConn and created once. The Add methods never touch it.
    ''' </summary>
    Private tobjConn2 As SQLiteConnection


    ''' <summary>
    ''' Writes the layout named DO RSL Red Retailb as one header row plus seven detail rows, Loc 1
    ''' to 7, and returns True only when the commit and the closing of the connection both finish.
    ''' Calling it twice for the same sheet stores a second header with a new VersionID, since
    ''' nothing here looks for an existing version. The layout positions and sizes are fixed numbers
    ''' in the code.
    ''' </summary>
    Public Function AddRSLRedRetailb(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        AddRSLRedRetailb = False

        Dim strSQL As String = ""
        Dim strLVType As String = "RSL"
        Dim strLVName As String = "DO RSL Red Retailb"
        Dim VersionID As Integer = 0

        ' Every detail row of this call shares font Arial and bold flag N, and uses colour Black
        ' unless a row substitutes its own value for :FC.
        Dim strFont As String = "Arial"
        Dim strFC As String = "Black"
        Dim strBold As String = "N"

        ' Incremented before each row is written, so rows get Loc 1, 2, 3 in insertion order and
        ' the seventh and last row, the logo, gets 7.
        Dim intLocCount As Integer = 0  'used to auto increment Location in LabelVersionData table

        Try
            ' A fresh connection is opened for each call rather than reusing objConn. Because
            ' strConn asks for Pooling=True, disposing it at End Using hands it back to the
            ' provider's pool instead of closing the file outright.
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                ' SQLite keeps one transaction per connection, so every statement this command
                ' runs on conn after BeginTransaction falls inside tran and is undone together by
                ' the Rollback below.
                Dim cmd As SQLiteCommand = conn.CreateCommand
                Dim tran As SQLiteTransaction = conn.BeginTransaction

                Using tran
                    Try
                        ' The quotes around :T and :N in the template turn the substituted type
                        ' and name into SQL string literals, while :S stays a bare number. With
                        ' pintSheetID = 3 the result ends VALUES (3, 'RSL','DO RSL Red Retailb').
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLVType)
                        strSQL = strSQL.Replace(":N", strLVName)
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        ' last_insert_rowid() reports the rowid of the most recent insert on this
                        ' connection. It must run right after the LabelVersions insert and before
                        ' any LabelVersionData insert, which would replace the value it returns.
                        cmd.CommandText = "SELECT last_insert_rowid()"
                        ' ExecuteScalar returns an Object holding a 64-bit integer; Option Strict
                        ' Off lets it convert implicitly to the Integer VersionID.
                        VersionID = cmd.ExecuteScalar()

                        'LABEL VERSION DETAIL
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                    "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' The values shared by every detail row (VersionID, font and bold flag)
                        ' are filled in once. The other placeholders stay in the text so that each
                        ' row can fill them with its own values.
                        strSQL = strSQL.Replace(":ID", CStr(VersionID))
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        'add lines to print for the label
                        Dim strLine As String = strSQL

                        'Insert the Retail Description Row 1
                        strSQL = strLine

                        ' Each row starts again from strLine, the partly filled template.
                        ' String.Replace returns a new string, so strLine keeps its open
                        ' placeholders for the next row.
                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(5))
                        strSQL = strSQL.Replace(":Y", CStr(5))
                        ' Width 134 from X 5 makes the description span 5 to 139, the largest
                        ' width in this layout. Its height of 8 from Y 5 ends at 13, above the
                        ' bar-code row that starts at Y 20.
                        strSQL = strSQL.Replace(":W", CStr(134))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item - CDREAN8
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(5))
                        strSQL = strSQL.Replace(":Y", CStr(20))
                        strSQL = strSQL.Replace(":W", CStr(70))
                        strSQL = strSQL.Replace(":H", CStr(25))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item - First Line
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        ' FirstFour at X 10 with width 30 ends at 40, leaving a 5-unit gap before
                        ' LastFour at X 45 on the same Y of 40.
                        strSQL = strSQL.Replace(":X", CStr(10))
                        strSQL = strSQL.Replace(":Y", CStr(40))
                        strSQL = strSQL.Replace(":W", CStr(30))
                        strSQL = strSQL.Replace(":H", CStr(9))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item Last Line
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(45))
                        strSQL = strSQL.Replace(":Y", CStr(40))
                        strSQL = strSQL.Replace(":W", CStr(30))
                        strSQL = strSQL.Replace(":H", CStr(9))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Retail Price - X0,X1


                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        ' Only this row writes Red instead of strFC, so the price is the one
                        ' coloured field in this layout.
                        strSQL = strSQL.Replace(":FC", "Red")
                        strSQL = strSQL.Replace(":FS", CStr(15))
                        strSQL = strSQL.Replace(":X", CStr(80))
                        strSQL = strSQL.Replace(":Y", CStr(33))
                        strSQL = strSQL.Replace(":W", CStr(50))
                        strSQL = strSQL.Replace(":H", CStr(19))
                        ' R alignment is used only for the price row here; every other row of this
                        ' layout is aligned L.
                        strSQL = strSQL.Replace(":A", "R")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'UPC - AllTwelve
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "UPC#-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(80))
                        strSQL = strSQL.Replace(":Y", CStr(20))
                        strSQL = strSQL.Replace(":W", CStr(70))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Add The Logo
                        strSQL = strLine

                        intLocCount += 1
                        ' Replacing :L before :FLD matters on this row. The value
                        ' Graphic:LogoINW.jpg contains :L, so with Loc 7, filling the field first
                        ' would let the :L replacement turn it into Graphic7ogoINW.jpg.
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Graphic:LogoINW.jpg")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(20))
                        strSQL = strSQL.Replace(":Y", CStr(60))
                        strSQL = strSQL.Replace(":W", CStr(100))
                        strSQL = strSQL.Replace(":H", CStr(20))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()


                        'Rel2.1e
                        tran.Commit()

                    Catch ex As Exception
                        ' The work is rolled back here, then the exception is passed on to the
                        ' outer Catch, which logs it and returns False.
                        mstrError = ex.Message
                        tran.Rollback()
                        ' Throw with no argument passes the same exception, with its original
                        ' stack trace, on to the outer handler.
                        Throw
                    End Try
                End Using
                ' Disposing the command happens before End Using closes conn. This line is reached
                ' only after a successful commit, because a failure rethrows past it.
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' Set only after End Using has disposed the connection, so True means the commit and
            ' the cleanup both completed.
            AddRSLRedRetailb = True
        Catch ex As Exception
            ' Reached by failures outside the transaction block, such as opening the connection
            ' when mstrConn is empty, and by failed inserts passed on from the inner Catch.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            AddRSLRedRetailb = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the layout named DO RSL With Logo through the same header-then-detail transaction,
    ''' with ten detail rows, Loc 1 to 10, all in Black. Item#-CDREAN8 is written twice, as Loc 1
    ''' with width 70 and as Loc 4 with width 90, both at X 8 and Y 9.
    ''' </summary>
    Public Function AddRSLWithLogo(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        AddRSLWithLogo = False

        Dim strSQL As String = ""
        Dim strLVType As String = "RSL"
        Dim strLVName As String = "DO RSL With Logo"
        Dim VersionID As Integer = 0

        Dim strFont As String = "Arial"
        Dim strFC As String = "Black"
        Dim strBold As String = "N"

        Dim intLocCount As Integer = 0  'used to auto increment Location in LabelVersionData table

        Try
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                Dim tran As SQLiteTransaction = conn.BeginTransaction

                Using tran
                    Try
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLVType)
                        strSQL = strSQL.Replace(":N", strLVName)
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        ' This read has to stay directly after the header insert on the same
                        ' connection so that VersionID refers to this call's LabelVersions row.
                        cmd.CommandText = "SELECT last_insert_rowid()"
                        VersionID = cmd.ExecuteScalar()

                        'LABEL VERSION DETAIL
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                    "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", CStr(VersionID))
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        'add lines to print for the label
                        Dim strLine As String = strSQL

                        'Insert The Item Number
                        strSQL = strLine

                        ' The first detail row takes Loc 1; the sequence ends at 10 with the logo
                        ' row.
                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(8))
                        strSQL = strSQL.Replace(":Y", CStr(9))
                        strSQL = strSQL.Replace(":W", CStr(70))
                        strSQL = strSQL.Replace(":H", CStr(20))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Retail Description
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(7))
                        strSQL = strSQL.Replace(":Y", CStr(40))
                        strSQL = strSQL.Replace(":W", CStr(132))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Pack Description
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        ' The pack description and the UPC row share X 80 and are stacked
                        ' vertically. UPC at Y 8 with height 8 ends at 16, and the pack
                        ' description starts at Y 18.
                        strSQL = strSQL.Replace(":X", CStr(80))
                        strSQL = strSQL.Replace(":Y", CStr(18))
                        strSQL = strSQL.Replace(":W", CStr(50))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item - CDREAN8
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(8))
                        strSQL = strSQL.Replace(":Y", CStr(9))
                        strSQL = strSQL.Replace(":W", CStr(90))
                        strSQL = strSQL.Replace(":H", CStr(20))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item - First Line
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(17))
                        strSQL = strSQL.Replace(":Y", CStr(27))
                        strSQL = strSQL.Replace(":W", CStr(30))
                        strSQL = strSQL.Replace(":H", CStr(9))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item Last Line
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(50))
                        strSQL = strSQL.Replace(":Y", CStr(27))
                        strSQL = strSQL.Replace(":W", CStr(30))
                        strSQL = strSQL.Replace(":H", CStr(9))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Retail Price - X0,X1


                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        strSQL = strSQL.Replace(":FC", strFC)
                        ' Font size 25 in a box 32 high makes the price the largest text in this
                        ' layout. It is right-aligned within a box 90 wide, running from X 50 to
                        ' 140.
                        strSQL = strSQL.Replace(":FS", CStr(25))
                        strSQL = strSQL.Replace(":X", CStr(50))
                        strSQL = strSQL.Replace(":Y", CStr(50))
                        strSQL = strSQL.Replace(":W", CStr(90))
                        strSQL = strSQL.Replace(":H", CStr(32))
                        strSQL = strSQL.Replace(":A", "R")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'UPC - AllTwelve
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "UPC#-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(80))
                        strSQL = strSQL.Replace(":Y", CStr(8))
                        strSQL = strSQL.Replace(":W", CStr(70))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Guaranteed Return
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Guaranteed Return")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(80))
                        strSQL = strSQL.Replace(":Y", CStr(27))
                        strSQL = strSQL.Replace(":W", CStr(30))
                        strSQL = strSQL.Replace(":H", CStr(9))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Add The Logo
                        strSQL = strLine

                        ' Loc is filled before the field text here too. Keeping that order matters
                        ' whenever a field value contains a placeholder token, as
                        ' Graphic:LogoINW.jpg does with :L.
                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Graphic:Tag_Logo.png")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(2))
                        strSQL = strSQL.Replace(":Y", CStr(55))
                        strSQL = strSQL.Replace(":W", CStr(60))
                        strSQL = strSQL.Replace(":H", CStr(30))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()


                        'Rel2.1e
                        tran.Commit()

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' Rolling back discards the header row and every detail row this call has
                        ' already inserted, so a failed call leaves no partial layout behind.
                        tran.Rollback()
                        Throw
                    End Try
                End Using
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' Reached only when no exception escaped, so True means all eleven inserts were
            ' committed.
            AddRSLWithLogo = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            AddRSLWithLogo = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the layout named DO RSL With Image with seven detail rows, Loc 1 to 7, in the same
    ''' single-transaction pattern. Its price field is Retail Price-$ rather than Retail Price-X0,
    ''' and two of its rows are 225 units wide.
    ''' </summary>
    Public Function AddRSLWithImage(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        AddRSLWithImage = False

        Dim strSQL As String = ""
        Dim strLVType As String = "RSL"
        Dim strLVName As String = "DO RSL With Image"
        Dim VersionID As Integer = 0

        Dim strFont As String = "Arial"
        Dim strFC As String = "Black"
        Dim strBold As String = "N"

        Dim intLocCount As Integer = 0  'used to auto increment Location in LabelVersionData table

        Try
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                Dim tran As SQLiteTransaction = conn.BeginTransaction

                Using tran
                    Try
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLVType)
                        strSQL = strSQL.Replace(":N", strLVName)
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "SELECT last_insert_rowid()"
                        VersionID = cmd.ExecuteScalar()

                        'LABEL VERSION DATA
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                    "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", CStr(VersionID))
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        'add lines to print for the label
                        Dim strLine As String = strSQL

                        'Insert the Graphic-1
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        ' The first row is a 45 by 45 square at X 2, Y 2. The price box to its
                        ' right starts at X 70, so the two do not overlap horizontally.
                        strSQL = strSQL.Replace(":FLD", "Graphic-UPC1")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(2))
                        strSQL = strSQL.Replace(":Y", CStr(2))
                        strSQL = strSQL.Replace(":W", CStr(45))
                        strSQL = strSQL.Replace(":H", CStr(45))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'The Retail Price
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        ' String.Replace matches text literally, so the dollar sign in Retail
                        ' Price-$ is stored exactly as written.
                        strSQL = strSQL.Replace(":FLD", "Retail Price-$")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(20))
                        strSQL = strSQL.Replace(":X", CStr(70))
                        strSQL = strSQL.Replace(":Y", CStr(2))
                        strSQL = strSQL.Replace(":W", CStr(70))
                        strSQL = strSQL.Replace(":H", CStr(25))
                        strSQL = strSQL.Replace(":A", "R")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Add The Item Description
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(2))
                        strSQL = strSQL.Replace(":Y", CStr(50))
                        ' The description and the Item#-MSIPlessey row both use width 225,
                        ' spanning X 2 to 227 and X 1 to 226. That is far wider than any row in
                        ' the other two layouts.
                        strSQL = strSQL.Replace(":W", CStr(225))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the UPC - Unit1
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "UPC-Unit1")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(2))
                        strSQL = strSQL.Replace(":Y", CStr(60))
                        strSQL = strSQL.Replace(":W", CStr(60))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Insert the Item Number
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item Number")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        ' Item Number sits at X 100 on the same Y of 60 as UPC-Unit1, whose
                        ' 60-wide box from X 2 ends at 62.
                        strSQL = strSQL.Replace(":X", CStr(100))
                        strSQL = strSQL.Replace(":Y", CStr(60))
                        strSQL = strSQL.Replace(":W", CStr(60))
                        strSQL = strSQL.Replace(":H", CStr(11))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'The Item Number
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        strSQL = strSQL.Replace(":FLD", "Item#-MSIPlessey")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(1))
                        strSQL = strSQL.Replace(":Y", CStr(70))
                        strSQL = strSQL.Replace(":W", CStr(225))
                        strSQL = strSQL.Replace(":H", CStr(10))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'The Print Date
                        strSQL = strLine

                        intLocCount += 1
                        strSQL = strSQL.Replace(":L", CStr(intLocCount))
                        ' The field text Print Date-MM/YY has a slash but no colon, so none of the
                        ' later Replace calls can alter it.
                        strSQL = strSQL.Replace(":FLD", "Print Date-MM/YY")
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(100))
                        strSQL = strSQL.Replace(":Y", CStr(70))
                        strSQL = strSQL.Replace(":W", CStr(30))
                        strSQL = strSQL.Replace(":H", CStr(9))
                        strSQL = strSQL.Replace(":A", "L")
                        cmd.CommandText = strSQL
                        cmd.ExecuteNonQuery()

                        'Rel2.1e
                        tran.Commit()

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' As in the other two functions, the header and detail rows of this call
                        ' are undone together before the exception goes on to the outer handler.
                        tran.Rollback()
                        Throw
                    End Try
                End Using
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' True is reached only after the commit of all eight inserts and the disposal of the
            ' connection.
            AddRSLWithImage = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLWithImage " & mstrError)
            AddRSLWithImage = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the connection string for the database file named by objSettings.strDBPathFile. Every
    ''' read also stores it in mstrConn, which the Add functions open their connections with.
    ''' </summary>
    Public ReadOnly Property strConn() As String
        Get
            ' Version=3 selects the SQLite 3 format, and Pooling=True with Max Pool Size=100 asks
            ' the provider to reuse pooled connections across the short-lived Using blocks above.
            mstrConn = "Data Source=" & objSettings.strDBPathFile & ";Version=3;Pooling=True;Max Pool Size=100;New=False;"
            Return mstrConn

        End Get
    End Property

    ''' <summary>
    ''' Gives the same string as strConn except for New=True. Reading it also overwrites mstrConn,
    ''' so Add calls made afterwards use New=True until mstrConn is set again, for example by
    ''' reading strConn.
    ''' </summary>
    Public ReadOnly Property strConnNew() As String
        Get
            mstrConn = "Data Source=" & objSettings.strDBPathFile & ";Version=3;Pooling=True;Max Pool Size=100;New=True;"
            Return mstrConn

        End Get
    End Property

    '''<summary>
    ''' Get the SQLite Connection used by SQLiteDataAdapters and other objects
    ''' Creates a connetion if one hasn't already been used, else returns the conn used before
    ''' </summary>
    Public ReadOnly Property objConn() As SQLiteConnection
        Get
            ' The connection is created on the first read only and is not opened here. Its string
            ' is fixed from strConn at that moment, so a later change to strDBPathFile does not
            ' reach it, and only that first read rewrites mstrConn.
            If tobjConn2 Is Nothing Then
                tobjConn2 = New SQLiteConnection(strConn)
            End If
            ' Every caller receives this same instance, so opening, closing or disposing it in one
            ' place affects all other users of objConn.
            Return tobjConn2
        End Get
    End Property


End Class
