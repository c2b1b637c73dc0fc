Option Strict On

Imports System.Data.Common
Imports System.Data.SQLite
Imports Newtonsoft.Json
Partial Public Class clsSQLDatabase

    ''' <summary>
    ''' Holds the message of the last caught exception. Only failures write it, so a successful call
    ''' leaves any earlier message in place.
    ''' </summary>
    Private mstrError As String
    ''' <summary>
    ''' Connection string. Each layout routine opens its own connection with it and closes that
    ''' connection before returning.
    ''' </summary>
    Private mstrConn As String

#Region "Label Layout versions"

    ''' <summary>
    ''' Adds the layout version "DO RSL 1-UP 1 1/8 by  1 7/8" for sheet pintSheetID. It writes one
    ''' LabelVersions row and seven LabelVersionData rows (Loc 1 to 7) inside one transaction.
    ''' Nothing checks for an existing version of the same name, so each call adds another version.
    ''' Returns False when the outer Catch handles an exception, such as the connection failing to
    ''' open.
    ''' </summary>
    Public Function AddRSL1UP118by178(ByVal pintSheetID As Integer, _
                                      ByVal pintLabWidthPixels As Single) As Boolean

        ' Changes: 4.7
        '   1/14/2016 - Changed the Initialization line from Y=12 to Y=8
        '


        ' Sizes are straight from the sample art.

        ' Layout used with stickers printed on BLUE SRA3-12 large water based papers
        ' Initialization line should feed well to allow marking incase the printer is 
        ' switched off after initialization, That way the initialization line mark foot prints 
        ' which will be helpful to measure the pitch length.  NOTE: using this layout, 
        ' one Initialization line length print is used as marking stop/postponement.

        Dim blnNoErr As Boolean = False
        Dim strSQL As String = ""

        Dim strLabelVersionType As String = "RSL"
        ' The double space before "1 7/8" is part of the stored name and is written exactly as
        ' typed.
        Dim strLabelVersionName As String = "DO RSL 1-UP 1 1/8 by  1 7/8"
        Dim intVersionID As Integer = 0
        Dim strFontName As String = "Arial"
        Dim strFontColor As String = "Black"
        Dim strDefaultBoldFont As String = "N"
        Dim intLocNumber As Integer = 0


        Try
            ' The transaction below belongs to this connection, so every insert must go through
            ' objCmd on this same connection.
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' Start a transaction on this connection
                Dim objTrans As SQLiteTransaction = objConn.BeginTransaction
                Using objTrans
                    ' ensure we either commit the whole thing, or if there is an error
                    ' we roll back the entire transaction
                    Try

                        ' Type and name are pasted between single quotes, so neither may contain a
                        ' quote. Each Replace also scans text inserted by earlier calls. ":S" goes
                        ' first, then ":T", so a type containing ":N" would also receive the name.
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLabelVersionType)
                        strSQL = strSQL.Replace(":N", strLabelVersionName)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()
                        ' last_insert_rowid() reports the latest insert on this connection. It
                        ' must run straight after the LabelVersions insert and before any
                        ' LabelVersionData insert, or the id would belong to a data row.
                        objCmd.CommandText = "SELECT last_insert_rowid()"
                        ' CInt narrows SQLite's 64-bit row id. An id above Int32.MaxValue raises
                        ' OverflowException, which reaches the inner Catch and rolls back.
                        intVersionID = CInt(objCmd.ExecuteScalar())

                        ' Now add the label layout data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                 "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' The version id, font and bold flag are filled once into the shared
                        ' template. Every field row of this version therefore carries the same
                        ' VersionID, font "Arial" and Bold "N".
                        strSQL = strSQL.Replace(":ID", CStr(intVersionID))
                        strSQL = strSQL.Replace(":FNT", strFontName)
                        strSQL = strSQL.Replace(":B", strDefaultBoldFont)


                        ' String.Replace returns a new string, so sqlCmd keeps the remaining
                        ' placeholders. Each field block starts again from this copy.
                        Dim sqlCmd As String = strSQL

                        'physical label size:  1 1/8 by 1 7/8
                        '3 x 8  =  24 labels per sheet
                        '3 columns starting at X = 0.75
                        '1/16 or .0625 across... X1  =  X0 + (1/16)

                        '8 rows starting at Y = 0.24
                        '1/12 or .0833 down... Y1  =  Y0 + (1/12)

                        strSQL = sqlCmd
                        ' Loc follows insertion order starting at 1, so moving a block renumbers
                        ' every field after it. From the grid above, column 2 starts at 0.75 +
                        ' 0.0625 = 0.8125 and row 3 at 0.24 + 2 × 0.0833 ≈ 0.407. None of these
                        ' sheet offsets is written by this routine.
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(15))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(8))     '  Save box will land here
                        ' The box spans X 15 to 15 + 132 = 147.
                        strSQL = strSQL.Replace(":W", CStr(132))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(8))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add CDREAN8 text field on label
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(18))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(27))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(75))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(20))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add Item#-AllEight text field on label for Bar Code. !!
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-AllEight")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(30))     '  Save box will land here
                        ' This field and UPC-Unit1 share Y 48. They stay apart on X: this box ends
                        ' at 30 + 30 = 60, and UPC-Unit1 starts at 85.
                        strSQL = strSQL.Replace(":Y", CStr(48))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(30))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(9))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()


                        ' Add price stamping date
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Print Date")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(93))
                        strSQL = strSQL.Replace(":Y", CStr(30))
                        strSQL = strSQL.Replace(":W", CStr(60))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add Retail Price - Always pre-pend with X0
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(15))      '  20 was requested
                        strSQL = strSQL.Replace(":X", CStr(80))      '  set at random
                        strSQL = strSQL.Replace(":Y", CStr(58))      '  set at random
                        strSQL = strSQL.Replace(":W", CStr(50))
                        strSQL = strSQL.Replace(":H", CStr(19))
                        ' The price is right-aligned in a box from X 80 to 80 + 50 = 130, so its
                        ' right edge is fixed at 130.
                        strSQL = strSQL.Replace(":A", "R")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add UPC Unit1
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "UPC-Unit1")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(85))
                        strSQL = strSQL.Replace(":Y", CStr(48))
                        strSQL = strSQL.Replace(":W", CStr(60))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add Logo Graphic !!
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        ' ":L" must be replaced before ":FLD" because this value contains ":L". In
                        ' the reverse order, the stored field would become "Graphic7ogo.png",
                        ' since Loc is 7 here.
                        strSQL = strSQL.Replace(":FLD", "Graphic:Logo.png")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(8))
                        strSQL = strSQL.Replace(":Y", CStr(60))
                        strSQL = strSQL.Replace(":W", CStr(65))
                        strSQL = strSQL.Replace(":H", CStr(20))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Commit is reached only when every insert above succeeded. Any exception
                        ' skips it and goes to the Catch below.
                        objTrans.Commit()
                    Catch ex As Exception
                        ' The message is kept in mstrError. The rollback below removes the version
                        ' row and any field rows already written by this call.
                        mstrError = ex.Message
                        ' this rolls everything back and therefore if this fails
                        ' there should be no effect on the values in the database at all...
                        objTrans.Rollback()
                        Throw
                    End Try
                End Using
                objTrans.Dispose()
                objCmd.Dispose()
                objCmd = Nothing
            End Using

            blnNoErr = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnNoErr = False
        End Try

        Return blnNoErr

    End Function
    ''' <summary>
    ''' Adds the layout version "DO RSL 1-UP 2 by 1.125" for sheet pintSheetID. It writes one
    ''' LabelVersions row and seven LabelVersionData rows (Loc 1 to 7) in one transaction. Each call
    ''' adds another version, even if one with this name exists. Returns False when the outer Catch
    ''' handles an exception.
    ''' </summary>
    Public Function AddRSL1UP2by1pt125(ByVal pintSheetID As Integer, _
                                      ByVal pintLabWidthPixels As Single) As Boolean

        ' Sizes are straight from the sample art.

        ' Layout used with stickers printed on INWHITE large water based papers
        ' Initialization line should feed well to allow marking incase the printer is 
        ' switched off after initialization, That way the initialization line mark foot prints 
        ' which will be helpful to measure the pitch length.  NOTE: using this layout, 
        ' one Initialization line length print is used as marking stop/postponement.

        Dim blnNoErr As Boolean = False
        Dim strSQL As String = ""

        Dim strLabelVersionType As String = "RSL"
        Dim strLabelVersionName As String = "DO RSL 1-UP 2 by 1.125"
        Dim intVersionID As Integer = 0
        Dim strFontName As String = "Arial"
        Dim strFontColor As String = "Black"
        Dim strDefaultBoldFont As String = "N"
        Dim intLocNumber As Integer = 0


        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' Start a transaction on this connection
                Dim objTrans As SQLiteTransaction = objConn.BeginTransaction
                Using objTrans
                    ' ensure we either commit the whole thing, or if there is an error
                    ' we roll back the entire transaction
                    Try

                        ' Type and name go between single quotes and must not contain one. Later
                        ' Replace calls also scan text inserted by earlier ones.
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLabelVersionType)
                        strSQL = strSQL.Replace(":N", strLabelVersionName)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()
                        ' This must follow the LabelVersions insert directly so that the id refers
                        ' to the version row, not a data row.
                        objCmd.CommandText = "SELECT last_insert_rowid()"
                        ' A row id above Int32.MaxValue makes CInt throw, which rolls the whole
                        ' layout back.
                        intVersionID = CInt(objCmd.ExecuteScalar())

                        ' Now add the label layout data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                 "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' Id, font and bold flag are fixed once, so all seven field rows share
                        ' them.
                        strSQL = strSQL.Replace(":ID", CStr(intVersionID))
                        strSQL = strSQL.Replace(":FNT", strFontName)
                        strSQL = strSQL.Replace(":B", strDefaultBoldFont)


                        ' Each field block restarts from this copy, which still holds the
                        ' per-field placeholders.
                        Dim sqlCmd As String = strSQL

                        ' Add Item Description
                        strSQL = sqlCmd
                        ' Loc numbers follow the order of the blocks below, starting at 1.
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(5))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(5))     '  Save box will land here
                        ' The box spans X 5 to 5 + 134 = 139.
                        strSQL = strSQL.Replace(":W", CStr(134))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(8))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add CDREAN8 text field on label
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(5))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(20))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(70))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(25))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()



                        ' Add First Four text field on label
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        ' FirstFour spans X 10 to 40 and LastFour X 45 to 75 on the same row, Y
                        ' 40, leaving a 5-unit gap.
                        strSQL = strSQL.Replace(":X", CStr(10))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(40))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(30))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(9))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add LastFour text field on label
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(45))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(40))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(30))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(9))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()


                        ' Add Retail Price - Always pre-pend with X0
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Retail Price-X0")
                        ' This is the only field in these layouts written with a color other than
                        ' strFontColor.
                        strSQL = strSQL.Replace(":FC", "Red")
                        strSQL = strSQL.Replace(":FS", CStr(15))      '  20 was requested
                        strSQL = strSQL.Replace(":X", CStr(80))      '  set at random
                        strSQL = strSQL.Replace(":Y", CStr(33))      '  set at random
                        strSQL = strSQL.Replace(":W", CStr(50))
                        strSQL = strSQL.Replace(":H", CStr(19))
                        ' The price is right-aligned in a box from X 80 to 80 + 50 = 130, on rows
                        ' 33 to 33 + 19 = 52.
                        strSQL = strSQL.Replace(":A", "R")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add UPC So far UPC # is only AllTwelve, later maybe we can add UPC Unit1
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        ' This layout stores the field name "UPC#-AllTwelve", not "UPC-Unit1" as
                        ' the other two layouts do. Field names are written as literal text.
                        strSQL = strSQL.Replace(":FLD", "UPC#-AllTwelve")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(80))
                        strSQL = strSQL.Replace(":Y", CStr(20))
                        strSQL = strSQL.Replace(":W", CStr(70))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()


                        ' Add Logo Graphic !!
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        ' ":L" is replaced before ":FLD" because "Graphic:LogoINW.jpg" contains
                        ' ":L". Reversing the order would store "Graphic7ogoINW.jpg".
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Graphic:LogoINW.jpg")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(20))
                        strSQL = strSQL.Replace(":Y", CStr(60))
                        strSQL = strSQL.Replace(":W", CStr(100))
                        strSQL = strSQL.Replace(":H", CStr(20))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Commit runs only after all seven field inserts succeed.
                        objTrans.Commit()
                    Catch ex As Exception
                        ' The message stays in mstrError, and the rollback below leaves no part of
                        ' this version in the database.
                        mstrError = ex.Message
                        ' this rolls everything back and therefore if this fails
                        ' there should be no effect on the values in the database at all...
                        objTrans.Rollback()
                        Throw
                    End Try
                End Using
                objTrans.Dispose()
                objCmd.Dispose()
                objCmd = Nothing
            End Using

            blnNoErr = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnNoErr = False
        End Try

        Return blnNoErr

    End Function
    ''' <summary>
    ''' Adds the layout "RSL Version 1" for the 3 by 1 1/2 inch label. It writes one LabelVersions
    ''' row and eight LabelVersionData rows (Loc 1 to 8) in one transaction, with no logo row. Each
    ''' call adds another version row. Returns False when the outer Catch handles an exception.
    ''' </summary>
    Public Function AddRSLVersion1(ByVal pintSheetID As Integer, _
                                      ByVal pintLabWidthPixels As Single) As Boolean

        ' Changes: 4.7
        '   1/14/2016 - Changed the heights from 12 to 8
        '   2/3/2016 - Changed the price/description and offers to be more appealing
        ' to the general public.
        '


        ' Sizes are straight from the sample art.

        ' Layout used with stickers printed on BLUE SRA3-12 large water based papers
        ' Initialization line should feed well to allow marking incase the printer is 
        ' switched off after initialization, That way the initialization line mark foot prints 
        ' which will be helpful to measure the pitch length.  NOTE: using this layout, 
        ' one Initialization line length print is used as marking stop/postponement.

        Dim blnNoErr As Boolean = False
        Dim strSQL As String = ""

        Dim strLabelVersionType As String = "RSL"
        Dim strLabelVersionName As String = "RSL Version 1"
        Dim intVersionID As Integer = 0
        Dim strFontName As String = "Arial"
        Dim strFontColor As String = "Black"
        Dim strDefaultBoldFont As String = "N"
        Dim intLocNumber As Integer = 0


        Try
            Using objConn As New SQLiteConnection(mstrConn)
                objConn.Open()
                Dim objCmd As SQLiteCommand = objConn.CreateCommand
                ' Start a transaction on this connection
                Dim objTrans As SQLiteTransaction = objConn.BeginTransaction
                Using objTrans
                    ' ensure we either commit the whole thing, or if there is an error
                    ' we roll back the entire transaction
                    Try

                        ' Values are pasted between single quotes, so the type and name must not
                        ' contain one.
                        strSQL = "INSERT INTO LabelVersions ( SheetID, Type, Name) VALUES (:S, ':T',':N') "
                        strSQL = strSQL.Replace(":S", CStr(pintSheetID))
                        strSQL = strSQL.Replace(":T", strLabelVersionType)
                        strSQL = strSQL.Replace(":N", strLabelVersionName)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()
                        ' This must come straight after the LabelVersions insert so that the id is
                        ' the version's row id.
                        objCmd.CommandText = "SELECT last_insert_rowid()"
                        ' CInt throws for a row id above Int32.MaxValue, and that rolls the layout
                        ' back.
                        intVersionID = CInt(objCmd.ExecuteScalar())

                        ' Now add the label layout data
                        strSQL = "INSERT INTO LabelVersionData (VersionID, Field, Loc, XPos, YPos, Font, FontSize, FontColor, Width, Height, Bold, Align) " & _
                                 "VALUES (:ID, ':FLD', :L, :X, :Y, ':FNT', :FS, ':FC', :W, :H, ':B', ':A' )"
                        ' Filled once, so every field row of this version gets the same VersionID,
                        ' font and bold flag.
                        strSQL = strSQL.Replace(":ID", CStr(intVersionID))
                        strSQL = strSQL.Replace(":FNT", strFontName)
                        strSQL = strSQL.Replace(":B", strDefaultBoldFont)


                        ' Each block below restarts from this copy, which still holds the
                        ' per-field placeholders.
                        Dim sqlCmd As String = strSQL

                        'Physical label size:  3" x 1 1/2"
                        ' The X & Y positions in the layout are for the 3 x 1 1/2 
                        ' inch label. Starting and continuing at X 3 and Y 3

                        ' Add Item Description
                        strSQL = sqlCmd
                        ' Loc counts from 1 in block order, so reordering blocks renumbers the
                        ' fields.
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(7))
                        strSQL = strSQL.Replace(":X", CStr(3))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(3))     '  Save box will land here
                        ' The box spans X 3 to 3 + 120 = 123 and Y 3 to 3 + 9 = 12.
                        strSQL = strSQL.Replace(":W", CStr(120))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(9))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add Retail Pack Description
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Retail Pack Description")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(3))     '  Save box will land here
                        ' Starts at Y 13, one unit below where the description box ends (3 + 9 =
                        ' 12).
                        strSQL = strSQL.Replace(":Y", CStr(13))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(40))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(8))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add Item#-CDREAN8 (Title)
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-CDREAN8")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(5))         '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(23))         '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(110))        '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(20))         '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")              '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()



                        ' Add First Four text field on label
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-FirstFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(7))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(40))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(30))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(11))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add LastFour text field on label
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Item#-LastFour")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(8))
                        strSQL = strSQL.Replace(":X", CStr(45))     '  Save box will land here
                        strSQL = strSQL.Replace(":Y", CStr(40))     '  Save box will land here
                        strSQL = strSQL.Replace(":W", CStr(30))     '  this should be width in pixels !!
                        strSQL = strSQL.Replace(":H", CStr(11))      '  X and Y are based on these values !!
                        strSQL = strSQL.Replace(":A", "L")           '  Left alignment (should be default !!)
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add Retail Price text field on label, font size adjusted to 10 points to fit &
                        ' visible without hiding any other fiel value
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        ' This layout stores "Retail Price" without the "-X0" suffix used by the
                        ' other two layouts.
                        strSQL = strSQL.Replace(":FLD", "Retail Price")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(10))      '  20 was requested
                        strSQL = strSQL.Replace(":X", CStr(75))      '  set at random
                        strSQL = strSQL.Replace(":Y", CStr(13))      '  set at random
                        strSQL = strSQL.Replace(":W", CStr(50))
                        strSQL = strSQL.Replace(":H", CStr(13))
                        ' The price is right-aligned in a box from X 75 to 75 + 50 = 125 and Y 13
                        ' to 13 + 13 = 26. The print date below starts at Y 27.
                        strSQL = strSQL.Replace(":A", "R")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()

                        ' Add price stamping date
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "Print Date")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(76))
                        strSQL = strSQL.Replace(":Y", CStr(27))
                        strSQL = strSQL.Replace(":W", CStr(50))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()


                        ' Add UPC Unit1
                        strSQL = sqlCmd
                        intLocNumber = intLocNumber + 1
                        strSQL = strSQL.Replace(":L", CStr(intLocNumber))
                        strSQL = strSQL.Replace(":FLD", "UPC-Unit1")
                        strSQL = strSQL.Replace(":FC", strFontColor)
                        strSQL = strSQL.Replace(":FS", CStr(6))
                        strSQL = strSQL.Replace(":X", CStr(76))
                        strSQL = strSQL.Replace(":Y", CStr(35))
                        strSQL = strSQL.Replace(":W", CStr(60))
                        strSQL = strSQL.Replace(":H", CStr(8))
                        strSQL = strSQL.Replace(":A", "L")
                        objCmd.CommandText = strSQL
                        objCmd.ExecuteNonQuery()


                        ' Commit is reached only when all eight field inserts succeeded.
                        objTrans.Commit()
                    Catch ex As Exception
                        ' The message stays in mstrError, and the rollback below removes the
                        ' version row and any field rows already written.
                        mstrError = ex.Message
                        ' this rolls everything back and therefore if this fails
                        ' there should be no effect on the values in the database at all...
                        objTrans.Rollback()
                        Throw
                    End Try
                End Using
                objTrans.Dispose()
                objCmd.Dispose()
                objCmd = Nothing
            End Using

            blnNoErr = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddRSLVersion1 " & mstrError)
            blnNoErr = False
        End Try

        Return blnNoErr

    End Function
#End Region


End Class
