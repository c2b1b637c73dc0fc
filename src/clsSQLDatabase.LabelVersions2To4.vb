' Seeds three built-in "RSL" label layouts into the SQLite database, one per method. Each method
' opens its own connection and transaction and inserts one LabelVersions row for the given sheet.
' It then reads that row's id back with last_insert_rowid and inserts one LabelVersionData row per
' printed field, keyed by that id. Statement text comes from fixed templates whose placeholder
' tokens are swapped out with String.Replace, and each field starts from a copy taken after the
' shared values are filled. Any failure rolls the whole version back, stores the message in
' mstrError, logs it through AddToLog and makes the method return False; success returns True.
Imports System.Data.SQLite
Partial Public Class clsSQLDatabase

#Region "Built in Sheets"

    ''' <summary>
    ''' Inserts "RSL Version 2" for sheet pintSheetID with seven fields, numbered Loc 1 to 7 in
    ''' insertion order: Item Description, Item#-CDREAN8, Item#-FirstFour, Item#-LastFour, Retail
    ''' Pack Description, UM-Unit2 and QM-Unit2.
    ''' </summary>
    Public Function AddRSLVersion2(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' Purpose  : Adds Standard Report half sheet Label with EAN-8 barcode version

        Dim blnOK As Boolean = False

        ' Holds one statement at a time: first the version insert, then each field insert in turn
        ' once its tokens are filled.
        Dim strSQL As String = ""
        Dim strType As String = "RSL"
        ' Type is "RSL" in all three methods, so the Name is the only value that tells these
        ' versions apart in LabelVersions.
        Dim strName As String = "RSL Version 2"
        ' Receives the new LabelVersions rowid; the Object returned by ExecuteScalar is converted
        ' to Integer on assignment.
        Dim lngVersionID As Integer = 0
        ' Font, colour and bold flag are the same for every field of this version, so they are
        ' filled into the template once, before it is copied.
        Dim strFont As String = "Arial"
        Dim strFC As String = "Black"
        Dim strB As String = "N"
        ' Loc counter; it is incremented before each field is filled, so the first field gets 1.
        Dim lngIndex As Integer = 0

        Try

            ' The Using block closes the connection when it ends, including when an exception
            ' leaves it.
            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()

                ' One command is reused for every statement on this connection; this matters
                ' because last_insert_rowid reports the last insert made on the connection that
                ' asks.
                Dim oCmd As SQLiteCommand = cn.CreateCommand()
                Dim SQLtrans As SQLiteTransaction

                ' Start a local transaction
                SQLtrans = cn.BeginTransaction()

                ' Leaving this block disposes the transaction; the rollback in the Catch runs
                ' before that happens.
                Using SQLtrans
                    Try

                        'Build SQL String and Insert Label Version
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' The sheet id is placed without quotes, while type and name land inside
                        ' the quotes already in the template. For example, sheet 5 gives VALUES
                        ' (5, 'RSL','RSL Version 2').
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        ' This must run right after the version insert; any other insert in
                        ' between would change the id returned, and the field rows would point at
                        ' the wrong row.
                        oCmd.CommandText = "SELECT last_insert_rowid()"
                        lngVersionID = oCmd.ExecuteScalar()

                        'Build SQL String for Insert Version Data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' The version id goes in before the template is copied, so every field row
                        ' built from the copy refers to this version.
                        strSQL = strSQL.Replace(":ID", lngVersionID)

                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":B", strB)

                        ' Replace returns a new string and leaves strTemp unchanged, so strTemp
                        ' keeps the per-field tokens for the next field. The first field can use
                        ' strSQL directly because at this point it still equals strTemp.
                        Dim strTemp As String = strSQL

                        'Item Description
                        lngIndex = lngIndex + 1

                        ' With the values below, this row becomes VALUES (id, 'Item Description',
                        ' 1, 3, 3, 'Arial', 7, 'Black', 120, 9, 'N', 'L').
                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 3)
                        strSQL = strSQL.Replace(":Y", 3)
                        strSQL = strSQL.Replace(":W", 120)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item#-CDREAN8
                        strSQL = strTemp
                        ' Without this reset, strSQL would no longer contain any tokens, every
                        ' Replace would match nothing, and the previous field's row would be
                        ' inserted again.
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 23)
                        strSQL = strSQL.Replace(":W", 110)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item#-FirstFour
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FS", 8)
                        ' FirstFour at X 7 and LastFour at X 45 both use Y 40 and width 30, which
                        ' puts them side by side on one row below the barcode field at Y 23.
                        strSQL = strSQL.Replace(":X", 7)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item#-LastFour
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 45)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Retail Pack Description
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FS", 6)
                        ' Retail Pack Description at X 76, Y 20 sits above UM-Unit2 at X 76, Y 30.
                        ' UM-Unit2 is 20 wide and so ends at X 96, which is where QM-Unit2 begins.
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 40)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'UM-Unit2
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "UM-Unit2")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 30)
                        strSQL = strSQL.Replace(":W", 20)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'QM-Unit2
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "QM-Unit2")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 96)
                        strSQL = strSQL.Replace(":Y", 30)
                        strSQL = strSQL.Replace(":W", 20)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        ' The commit happens only after all seven field inserts succeed; if any
                        ' one fails, the version row is never committed.
                        SQLtrans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        ' Rolling back removes the version row and any field rows already
                        ' inserted, so a version is never left with only some of its fields.
                        SQLtrans.Rollback()
                        ' Rethrowing sends control to the outer handler, which skips the line that
                        ' sets blnOK to True, so the method returns False.
                        Throw
                    End Try
                End Using
                SQLtrans.Dispose()

                oCmd.Dispose()
                oCmd = Nothing

            End Using

            ' Reached only when the connection block ends without an exception, which means the
            ' commit has run.
            blnOK = True

        Catch ex As Exception
            ' Reached when opening, committing, rolling back or disposing fails, and when the
            ' inner handler passes on a failed insert after its rollback.
            mstrError = ex.Message
            ' The method name is added as a prefix so the log shows which version failed.
            AddToLog(" *** : AddRSLVersion2 " & mstrError)
            blnOK = False
        End Try

        ' No exception leaves this method; callers learn of a failure only through False and the
        ' text in mstrError.
        Return blnOK

    End Function

    ''' <summary>
    ''' Inserts "RSL Version 3" with seven fields. UM-Unit2, QM-Unit2 and Retail Pack Description
    ''' share a top row at Y 3, which pushes Item Description and the EAN-8 field lower. Retail
    ''' Price and Item Number are added on the right.
    ''' </summary>
    Public Function AddRSLVersion3(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' Purpose  : Adds Standard Report half sheet Label with EAN-8 barcode and retail price version

        Dim blnOK As Boolean = False

        Dim strSQL As String = ""
        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 3"
        Dim lngVersionID As Integer = 0
        Dim strFont As String = "Arial"
        Dim strFC As String = "Black"
        Dim strB As String = "N"
        Dim lngIndex As Integer = 0

        Try

            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()

                Dim oCmd As SQLiteCommand = cn.CreateCommand()
                Dim SQLtrans As SQLiteTransaction

                ' Start a local transaction
                SQLtrans = cn.BeginTransaction()

                Using SQLtrans
                    Try

                        'Build SQL String and Insert Label Version
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        oCmd.CommandText = "SELECT last_insert_rowid()"
                        ' The same rule as in Version 2 applies: this query must directly follow
                        ' the LabelVersions insert on the same command and connection.
                        lngVersionID = oCmd.ExecuteScalar()

                        'Build SQL String for Insert Version Data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", lngVersionID)

                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":B", strB)

                        ' From here on, every field, including the first, restarts from strTemp.
                        ' Resetting before the first field simply assigns the same text again.
                        Dim strTemp As String = strSQL


                        'UM-Unit2
                        strSQL = strTemp
                        ' Loc follows insertion order, not the field name: UM-Unit2 gets Loc 1
                        ' here, but Loc 6 in Version 2.
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "UM-Unit2")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 3)
                        strSQL = strSQL.Replace(":Y", 3)
                        strSQL = strSQL.Replace(":W", 20)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'QM-Unit2
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "QM-Unit2")
                        strSQL = strSQL.Replace(":FS", 6)
                        ' Along the top row, UM-Unit2 spans X 3 to 23, QM-Unit2 spans X 25 to 35,
                        ' and Retail Pack Description at X 50 with width 40 spans X 50 to 90.
                        strSQL = strSQL.Replace(":X", 25)
                        strSQL = strSQL.Replace(":Y", 3)
                        strSQL = strSQL.Replace(":W", 10)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Retail Pack Description
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 50)
                        strSQL = strSQL.Replace(":Y", 3)
                        strSQL = strSQL.Replace(":W", 40)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item Description
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 3)
                        ' Item Description moves from Y 3 in Version 2 to Y 13, just below the top
                        ' row, which starts at Y 3 and is 8 high.
                        strSQL = strSQL.Replace(":Y", 13)
                        strSQL = strSQL.Replace(":W", 120)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item#-CDREAN8
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        ' The EAN-8 field sits at Y 27 here, compared with Y 23 in Version 2,
                        ' keeping the same X, width and height.
                        strSQL = strSQL.Replace(":Y", 27)
                        strSQL = strSQL.Replace(":W", 110)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Retail Price
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Retail Price")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 79)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 11)
                        ' Align "R" is used only for the Retail Price fields in this file; every
                        ' other field uses "L".
                        strSQL = strSQL.Replace(":A", "R")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item Number
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item Number")
                        strSQL = strSQL.Replace(":FS", 11)
                        ' Item Number gets font size 11 and height 14, the largest text in this
                        ' version. It takes the X 76, Y 30 spot that UM-Unit2 holds in Version 2.
                        strSQL = strSQL.Replace(":X", 76)
                        strSQL = strSQL.Replace(":Y", 30)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 14)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        ' All seven rows become permanent together at this point.
                        SQLtrans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        SQLtrans.Rollback()
                        Throw
                    End Try
                End Using
                SQLtrans.Dispose()

                oCmd.Dispose()
                oCmd = Nothing

            End Using

            ' As in the other methods, reaching this line means the commit finished.
            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            ' The Version 3 prefix keeps its log entries separate from the other two methods.
            AddToLog(" *** : AddRSLVersion3 " & mstrError)
            blnOK = False
        End Try

        ' Failures are reported only through the return value and mstrError, never as an
        ' exception.
        Return blnOK

    End Function

    ''' <summary>
    ''' Inserts "RSL Version 4" with five fields. It uses the single Item#-3OF9 field in place of
    ''' the EAN-8 and split item-number fields, and has no Retail Pack Description or UM-Unit2.
    ''' </summary>
    Public Function AddRSLVersion4(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        ' Purpose  : Adds Standard Report half sheet Label with 3of9 barcode version

        Dim blnOK As Boolean = False

        Dim strSQL As String = ""
        Dim strType As String = "RSL"
        Dim strName As String = "RSL Version 4"
        Dim lngVersionID As Integer = 0
        Dim strFont As String = "Arial"
        Dim strFC As String = "Black"
        Dim strB As String = "N"
        Dim lngIndex As Integer = 0

        Try

            Using cn As New SQLiteConnection(mstrConn)
                cn.Open()

                Dim oCmd As SQLiteCommand = cn.CreateCommand()
                Dim SQLtrans As SQLiteTransaction

                ' Start a local transaction
                SQLtrans = cn.BeginTransaction()

                Using SQLtrans
                    Try

                        'Build SQL String and Insert Label Version
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' For example, sheet 5 gives VALUES (5, 'RSL','RSL Version 4').
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strType)
                        strSQL = strSQL.Replace(":N", strName)

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        oCmd.CommandText = "SELECT last_insert_rowid()"
                        ' The returned id becomes the VersionID of all five field rows below.
                        lngVersionID = oCmd.ExecuteScalar()

                        'Build SQL String for Insert Version Data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        strSQL = strSQL.Replace(":ID", lngVersionID)

                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":FC", strFC)
                        strSQL = strSQL.Replace(":B", strB)

                        ' As in Version 2, the first field fills strSQL directly; every later
                        ' field resets from this copy.
                        Dim strTemp As String = strSQL

                        'Item Description
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 3)
                        strSQL = strSQL.Replace(":Y", 3)
                        strSQL = strSQL.Replace(":W", 120)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item#-3of9
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item#-3OF9")
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        ' This barcode field sits at Y 20, higher than the EAN-8 field in Versions
                        ' 2 and 3, with the same width of 110 and height of 20.
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 110)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Item Number
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Item Number")
                        ' Item Number here uses font size 7 and height 9, much smaller than its 11
                        ' and 14 in Version 3, and sits at the left of row Y 40.
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 3)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'QM-Unit2
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "QM-Unit2")
                        strSQL = strSQL.Replace(":FS", 7)
                        ' QM-Unit2 shares row Y 40 with Item Number, starting at X 60.
                        strSQL = strSQL.Replace(":X", 60)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 20)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        'Retail Price
                        strSQL = strTemp
                        lngIndex = lngIndex + 1

                        strSQL = strSQL.Replace(":L", lngIndex)
                        strSQL = strSQL.Replace(":FLD", "Retail Price")
                        strSQL = strSQL.Replace(":FS", 10)
                        ' Retail Price uses font size 10 and height 13, so from Y 37 it reaches Y
                        ' 50, the lowest bottom edge of any field in this version.
                        strSQL = strSQL.Replace(":X", 75)
                        strSQL = strSQL.Replace(":Y", 37)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 13)
                        strSQL = strSQL.Replace(":A", "R")

                        oCmd.CommandText = strSQL
                        oCmd.ExecuteNonQuery()

                        ' All five rows are committed here, or none of them are if an earlier
                        ' insert failed.
                        SQLtrans.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        SQLtrans.Rollback()
                        Throw
                    End Try
                End Using
                SQLtrans.Dispose()

                oCmd.Dispose()
                oCmd = Nothing

            End Using

            ' Set only after the connection block has ended normally, so True always means the
            ' commit ran.
            blnOK = True

        Catch ex As Exception
            mstrError = ex.Message
            ' The Version 4 prefix identifies this method's failures in the log.
            AddToLog(" *** : AddRSLVersion4 " & mstrError)
            blnOK = False
        End Try

        ' The caller receives True after a commit, and False with mstrError filled otherwise.
        Return blnOK

    End Function

#End Region

End Class
