' Seeds three fixed label layouts. Each layout is one LabelVersions row of type RSL, tied to a
' caller-supplied sheet ID, plus one LabelVersionData row per printed field with its position,
' size, font, colour and alignment. Each function opens its own connection from mstrConn, inserts
' the version row, reads back its new row ID, then inserts the field rows against that ID, all
' inside one transaction. SQL text is built by replacing colon placeholders in template strings,
' so the order of replacements and the text of substituted values matter. Success returns True; on
' failure the message is left in mstrError, logged through AddToLog, and False is returned.
Imports System.Data.SQLite
Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Builds a five-field layout for sheet pintSheetID. Two field widths are derived from
    ''' pintLabWidthPixels so those fields reach the label's right edge. A failed insert does not
    ''' throw to the caller: it yields False, and the rollback means no row from this call remains.
    ''' </summary>
    Public Function AddAvery5160UPCAv1(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        'UPCA / UITLA Labels for DO Dry Set
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Dim strTypeName As String = "RSL"
        Dim strVersionName As String = "Avery 5160- 3x10- UPCA v1"
        Dim intVersionID As Integer = 0
        ' Font and bold flag are the same for every field, so they are filled once into the shared
        ' template; colour is filled per field so a single field can use another colour.
        Dim strFont As String = "Arial"
        Dim strClr As String = "Black"
        Dim strBold As String = "N"

        ' Loc counter, incremented before each field insert so fields are numbered 1, 2, 3 and so
        ' on in insertion order.
        Dim intLocation As Integer = 0


        Try
            Using cnSQL As New SQLite.SQLiteConnection(mstrConn)
                cnSQL.Open()
                Dim cmdSQL As SQLite.SQLiteCommand = cnSQL.CreateCommand
                ' One transaction covers the version row and all its field rows, so a failure
                ' part-way leaves none of them behind.
                Dim tran As SQLiteTransaction = cnSQL.BeginTransaction
                Using (tran)
                    Try


                        'sheet version first 
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        ' Placeholders wrapped in quotes become SQL string literals once filled,
                        ' while :S goes in bare as a number, with the integer converted to text
                        ' implicitly.
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strTypeName)
                        strSQL = strSQL.Replace(":N", strVersionName)
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        ' last_insert_rowid is tracked per connection, so it must run on this same
                        ' connection right after the LabelVersions insert and before any
                        ' LabelVersionData insert, or it would return a field row's ID instead.
                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        ' The 64-bit scalar is narrowed to Integer by implicit conversion; this ID
                        ' is what links every field row below to the new version.
                        intVersionID = cmdSQL.ExecuteScalar()

                        'label data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                        "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        ' Only the values shared by all fields are filled here: version ID, font
                        ' and bold flag. Every other placeholder is left for the per-field blocks.
                        strSQL = strSQL.Replace(":ID", intVersionID)
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        Dim strSQL1 As String

                        ' Strings are immutable, so strSQL1 keeps the partly filled template
                        ' unchanged and each field block below starts again from a clean copy of
                        ' it.
                        strSQL1 = strSQL

                        'Class
                        strSQL = strSQL1
                        ' Loc 1, Class, is left-aligned from X 5 in a 115-wide box on the top row
                        ' at Y 5.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Class")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 5)
                        strSQL = strSQL.Replace(":W", 115)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'RtlPak
                        strSQL = strSQL1
                        ' Loc 2 shares the top row, right-aligned in a box running from X 115 to
                        ' 185.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "RtlPak")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 115)
                        strSQL = strSQL.Replace(":Y", 5)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 11)
                        strSQL = strSQL.Replace(":A", "R")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'UPCA-Regular Price
                        strSQL = strSQL1
                        ' Loc 3 sits below the top row at Y 20. At 25 high it is the tallest box
                        ' in this layout.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "UPC#-SSU-UPCA")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 100)
                        strSQL = strSQL.Replace(":H", 25)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'UPC-AllTwelve
                        strSQL = strSQL1
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "UPC#-SSU-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 105)
                        strSQL = strSQL.Replace(":Y", 25)
                        ' The width runs from X 105 to the right edge: a 190.5-wide label gives
                        ' 85.5, and 105 + 85.5 = 190.5. Invariant culture keeps the decimal point
                        ' a period; a comma separator would split the number into two items in the
                        ' VALUES list and the insert would fail.
                        strSQL = strSQL.Replace(":W", (pintLabWidthPixels - 105).ToString(System.Globalization.CultureInfo.InvariantCulture))
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "R")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'Item Description
                        strSQL = strSQL1
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 50)
                        ' Same edge-to-edge rule starting from X 5: a 190.5-wide label gives a
                        ' width of 185.5.
                        strSQL = strSQL.Replace(":W", (pintLabWidthPixels - 5).ToString(System.Globalization.CultureInfo.InvariantCulture))
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()


                        ' Reached only after all five field rows have inserted, so the committed
                        ' layout is always complete.
                        tran.Commit()
                    Catch ex As Exception
                        ' The message is kept for the caller, the partial inserts are undone, and
                        ' the exception is rethrown so the outer handler logs it and returns
                        ' False.
                        mstrError = ex.Message
                        tran.Rollback()
                        Throw
                    End Try
                End Using
                tran.Dispose()

                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using
            ' Set only after the connection block exits without an exception, so True means the
            ' commit took place.
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            ' mstrError holds the database or connection message, which is also written to the
            ' log.
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn

    End Function


    ''' <summary>
    ''' Builds a seven-field layout with a red price field and a unit-of-measure line under it.
    ''' Every position and width here is a fixed number, unlike the derived widths in the first
    ''' function.
    ''' </summary>
    Public Function AddRSLAvery5160(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        'Labels for DO Dry Set 
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Dim strTypeName As String = "RSL"
        Dim strVersionName As String = "Avery 5160- 3x10- 1 x 2 5/8"
        Dim intVersionID As Integer = 0
        Dim strFont As String = "Arial"
        Dim strClr As String = "Black"
        Dim strBold As String = "N"

        Dim intLocation As Integer = 0


        Try
            Using cnSQL As New SQLite.SQLiteConnection(mstrConn)
                cnSQL.Open()
                Dim cmdSQL As SQLite.SQLiteCommand = cnSQL.CreateCommand
                Dim tran As SQLiteTransaction = cnSQL.BeginTransaction
                Using (tran)
                    Try


                        'sheet version first 
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strTypeName)
                        strSQL = strSQL.Replace(":N", strVersionName)
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        ' Links the field rows below to this layout's own version row; it relies
                        ' on the same per-connection rule as in the first function.
                        intVersionID = cmdSQL.ExecuteScalar()

                        'label data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                        "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strSQL = strSQL.Replace(":ID", intVersionID)
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        Dim strSQL1 As String

                        strSQL1 = strSQL

                        'ItemDescription
                        strSQL = strSQL1
                        ' Loc 1 spans the top line at 7 points, from X 5 to 139 (width 134).
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 5)
                        strSQL = strSQL.Replace(":W", 134)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'ItemNumber
                        strSQL = strSQL1
                        ' Loc 2 is the tall block on the left, covering X 5 to 75 and Y 35 to 60.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 35)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 25)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'FirstFour
                        strSQL = strSQL1
                        ' Loc 3 and Loc 4 share Y 55 as two 30-wide boxes, X 10 to 40 and X 45 to
                        ' 75, with a 5-unit gap between them.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 10)
                        strSQL = strSQL.Replace(":Y", 55)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'LastFour
                        strSQL = strSQL1
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 45)
                        strSQL = strSQL.Replace(":Y", 55)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'SaleQty X $Price Ext
                        strSQL = strSQL1
                        ' Price column from X 70 to 130 at Y 33, right-aligned at 15 points. Its
                        ' colour is the literal Red rather than strClr.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "U2Price")
                        strSQL = strSQL.Replace(":FC", "Red")
                        strSQL = strSQL.Replace(":FS", 15)
                        strSQL = strSQL.Replace(":X", 70)
                        strSQL = strSQL.Replace(":Y", 33)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 19)
                        strSQL = strSQL.Replace(":A", "R")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'UM2 Ex 1CS
                        strSQL = strSQL1
                        ' Uses the same X and width as the price so the centred text sits under
                        ' it. It starts at Y 52, exactly where the price box ends: 33 + 19 = 52.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "UM2")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 9)
                        strSQL = strSQL.Replace(":X", 70)
                        strSQL = strSQL.Replace(":Y", 52)
                        strSQL = strSQL.Replace(":W", 60)
                        strSQL = strSQL.Replace(":H", 12)
                        strSQL = strSQL.Replace(":A", "C")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'UPC
                        strSQL = strSQL1
                        ' Loc 7 is inserted last but sits high on the label at Y 23, so Loc order
                        ' does not follow vertical position.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "UPC2")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 23)
                        strSQL = strSQL.Replace(":W", 80)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        ' Commits once all seven field rows are in.
                        tran.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        tran.Rollback()
                        Throw
                    End Try
                End Using
                tran.Dispose()

                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Builds a seven-field layout: black text fields, a red retail price, and a final field whose
    ''' Field value is a Graphic: entry naming a .jpg file rather than a plain field name.
    ''' </summary>
    Public Function AddRSLRedRetail(ByVal pintSheetID As Integer, ByVal pintLabWidthPixels As Single) As Boolean
        'RSL Labels for DO Dry Set 
        Dim blnReturn As Boolean = False
        Dim strSQL As String = ""

        Dim strTypeName As String = "RSL"
        Dim strVersionName As String = "DO RSL Red Retail"
        Dim intVersionID As Integer = 0
        Dim strFont As String = "Arial"
        Dim strClr As String = "Black"
        Dim strBold As String = "N"

        Dim intLocation As Integer = 0


        Try
            Using cnSQL As New SQLite.SQLiteConnection(mstrConn)
                cnSQL.Open()
                Dim cmdSQL As SQLite.SQLiteCommand = cnSQL.CreateCommand
                Dim tran As SQLiteTransaction = cnSQL.BeginTransaction
                Using (tran)
                    Try


                        'sheet version first 
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", pintSheetID)
                        strSQL = strSQL.Replace(":T", strTypeName)
                        strSQL = strSQL.Replace(":N", strVersionName)
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        cmdSQL.CommandText = "SELECT last_insert_rowid()"
                        ' Must follow the LabelVersions insert directly, as in the other
                        ' functions, so the ID belongs to this layout's version row.
                        intVersionID = cmdSQL.ExecuteScalar()

                        'label data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " &
                                        "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"

                        strSQL = strSQL.Replace(":ID", intVersionID)
                        strSQL = strSQL.Replace(":FNT", strFont)
                        strSQL = strSQL.Replace(":B", strBold)

                        Dim strSQL1 As String

                        strSQL1 = strSQL

                        'Item Description
                        strSQL = strSQL1
                        ' At 6 points in an 8-high box, this is the smallest text in the three
                        ' layouts; it spans X 5 to 139.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 5)
                        strSQL = strSQL.Replace(":W", 134)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'Item Number
                        strSQL = strSQL1
                        ' Loc 2 covers X 5 to 75 from Y 20, higher than the Y 35 used for the same
                        ' field in the second function.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 5)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 25)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'First Four
                        strSQL = strSQL1
                        ' Loc 3 and Loc 4 pair up at Y 40, at X 10 to 40 and X 45 to 75.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 10)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'Last Four
                        strSQL = strSQL1
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 7)
                        strSQL = strSQL.Replace(":X", 45)
                        strSQL = strSQL.Replace(":Y", 40)
                        strSQL = strSQL.Replace(":W", 30)
                        strSQL = strSQL.Replace(":H", 9)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'Retail Price
                        strSQL = strSQL1
                        ' Red price, right-aligned so its text ends near X 135 (85 + 50), with its
                        ' 19-high box spanning Y 33 to 52.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Retail Price")
                        strSQL = strSQL.Replace(":FC", "Red")
                        strSQL = strSQL.Replace(":FS", 15)
                        strSQL = strSQL.Replace(":X", 85)
                        strSQL = strSQL.Replace(":Y", 33)
                        strSQL = strSQL.Replace(":W", 50)
                        strSQL = strSQL.Replace(":H", 19)
                        strSQL = strSQL.Replace(":A", "R")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'UPC Regular Price
                        strSQL = strSQL1
                        ' Loc 6 sits beside the item number on the Y 20 row, from X 80 to 150,
                        ' left-aligned at 6 points.
                        intLocation = intLocation + 1
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "UPC#-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 6)
                        strSQL = strSQL.Replace(":X", 80)
                        strSQL = strSQL.Replace(":Y", 20)
                        strSQL = strSQL.Replace(":W", 70)
                        strSQL = strSQL.Replace(":H", 8)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        'Logo
                        strSQL = strSQL1
                        intLocation = intLocation + 1
                        ' Here the ":L" before ":FLD" order matters. The field value
                        ' "Graphic:LogoJALRANIA.jpg" contains ":L", which a later ":L" replacement
                        ' would overwrite with the Loc number.
                        strSQL = strSQL.Replace(":L", intLocation)
                        strSQL = strSQL.Replace(":FLD", "Graphic:LogoJALRANIA.jpg")
                        ' Colour, size and the other values are filled even for the graphic entry,
                        ' because every placeholder must be replaced or its raw text would reach
                        ' SQLite.
                        strSQL = strSQL.Replace(":FC", strClr)
                        strSQL = strSQL.Replace(":FS", 8)
                        strSQL = strSQL.Replace(":X", 20)
                        strSQL = strSQL.Replace(":Y", 60)
                        strSQL = strSQL.Replace(":W", 100)
                        strSQL = strSQL.Replace(":H", 20)
                        strSQL = strSQL.Replace(":A", "L")
                        cmdSQL.CommandText = strSQL
                        cmdSQL.ExecuteNonQuery()

                        ' Commits once all seven rows are in, including the graphic entry.
                        tran.Commit()
                    Catch ex As Exception
                        mstrError = ex.Message
                        tran.Rollback()
                        Throw
                    End Try
                End Using
                tran.Dispose()

                cmdSQL.Dispose()
                cmdSQL = Nothing
            End Using
            ' As in the other functions, True is reached only after the commit and the connection
            ' block close without an exception.
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnReturn = False
        End Try

        Return blnReturn

    End Function

End Class
