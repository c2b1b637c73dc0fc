' Writes three fixed label layouts, "RSL Version 5", "RSL Version 6" and "RSL Version 7", into a
' SQLite database for a given sheet. Each function opens its own connection from mstrConn and
' starts a transaction. It inserts one header row into LabelVersions and reads back that row's new
' ID. It then inserts one LabelVersionData row per field, each built from a shared SQL template by
' token replacement. Font, colour and the 'N' flag are the same in every row; field name, Loc,
' position, size, font size and alignment change per row. The transaction commits only after every
' row is written. On any failure the function stores the message in mstrError, writes it to the
' log and returns False.
Imports System.Data.SQLite

Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Builds layout "RSL Version 5" for pintSheetID: one LabelVersions header and seven
    ''' LabelVersionData rows, with Loc 1 to 7. Returns True only if the transaction committed and
    ''' the connection closed without an exception.
    ''' </summary>
    Public Function AddRSLVersion5(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim blnResults As Boolean = False
        Dim cmd As SQLiteCommand
        Dim sql As String = ""

        ' strType and strName go only into the header row. The three defaults below are the same
        ' for every data row, so they are written into the template once.
        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 5"
        Dim intVerID As Integer = 0

        Dim strDefFont As String = "Arial"
        Dim strDefFontColor As String = "Black"
        ' This "N" fills the ':B' slot of the data template, which is stored in the Bold column.
        Dim strDefRotateBy90 As String = "N"

        ' Gives each data row its Loc in insertion order. It starts at 0 and is incremented before
        ' each use, so the first row gets 1.
        Dim intCtr As Integer = 0

        ' If opening the connection or starting the transaction fails, the outer handler logs it
        ' and the result is False. If an insert fails, the inner handler rolls back and passes the
        ' error on, so the outer handler logs it and the result is False.
        Try
            ' Each call uses its own connection, which the Using closes even when an exception
            ' escapes to the outer handler.
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                ' One command object is reused for every statement. SQLite allows one transaction
                ' per connection, so its statements run inside the transaction begun next even
                ' though cmd.Transaction is never set.
                cmd = conn.CreateCommand
                Dim tran As SQLiteTransaction = conn.BeginTransaction
                Using tran

                    Try

                        ' Quotes in the template make :T and :N text literals, while :S stays a
                        ' bare number. For sheet 12 the statement becomes "INSERT INTO
                        ' LabelVersions ( SheetID, Type, Name) VALUES (12, 'RSL','RSL Version 5')
                        ' ".
                        sql = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        sql = sql.Replace(":S", pintSheetID)
                        sql = sql.Replace(":T", strType)
                        sql = sql.Replace(":N", strName)
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        ' last_insert_rowid returns the rowid of the latest insert on this
                        ' connection, which here is the header just written. It must run before
                        ' any LabelVersionData insert, because those inserts would change the
                        ' value it returns.
                        cmd.CommandText = "SELECT last_insert_rowid()"
                        ' ExecuteScalar returns a 64-bit value. CInt throws an OverflowException
                        ' above Integer.MaxValue, and that exception rolls the header back.
                        intVerID = CInt(cmd.ExecuteScalar)

                        ' In this template, quoted tokens become text values and bare tokens
                        ' become numbers.
                        sql = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                              "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' These are the tokens shared by all rows. No token is a prefix of
                        ' another, so the order of replacement doesn't change the result. A
                        ' replacement value must not contain a token that is still pending; for
                        ' example, "Arial" has no ":A".
                        sql = sql.Replace(":ID", intVerID)
                        sql = sql.Replace(":FNT", strDefFont)
                        sql = sql.Replace(":FC", strDefFontColor)
                        sql = sql.Replace(":B", strDefRotateBy90)

                        ' Keeps the partly filled template. Each row restarts from it because
                        ' Replace finds no tokens in an already filled string; without the reset,
                        ' the second insert would repeat the first row's values exactly.
                        Dim strTemplateSQL As String = sql

                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' Field text is substituted before :FS, :X, :Y, :W, :H and :A. A field
                        ' name containing one of those tokens would therefore be changed by the
                        ' later replacements; none of the names used here contain one.
                        sql = sql.Replace(":FLD", "Item Description")
                        sql = sql.Replace(":FS", 7)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 3)
                        sql = sql.Replace(":W", 120)
                        sql = sql.Replace(":H", 9)
                        sql = sql.Replace(":A", "L")
                        ' With version ID 42 the command reads "... VALUES (42, 'Item
                        ' Description', 1, 3, 3, 'Arial', 7, 'Black', 120, 9, 'N', 'L' )".
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Retail Pack Description")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 13)
                        sql = sql.Replace(":W", 40)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Item#-CDREAN8")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 5)
                        sql = sql.Replace(":Y", 23)
                        sql = sql.Replace(":W", 110)
                        sql = sql.Replace(":H", 20)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' Item#-FirstFour and Item#-LastFour share Y 40 and width 30. At X 7 and X
                        ' 45 the first spans 7 to 37 and the second starts 8 units later.
                        sql = sql.Replace(":FLD", "Item#-FirstFour")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 7)
                        sql = sql.Replace(":Y", 40)
                        sql = sql.Replace(":W", 30)
                        sql = sql.Replace(":H", 11)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Item#-LastFour")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 45)
                        sql = sql.Replace(":Y", 40)
                        sql = sql.Replace(":W", 30)
                        sql = sql.Replace(":H", 11)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Retail Price")
                        sql = sql.Replace(":FS", 12)
                        sql = sql.Replace(":X", 79)
                        sql = sql.Replace(":Y", 13)
                        sql = sql.Replace(":W", 50)
                        sql = sql.Replace(":H", 15)
                        ' Retail Price is the only row in this layout with alignment "R"; all the
                        ' others use "L".
                        sql = sql.Replace(":A", "R")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "UPC-Unit1")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 76)
                        sql = sql.Replace(":Y", 35)
                        sql = sql.Replace(":W", 60)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        ' The commit comes only after all seven data inserts, so the header and
                        ' its rows appear together or not at all.
                        tran.Commit()
                    Catch myEx As Exception
                        mstrError = myEx.Message
                        ' Rolling back also removes the header row inserted at the start, so no
                        ' LabelVersions row is left without its data rows.
                        tran.Rollback()
                        Throw
                    End Try
                End Using

                ' These lines run only after a successful commit. On an exception, control goes
                ' straight to the outer Catch, and the connection's Using still closes it.
                tran.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using

            ' Set after the connection's End Using, so an exception while closing also yields
            ' False.
            blnResults = True

        Catch ex As Exception
            mstrError = ex.Message
            ' The method name in the log text shows which of the three layouts failed.
            AddToLog(" *** : AddRSLVersion5 " & mstrError)
            blnResults = False
        End Try

        ' Callers learn only True or False and read mstrError for the reason.
        Return blnResults


    End Function
    ''' <summary>
    ''' Builds layout "RSL Version 6" for pintSheetID with the same connection, transaction and
    ''' template steps as version 5. It inserts eight data rows with Loc 1 to 8 and returns True
    ''' only after commit.
    ''' </summary>
    Public Function AddRSLVersion6(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim blnResults As Boolean = False
        Dim cmd As SQLiteCommand
        Dim sql As String = ""

        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 6"
        Dim intVerID As Integer = 0

        Dim strDefFont As String = "Arial"
        Dim strDefFontColor As String = "Black"
        Dim strDefRotateBy90 As String = "N"

        Dim intCtr As Integer = 0

        ' As in version 5, a failed insert rolls back and re-throws, and this outer handler then
        ' logs the message and returns False.
        Try
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                cmd = conn.CreateCommand
                Dim tran As SQLiteTransaction = conn.BeginTransaction
                Using tran

                    Try

                        sql = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        sql = sql.Replace(":S", pintSheetID)
                        sql = sql.Replace(":T", strType)
                        sql = sql.Replace(":N", strName)
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "SELECT last_insert_rowid()"
                        ' Must follow the header insert directly, so the ID belongs to the "RSL
                        ' Version 6" row and not to a data row.
                        intVerID = CInt(cmd.ExecuteScalar)

                        sql = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                              "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        sql = sql.Replace(":ID", intVerID)
                        sql = sql.Replace(":FNT", strDefFont)
                        sql = sql.Replace(":FC", strDefFontColor)
                        sql = sql.Replace(":B", strDefRotateBy90)

                        ' Every row below, including the first, starts from this copy, so each
                        ' Replace finds fresh tokens.
                        Dim strTemplateSQL As String = sql

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' "User:$" contains a colon, but ":$" is not a token, so the text reaches
                        ' the quoted Field literal unchanged.
                        sql = sql.Replace(":FLD", "User:$")
                        sql = sql.Replace(":FS", 12)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 3)
                        sql = sql.Replace(":W", 11)
                        sql = sql.Replace(":H", 15)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Retail Price")
                        sql = sql.Replace(":FS", 12)
                        ' In this layout Retail Price shares the top row, Y 3, with User:$ instead
                        ' of sitting at Y 13 as in version 5.
                        sql = sql.Replace(":X", 75)
                        sql = sql.Replace(":Y", 3)
                        sql = sql.Replace(":W", 50)
                        sql = sql.Replace(":H", 15)
                        sql = sql.Replace(":A", "R")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Item Description")
                        sql = sql.Replace(":FS", 5)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 20)
                        sql = sql.Replace(":W", 120)
                        sql = sql.Replace(":H", 7)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' UPC-Unit1, UM-Unit1 and Retail Pack Description all use Y 25, at X 3, 55
                        ' and 76.
                        sql = sql.Replace(":FLD", "UPC-Unit1")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 25)
                        sql = sql.Replace(":W", 60)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "UM-Unit1")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 55)
                        sql = sql.Replace(":Y", 25)
                        sql = sql.Replace(":W", 20)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Retail Pack Description")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 76)
                        sql = sql.Replace(":Y", 25)
                        sql = sql.Replace(":W", 40)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' Item#-CDREAN8 and Item#-AllEight share Y 35, at X 5 and X 76. Here
                        ' CDREAN8 has height 15, against 20 in versions 5 and 7.
                        sql = sql.Replace(":FLD", "Item#-CDREAN8")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 5)
                        sql = sql.Replace(":Y", 35)
                        sql = sql.Replace(":W", 110)
                        sql = sql.Replace(":H", 15)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Item#-AllEight")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 76)
                        sql = sql.Replace(":Y", 35)
                        sql = sql.Replace(":W", 60)
                        sql = sql.Replace(":H", 11)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        ' The commit comes after the eighth data row, so a failure in any of the
                        ' eight leaves no trace of this version.
                        tran.Commit()
                    Catch myEx As Exception
                        mstrError = myEx.Message
                        tran.Rollback()
                        Throw
                    End Try
                End Using

                ' As in version 5, this cleanup runs only on the success path.
                tran.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using

            blnResults = True

        Catch ex As Exception
            mstrError = ex.Message
            ' The log tag names version 6 so failures can be told apart from the other two
            ' methods.
            AddToLog(" *** : AddRSLVersion6 " & mstrError)
            blnResults = False
        End Try

        Return blnResults


    End Function
    ''' <summary>
    ''' Builds layout "RSL Version 7" for pintSheetID in the same way as versions 5 and 6. It
    ''' inserts seven data rows with Loc 1 to 7 and returns True only after commit.
    ''' </summary>
    Public Function AddRSLVersion7(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean

        Dim blnResults As Boolean = False
        Dim cmd As SQLiteCommand
        Dim sql As String = ""

        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 7"
        Dim intVerID As Integer = 0

        Dim strDefFont As String = "Arial"
        Dim strDefFontColor As String = "Black"
        Dim strDefRotateBy90 As String = "N"

        Dim intCtr As Integer = 0

        Try
            Using conn As New SQLiteConnection(mstrConn)
                conn.Open()
                cmd = conn.CreateCommand
                Dim tran As SQLiteTransaction = conn.BeginTransaction
                Using tran

                    Try

                        sql = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        sql = sql.Replace(":S", pintSheetID)
                        sql = sql.Replace(":T", strType)
                        sql = sql.Replace(":N", strName)
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "SELECT last_insert_rowid()"
                        ' Reads the ID of the "RSL Version 7" header. It must come before the data
                        ' inserts, because each of those inserts changes last_insert_rowid.
                        intVerID = CInt(cmd.ExecuteScalar)

                        sql = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                              "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        sql = sql.Replace(":ID", intVerID)
                        sql = sql.Replace(":FNT", strDefFont)
                        sql = sql.Replace(":FC", strDefFontColor)
                        sql = sql.Replace(":B", strDefRotateBy90)

                        ' The per-row reset below depends on this copy still holding the :FLD, :L,
                        ' :X, :Y, :FS, :W, :H and :A tokens.
                        Dim strTemplateSQL As String = sql

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' The top row at Y 3 holds UM-Unit2 from X 3 to 23, QM-Unit2 from X 45 to
                        ' 55 and Retail Pack Description from X 60.
                        sql = sql.Replace(":FLD", "UM-Unit2")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 3)
                        sql = sql.Replace(":W", 20)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "QM-Unit2")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 45)
                        sql = sql.Replace(":Y", 3)
                        sql = sql.Replace(":W", 10)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Retail Pack Description")
                        sql = sql.Replace(":FS", 6)
                        sql = sql.Replace(":X", 60)
                        sql = sql.Replace(":Y", 3)
                        sql = sql.Replace(":W", 40)
                        sql = sql.Replace(":H", 8)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        sql = sql.Replace(":FLD", "Item Description")
                        sql = sql.Replace(":FS", 7)
                        sql = sql.Replace(":X", 3)
                        sql = sql.Replace(":Y", 13)
                        sql = sql.Replace(":W", 120)
                        sql = sql.Replace(":H", 9)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' Item#-CDREAN8 keeps the width 110 and height 20 it has in version 5 but
                        ' moves from Y 23 to Y 27.
                        sql = sql.Replace(":FLD", "Item#-CDREAN8")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 5)
                        sql = sql.Replace(":Y", 27)
                        sql = sql.Replace(":W", 110)
                        sql = sql.Replace(":H", 20)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' Retail Price keeps X 79, width 50 and "R" alignment from version 5 and
                        ' moves down to Y 22.
                        sql = sql.Replace(":FLD", "Retail Price")
                        sql = sql.Replace(":FS", 12)
                        sql = sql.Replace(":X", 79)
                        sql = sql.Replace(":Y", 22)
                        sql = sql.Replace(":W", 50)
                        sql = sql.Replace(":H", 15)
                        sql = sql.Replace(":A", "R")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        sql = strTemplateSQL
                        intCtr = intCtr + 1
                        sql = sql.Replace(":L", intCtr)
                        ' Item Number is the last row, Loc 7, and the only one in these three
                        ' layouts that uses this field name.
                        sql = sql.Replace(":FLD", "Item Number")
                        sql = sql.Replace(":FS", 8)
                        sql = sql.Replace(":X", 76)
                        sql = sql.Replace(":Y", 37)
                        sql = sql.Replace(":W", 50)
                        sql = sql.Replace(":H", 11)
                        sql = sql.Replace(":A", "L")
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        ' The commit comes only after all seven rows are written.
                        tran.Commit()
                    Catch myEx As Exception
                        mstrError = myEx.Message
                        tran.Rollback()
                        Throw
                    End Try
                End Using

                tran.Dispose()
                cmd.Dispose()
                cmd = Nothing

            End Using

            blnResults = True

        Catch ex As Exception
            mstrError = ex.Message
            ' Failures are logged with the version 7 tag, and the message stays in mstrError for
            ' the caller.
            AddToLog(" *** : AddRSLVersion7 " & mstrError)
            blnResults = False
        End Try

        ' False means nothing from this call was stored, because the rollback removes every row
        ' written.
        Return blnResults


    End Function
End Class
