' Inserts three fixed "RSL" label layouts into the SQLite label tables. Each layout has one
' LabelVersions row for the sheet and a set of LabelVersionData rows that give each field's
' position, size, font and alignment. Each method opens its own connection and runs every insert
' in one transaction, so a layout is stored whole or not at all. It reads the new version's row id
' with last_insert_rowid() and writes that id into every data row. It builds the SQL by filling
' tokens in text templates: shared values are filled once, and each row fills the rest from a
' fresh copy.
Imports System.Data.SQLite
Imports System.IO.Ports


Partial Public Class clsSQLDatabase

#Region "Label Version Sheets "

    ''' <summary>
    ''' Adds the "RSL Version 8" layout for the given sheet: one LabelVersions row plus six
    ''' LabelVersionData rows, all in one transaction. Each call adds a new version row, because
    ''' nothing checks for an existing one with the same name. It returns False when any error
    ''' occurs, such as failing to open the connection or a failed insert.
    ''' </summary>
    Public Function AddRSLVersion8(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim blnReturn As Boolean
        Dim strSQL As String
        Dim strLabelType As String
        Dim strLabelName As String
        Dim lngVersionID As Integer
        Dim strFont As String
        Dim strFontColor As String
        Dim strBold As String
        Dim lngLocID As Integer

        ' blnReturn stays False unless control gets past the connection's Using block, which
        ' happens only after the commit has succeeded.
        blnReturn = False
        strSQL = ""
        strLabelType = "RSL"
        strLabelName = "RSL Version 8"
        lngVersionID = 0
        ' Font, colour and bold flag are the same for every field row, so they are filled into the
        ' data template once rather than per row.
        strFont = "Arial"
        strFontColor = "Black"
        strBold = "N"

        ' lngLocID is raised before each row insert, so the Loc column numbers the fields 1, 2, 3
        ' and so on, in the order they are inserted here.
        lngLocID = 0

        Try
            ' Each call opens a fresh connection from mstrConn. The Using block closes it even
            ' when an exception leaves the method.
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim comm As SQLiteCommand = conn.CreateCommand()
                ' The transaction is begun before the first insert so that the version row and all
                ' of its data rows commit together or are rolled back together.
                Dim tr As SQLiteTransaction = conn.BeginTransaction()

                Using tr
                    Try

                        '----------------
                        '  ADD VERSION
                        '----------------
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' The values are pasted straight into the SQL text. :S sits unquoted
                        ' because SheetID is numeric, while :T and :N already lie inside single
                        ' quotes in the template. So any text placed here must contain no single
                        ' quote.
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLabelType)
                        strSQL = strSQL.Replace(":N", strLabelName)
                        comm.CommandText = strSQL
                        comm.ExecuteNonQuery()

                        ' last_insert_rowid() is tracked per connection. Run here on the same
                        ' connection, it returns the LabelVersions row just inserted. It must run
                        ' before any LabelVersionData insert, or it would return a data row's id
                        ' instead.
                        comm.CommandText = "SELECT last_insert_rowid()"
                        lngVersionID = CInt(comm.ExecuteScalar())

                        '----------------
                        '  ADD DATA
                        '----------------
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' The data template is filled in two stages: the version id, font, colour
                        ' and bold flag now, and the per-field tokens for each row below. No token
                        ' is a prefix of another, so the order of the Replace calls does not
                        ' change the result.
                        strSQL = strSQL.Replace(":ID", CStr(lngVersionID))
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":B", strBold)

                        Dim strInsert As String, strCmd As String

                        ' strInsert holds the half-filled template. Each row begins again from it,
                        ' so the values of one row never carry into the next.
                        strInsert = strSQL
                        '=================================
                        lngLocID += 1
                        ' Worked example: with version id 12, this row becomes VALUES (12,
                        ' 'UM-Unit2', 1, 3, 3, 'Arial', 6, 'Black', 20, 8, 'N', 'L' ). Field names
                        ' must contain no token text such as ":X", or later Replace calls would
                        ' alter them.
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "UM-Unit2")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        strCmd = strCmd.Replace(":W", CStr(20))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "QM-Unit2")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        ' QM-Unit2 starts at X 25, just past UM-Unit2, which spans 3 to 23. The
                        ' three small top fields share Y 3 and height 8.
                        strCmd = strCmd.Replace(":X", CStr(25))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        strCmd = strCmd.Replace(":W", CStr(10))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Retail Pack Description")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        strCmd = strCmd.Replace(":X", CStr(50))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        ' Retail Pack Description spans X 50 to 90 on the same top line as the two
                        ' unit fields.
                        strCmd = strCmd.Replace(":W", CStr(40))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Item Description")
                        strCmd = strCmd.Replace(":FS", CStr(7))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(13))
                        ' Item Description sits on its own line at Y 13, and at width 120 it spans
                        ' X 3 to 123, the widest field in this layout.
                        strCmd = strCmd.Replace(":W", CStr(120))
                        strCmd = strCmd.Replace(":H", CStr(9))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Retail Price")
                        strCmd = strCmd.Replace(":FS", CStr(12))
                        ' Retail Price is right-aligned in a box from X 79 to 129 (79 + 50). It
                        ' shares Y 25 and height 15 with Item Number, which spans 3 to 73, so the
                        ' two sit side by side.
                        strCmd = strCmd.Replace(":X", CStr(79))
                        strCmd = strCmd.Replace(":Y", CStr(25))
                        strCmd = strCmd.Replace(":W", CStr(50))
                        strCmd = strCmd.Replace(":H", CStr(15))
                        strCmd = strCmd.Replace(":A", "R")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Item Number")
                        strCmd = strCmd.Replace(":FS", CStr(12))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(25))
                        strCmd = strCmd.Replace(":W", CStr(70))
                        strCmd = strCmd.Replace(":H", CStr(15))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        ' This is the last of the six inserts. The commit that follows runs only
                        ' if every insert above succeeded.
                        comm.ExecuteNonQuery()
                        '=================================
                        tr.Commit()

                    Catch ex As Exception
                        ' The error is kept and the transaction rolled back, so no partial layout
                        ' remains. The exception is then passed on, so it is logged below.
                        mstrError = ex.Message
                        ' Rollback undoes the version row as well, so no LabelVersions row is left
                        ' without its data rows.
                        tr.Rollback()
                        Throw
                    End Try
                End Using
                tr.Dispose()
                comm.Dispose()
                comm = Nothing
            End Using

            '  ============================


            blnReturn = True
        Catch ex As Exception
            ' Errors from the open, the inserts or the rollback reach here. They are logged with
            ' the method name and give False.
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion8 " & mstrError)
            ' The caller learns only True or False. The message stays in mstrError for later
            ' reading.
            blnReturn = False
        End Try

        ' Returns True only after a successful commit, and False for any failure in opening,
        ' inserting or committing.
        Return blnReturn

    End Function
    ''' <summary>
    ''' Adds the "RSL Version 9" layout for the sheet: one LabelVersions row plus seven
    ''' LabelVersionData rows in one transaction, with the same flow and error handling as
    ''' AddRSLVersion8. Each call adds another version row. It returns False on any error.
    ''' </summary>
    Public Function AddRSLVersion9(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim blnReturn As Boolean
        Dim strSQL As String
        Dim strLabelType As String
        Dim strLabelName As String
        Dim lngVersionID As Integer
        Dim strFont As String
        Dim strFontColor As String
        Dim strBold As String
        Dim lngLocID As Integer

        blnReturn = False
        strSQL = ""
        strLabelType = "RSL"
        ' Only the name and the field rows set this layout apart. The type "RSL", font, colour and
        ' bold flag match version 8.
        strLabelName = "RSL Version 9"
        lngVersionID = 0
        strFont = "Arial"
        strFontColor = "Black"
        strBold = "N"

        lngLocID = 0

        Try
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim comm As SQLiteCommand = conn.CreateCommand()
                ' The transaction wraps all eight inserts, so a failure in any field row also
                ' removes the version row.
                Dim tr As SQLiteTransaction = conn.BeginTransaction()

                Using tr
                    Try

                        '----------------
                        '  ADD VERSION
                        '----------------
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLabelType)
                        strSQL = strSQL.Replace(":N", strLabelName)
                        comm.CommandText = strSQL
                        comm.ExecuteNonQuery()

                        comm.CommandText = "SELECT last_insert_rowid()"
                        ' The id must be read here, straight after the version insert and before
                        ' any data row, for the same per-connection reason as in version 8.
                        lngVersionID = CInt(comm.ExecuteScalar())

                        '----------------
                        '  ADD DATA
                        '----------------
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", CStr(lngVersionID))
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":B", strBold)

                        Dim strInsert As String, strCmd As String

                        ' Each of the seven rows below starts from this copy. lngLocID gives them
                        ' Loc 1 to 7.
                        strInsert = strSQL
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "UM-Unit2")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        strCmd = strCmd.Replace(":W", CStr(20))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "QM-Unit2")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        ' QM-Unit2 sits at X 40 here, not 25. Retail Pack Description moves to X
                        ' 60 (spanning 60 to 100), which widens the spacing of the top line.
                        strCmd = strCmd.Replace(":X", CStr(40))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        strCmd = strCmd.Replace(":W", CStr(10))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Retail Pack Description")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        strCmd = strCmd.Replace(":X", CStr(60))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        strCmd = strCmd.Replace(":W", CStr(40))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Item Description")
                        strCmd = strCmd.Replace(":FS", CStr(7))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(13))
                        strCmd = strCmd.Replace(":W", CStr(120))
                        strCmd = strCmd.Replace(":H", CStr(9))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        ' The Item#-MSIPlessey row starts at Y 24 with height 15, filling Y 24 to
                        ' 39. That is why the Item Number and Retail Price rows below start at Y
                        ' 40.
                        strCmd = strCmd.Replace(":FLD", "Item#-MSIPlessey")
                        strCmd = strCmd.Replace(":FS", CStr(8))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(24))
                        strCmd = strCmd.Replace(":W", CStr(110))
                        strCmd = strCmd.Replace(":H", CStr(15))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Item Number")
                        ' Item Number uses font size 8 and height 11 here, smaller than the size
                        ' 12, height 15 box in version 8, so it fits under the added row.
                        strCmd = strCmd.Replace(":FS", CStr(8))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(40))
                        strCmd = strCmd.Replace(":W", CStr(50))
                        strCmd = strCmd.Replace(":H", CStr(11))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd

                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Retail Price")
                        strCmd = strCmd.Replace(":FS", CStr(8))
                        ' Retail Price keeps the right-aligned X 79 to 129 box, at Y 40, level
                        ' with Item Number (X 3 to 53).
                        strCmd = strCmd.Replace(":X", CStr(79))
                        strCmd = strCmd.Replace(":Y", CStr(40))
                        strCmd = strCmd.Replace(":W", CStr(50))
                        strCmd = strCmd.Replace(":H", CStr(11))
                        strCmd = strCmd.Replace(":A", "R")
                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        tr.Commit()

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' The rollback discards the version row and any data rows already
                        ' inserted. Throw then hands the exception to the outer handler, which
                        ' logs it under this method's name.
                        tr.Rollback()
                        Throw
                    End Try
                End Using
                tr.Dispose()
                comm.Dispose()
                comm = Nothing
            End Using

            '  ============================


            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            ' The log prefix names the method, so entries from the three layout methods can be
            ' told apart.
            AddToLog(" *** : AddRSLVersion9 " & mstrError)
            blnReturn = False
        End Try

        ' The result is True only when all eight inserts have committed.
        Return blnReturn

    End Function
    ''' <summary>
    ''' Adds the "RSL Version A" layout for the sheet: one LabelVersions row plus seven
    ''' LabelVersionData rows in one transaction. It leads with Item Description and has no
    ''' unit-measure fields. It returns False on any error and, like the other two methods, adds a
    ''' new version row on every call.
    ''' </summary>
    Public Function AddRSLVersionA(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim blnReturn As Boolean
        Dim strSQL As String
        Dim strLabelType As String
        Dim strLabelName As String
        Dim lngVersionID As Integer
        Dim strFont As String
        Dim strFontColor As String
        Dim strBold As String
        Dim lngLocID As Integer

        blnReturn = False
        strSQL = ""
        strLabelType = "RSL"
        ' This name differs from the other two layouts, yet nothing stops a second "RSL Version A"
        ' row for the same sheet on a repeat call.
        strLabelName = "RSL Version A"
        lngVersionID = 0
        strFont = "Arial"
        strFontColor = "Black"
        strBold = "N"

        lngLocID = 0

        Try
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()

                Dim comm As SQLiteCommand = conn.CreateCommand()
                Dim tr As SQLiteTransaction = conn.BeginTransaction()

                Using tr
                    Try

                        '----------------
                        '  ADD VERSION
                        '----------------
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLabelType)
                        strSQL = strSQL.Replace(":N", strLabelName)
                        comm.CommandText = strSQL
                        comm.ExecuteNonQuery()

                        comm.CommandText = "SELECT last_insert_rowid()"
                        ' This is the same rowid read as in the other methods, and it must stay
                        ' directly after the version insert.
                        lngVersionID = CInt(comm.ExecuteScalar())

                        '----------------
                        '  ADD DATA
                        '----------------
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", CStr(lngVersionID))
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":B", strBold)

                        Dim strInsert As String, strCmd As String

                        strInsert = strSQL
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        ' Item Description is placed first here, at the top line Y 3 with font 6,
                        ' rather than at Y 13 as in versions 8 and 9.
                        strCmd = strCmd.Replace(":FLD", "Item Description")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(3))
                        strCmd = strCmd.Replace(":W", CStr(120))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Retail Pack Description")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        ' Retail Pack Description moves below the description to X 3, Y 13,
                        ' spanning X 3 to 43.
                        strCmd = strCmd.Replace(":X", CStr(3))
                        strCmd = strCmd.Replace(":Y", CStr(13))
                        strCmd = strCmd.Replace(":W", CStr(40))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        ' Item#-CDREAN8 has the tallest box in this layout, height 20, starting at
                        ' X 5, Y 23 and 110 wide.
                        strCmd = strCmd.Replace(":FLD", "Item#-CDREAN8")
                        strCmd = strCmd.Replace(":FS", CStr(8))
                        strCmd = strCmd.Replace(":X", CStr(5))
                        strCmd = strCmd.Replace(":Y", CStr(23))
                        strCmd = strCmd.Replace(":W", CStr(110))
                        strCmd = strCmd.Replace(":H", CStr(20))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Item#-FirstFour")
                        strCmd = strCmd.Replace(":FS", CStr(8))
                        ' Item#-FirstFour and Item#-LastFour share Y 40, width 30 and height 11.
                        ' At X 7 and X 45 they span 7 to 37 and 45 to 75.
                        strCmd = strCmd.Replace(":X", CStr(7))
                        strCmd = strCmd.Replace(":Y", CStr(40))
                        strCmd = strCmd.Replace(":W", CStr(30))
                        strCmd = strCmd.Replace(":H", CStr(11))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd

                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Item#-LastFour")
                        strCmd = strCmd.Replace(":FS", CStr(8))
                        strCmd = strCmd.Replace(":X", CStr(45))
                        strCmd = strCmd.Replace(":Y", CStr(40))
                        strCmd = strCmd.Replace(":W", CStr(30))
                        strCmd = strCmd.Replace(":H", CStr(11))
                        strCmd = strCmd.Replace(":A", "L")
                        comm.CommandText = strCmd

                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "Retail Price")
                        strCmd = strCmd.Replace(":FS", CStr(12))
                        ' Retail Price keeps the right-aligned X 79 to 129 box of the other
                        ' layouts but moves up to Y 13, beside the pack description.
                        strCmd = strCmd.Replace(":X", CStr(79))
                        strCmd = strCmd.Replace(":Y", CStr(13))
                        strCmd = strCmd.Replace(":W", CStr(50))
                        strCmd = strCmd.Replace(":H", CStr(15))
                        strCmd = strCmd.Replace(":A", "R")
                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================
                        lngLocID += 1
                        strCmd = strInsert.Replace(":L", CStr(lngLocID))
                        strCmd = strCmd.Replace(":FLD", "UPC-Unit1")
                        strCmd = strCmd.Replace(":FS", CStr(6))
                        ' UPC-Unit1 spans X 76 to 136 at Y 35, under the price. It is left-aligned
                        ' with font size 6.
                        strCmd = strCmd.Replace(":X", CStr(76))
                        strCmd = strCmd.Replace(":Y", CStr(35))
                        strCmd = strCmd.Replace(":W", CStr(60))
                        strCmd = strCmd.Replace(":H", CStr(8))
                        strCmd = strCmd.Replace(":A", "L")

                        comm.CommandText = strCmd
                        comm.ExecuteNonQuery()
                        '=================================

                        tr.Commit()

                    Catch ex As Exception
                        mstrError = ex.Message
                        ' The rollback removes every row this call inserted, including the version
                        ' row. The exception is then passed to the outer handler.
                        tr.Rollback()
                        Throw
                    End Try
                End Using
                tr.Dispose()
                comm.Dispose()
                comm = Nothing
            End Using

            '  ============================


            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            ' The failure is logged under AddRSLVersionA. mstrError keeps the same message that
            ' the inner handler stored.
            AddToLog(" *** : AddRSLVersionA " & mstrError)
            blnReturn = False
        End Try

        ' Returns True only after all seven field rows and the version row have committed
        ' together.
        Return blnReturn

    End Function

#End Region

End Class
