' Holds six in-memory DataTables of class lists: categories, sales classes, product classes,
' brands, and product headings in two display orders. Each table is exposed through a property
' that creates it lazily and is refilled from the SQLite Classes table by a Load method keyed on a
' two-letter ClassType. Every Load method runs the same sequence: swap in a new empty table, run
' the query, add string columns named after the result, then copy each reader row across. Count
' properties start a load when their table is empty and objSettings.blnDACClasses is set. A
' separate parser fills five of the tables from a fixed-width text file and relies on the
' six-column layouts that InternalLoadClasses adds. Most failures are caught and reported through
' mstrError and the text log rather than thrown to callers.
Imports System.Data.SQLite
Imports System.ComponentModel  'Clean up object
Imports Chilkat
Imports System.IO


''' <summary>
''' This class loads the item categories, sales classes, product classes, brands and product headings.
''' </summary>
Public Class clsDEPClasses
    ''' <summary>
    ''' The mstrError variable is used to carry the next error message.  The strError property is used
    ''' to set or return the error message.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Holds the last failure message written by the catch blocks in this class. No method clears
    ''' it on success, so after a later successful call it may still describe an earlier failure.
    ''' </summary>
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the text built by AddToLog, one entry per line ending in CrLf. It grows until ClearLog
    ''' runs, and the constructor clears it so each instance starts with its own log.
    ''' </summary>
    Private mstrLog As String = ""
    ''' <summary>
    ''' This property holds the common message log.
    ''' </summary>
    Public Property strLog As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    ''' <summary>
    ''' A field initializer runs before the constructor body, so this copies
    ''' objSettings.strClassPathFile once per instance and later changes to the setting are not
    ''' seen. An exception here is not covered by the constructor's Try block.
    ''' </summary>
    Private mstrClassPathFile As String = objSettings.strClassPathFile

    ''' <summary>
    ''' This function clears the append log.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            ' Only the log is reset; mstrError and the tables keep their contents.
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' This function will combine the next message into a common message using CrLf.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            ' pstrMessage has no declared type, so it is an Object and the & concatenation
            ' converts it to text. For example, calls with "A" and then "B" leave the log as "A",
            ' CrLf, "B", CrLf.
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Clears the log, records the creation and increments the shared objSettings.intClassInstance
    ''' counter. It then gives each table field that is still Nothing an empty DataTable with no
    ''' columns, so the Rows.Count checks in LoadClasses and the count properties do not meet
    ''' Nothing. A failure here is only logged, which leaves the remaining fields Nothing.
    ''' </summary>
    Sub New()
        Try
            ClearLog()
            AddToLog("clsDEPClasses: New")
            objSettings.intClassInstance += 1

            If mdtCategories Is Nothing Then
                AddToLog("...create new mdtCategories.")
                mdtCategories = New DataTable
            End If

            If mdtSalesClasses Is Nothing Then
                AddToLog("...create new mdtSalesClasses.")
                mdtSalesClasses = New DataTable
            End If

            If mdtProductClasses Is Nothing Then
                AddToLog("...create new mdtProductClasses.")
                mdtProductClasses = New DataTable
            End If

            If mdtBrands Is Nothing Then
                AddToLog("...create new mdtBrands.")
                mdtBrands = New DataTable
            End If

            If mdtProductHeadings Is Nothing Then
                AddToLog("...create new mdtProductHeadings.")
                mdtProductHeadings = New DataTable
            End If

            If mdtProductHeadings2 Is Nothing Then
                AddToLog("...create new mdtProductHeadings2.")
                mdtProductHeadings2 = New DataTable
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs each table's row count, then empties and disposes the table, but leaves the field
    ''' pointing at it. Clear leaves Rows.Count at 0, so a later read of a count property calls the
    ''' matching Load method, whose reset step swaps in a new table.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsDEPClasses: Cleanup")
            If mdtCategories IsNot Nothing Then
                AddToLog("...mdtCategories: " & mdtCategories.Rows.Count)
                mdtCategories.Clear()
                mdtCategories.Dispose()
            End If

            If mdtSalesClasses IsNot Nothing Then
                AddToLog("...mdtSalesClasses: " & mdtSalesClasses.Rows.Count)
                mdtSalesClasses.Clear()
                mdtSalesClasses.Dispose()
            End If

            If mdtProductClasses IsNot Nothing Then
                AddToLog("...mdtProductClasses: " & mdtProductClasses.Rows.Count)
                mdtProductClasses.Clear()
                mdtProductClasses.Dispose()
            End If

            If mdtBrands IsNot Nothing Then
                AddToLog("...mdtBrands: " & mdtBrands.Rows.Count)
                mdtBrands.Clear()
                mdtBrands.Dispose()
            End If

            If mdtProductHeadings IsNot Nothing Then
                AddToLog("...mdtProductHeadings: " & mdtProductHeadings.Rows.Count)
                mdtProductHeadings.Clear()
                mdtProductHeadings.Dispose()
            End If

            If mdtProductHeadings2 IsNot Nothing Then
                AddToLog("...mdtProductHeadings2: " & mdtProductHeadings2.Rows.Count)
                mdtProductHeadings2.Clear()
                mdtProductHeadings2.Dispose()
            End If


            ' The array of rows is only released here, not cleared, since the rows belong to their
            ' tables.
            If mdrFilteredRows IsNot Nothing Then
                AddToLog("...mdrFilteredRows: " & mdrFilteredRows.Count)
                mdrFilteredRows = Nothing
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This text is placed verbatim after ORDER BY in every Load query, so it must name a column
    ''' that each query can resolve. The default is ClsNum, and a change only affects loads run
    ''' afterwards.
    ''' </summary>
    Private Property mstrSortBy As String = "ClsNum"
    Public Property strSortBy() As String
        Get
            strSortBy = mstrSortBy
        End Get
        Set(ByVal value As String)
            mstrSortBy = value
        End Set
    End Property

    ''' <summary>
    ''' Calls InternalLoadClasses only when mdtCategories has no rows, so once rows exist, further
    ''' calls do nothing and return True. InternalLoadClasses returns True on every path, so this
    ''' returns False only when an exception reaches the Catch, for instance when mdtCategories is
    ''' Nothing.
    ''' </summary>
    Public Function LoadClasses() As Boolean
        Try
            If mdtCategories.Rows.Count = 0 AndAlso Not InternalLoadClasses() Then 'internal does all the classes
                Throw New Exception(mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds six columns, indexes 0 to 5, to each of five tables, taking the names from
    ''' strCatDTColumn, strSCDTColumn, strPCDTColumn, strBrandDTColumn and strPHDTColumn. Each table
    ''' has its own Try, so a failure records its message in mstrError and the other tables still
    ''' get their columns. mdtProductHeadings2 is not touched, and the result is True whatever
    ''' happens.
    ''' </summary>
    Private Function InternalLoadClasses() As Boolean
        'make the class datatables.

        'category first
        Try
            For intCol As Integer = 0 To 5
                ' Columns.Add with a name creates a string column. A name already present throws
                ' and lands in the Catch, so the rest of that table's columns are not added; this
                ' happens when the method runs twice on the same table.
                mdtCategories.Columns.Add(strCatDTColumn(intCol))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with cat columns. " & ex.Message
        End Try


        'next sales classes datatable
        Try
            For intCol As Integer = 0 To 5
                mdtSalesClasses.Columns.Add(strSCDTColumn(intCol))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with sc columns. " & ex.Message
        End Try


        '******* Next product classes datatable
        Try
            For intCol As Integer = 0 To 5
                mdtProductClasses.Columns.Add(strPCDTColumn(intCol))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with pc columns. " & ex.Message
        End Try

        'next make brand datatable
        Try
            For intCol As Integer = 0 To 5
                mdtBrands.Columns.Add(strBrandDTColumn(intCol))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with brand columns. " & ex.Message
        End Try

        'next make heading datatable
        Try
            For intCol As Integer = 0 To 5
                mdtProductHeadings.Columns.Add(strPHDTColumn(intCol))
            Next
        Catch ex As Exception
            mstrError = "Error: InternalLoadClasses - problem with ph columns. " & ex.Message
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Parses a fixed-width text file, one record per line, into the category, sales class, product
    ''' class, brand and heading tables. Field widths come from the length list for the line's
    ''' record type, and the cursor intCurPos moves past the previous field's width before each
    ''' read. Rows are made with NewRow on the public table properties, so those tables need the
    ''' six-column layout first; a missing column makes each item assignment throw, and that error
    ''' is only stored in mstrError. Returns False when the file cannot be opened; errors while
    ''' reading are stored and the result is still True.
    ''' </summary>
    Private Function InternalLoadClassesFromFile(ByVal pstrPathFile As String) As Boolean

        Try
            Dim strLine As String = ""
            Dim intCurPos As Integer = 0
            Dim strData As String = ""
            Dim intLength As Integer = 0
            Dim intRecNum As Integer = 0

            Dim drNewRow As DataRow
            Dim stM As StreamReader = File.OpenText(pstrPathFile)

            ' The five flags record the current line's record type. They are all reset at field 0
            ' and at most one is set at field 1, which picks both the width list for fields 2 to 4
            ' and the table the row is added to.
            Dim blnCat As Boolean = False
            Dim blnSC As Boolean = False
            Dim blnPC As Boolean = False
            Dim blnBrand As Boolean = False
            Dim blnProdHeading As Boolean = False

            Try
                ' Peek returns -1 at the end of the stream, so the loop runs to the end of the
                ' file unless a field-0 read ends it first.
                While stM.Peek <> -1
                    intCurPos = 0
                    strLine = stM.ReadLine()
                    ' Field 0 is read only to move the cursor and is never stored, so column 0 of
                    ' every parsed row stays empty. Field 5 is built from fields 3 and 4 rather
                    ' than read from the line.
                    For intColNum As Integer = 0 To 5
                        Try
                            If intColNum = 0 Then ' first field is length only
                                Try
                                    ' Every line uses the category width for field 0, whatever its
                                    ' type. If a line is shorter than that width, Substring throws
                                    ' and Exit While stops reading the whole file, not just this
                                    ' line.
                                    intLength = Val(strCatDTColumnLength(intColNum))
                                    strData = strLine.Substring(intCurPos, intLength)
                                    blnCat = False
                                    blnSC = False
                                    blnPC = False
                                    blnProdHeading = False
                                    blnBrand = False
                                Catch ex As Exception
                                    Exit While
                                End Try
                            ElseIf intColNum = 1 Then  ' second field determines record type
                                Try
                                    ' Example: with a field-0 width of 2 and a type width of 4 for
                                    ' field 1, the two-letter code is read from positions 2 and 3.
                                    ' Field 1 is then read from position 2 for 4 characters, so it
                                    ' begins with the code, and field 2 starts at position 6.
                                    intCurPos += intLength
                                    strData = strLine.Substring(intCurPos, 2)
                                    ' The codes map to tables: IC to categories, SC to sales
                                    ' classes, PC to product classes, IH to product headings and
                                    ' BR to brands. Any other code skips the rest of the line
                                    ' through Continue While, so such lines are neither stored nor
                                    ' counted in intRecNum.
                                    Select Case strData
                                        Case "IC"
                                            intLength = Val(strCatDTColumnLength(intColNum))
                                            drNewRow = dtCategories.NewRow
                                            blnCat = True

                                        Case "SC"
                                            intLength = Val(strSCDTColumnLength(intColNum))
                                            drNewRow = dtSalesClasses.NewRow
                                            blnSC = True

                                        Case "PC"
                                            intLength = Val(strPCDTColumnLength(intColNum))
                                            drNewRow = dtProductClasses.NewRow
                                            blnPC = True

                                        Case "IH"
                                            intLength = Val(strPHDTColumnLength(intColNum))
                                            drNewRow = dtProductHeadings.NewRow
                                            blnProdHeading = True

                                        Case "BR"
                                            intLength = Val(strBrandDTColumnLength(intColNum))
                                            drNewRow = dtBrands.NewRow
                                            blnBrand = True

                                        Case Else
                                            'unknown line.
                                            Continue While
                                    End Select
                                    strData = strLine.Substring(intCurPos, intLength)
                                    ' A substring taken at its own width already has that width,
                                    ' so PadLeft changes nothing here; it only matters for the "?"
                                    ' placeholder.
                                    drNewRow.Item(intColNum) = strData.PadLeft(intLength)
                                Catch ex As Exception
                                    ' A line too short to hold the two-letter code ends up here
                                    ' with no type flag set, so no row from it is added at the end
                                    ' of the line.
                                    strData = "?"
                                End Try
                            ElseIf intColNum = 5 Then ' 5th field is a concantation of 3 & 4
                                Try
                                    ' Example: field 3 "  12" and field 4 "Tools   " give "
                                    ' 12-Tools". Field 3 is not trimmed, so its padding stays in
                                    ' the combined value.
                                    drNewRow.Item(intColNum) = drNewRow.Item(3) & "-" & drNewRow.Item(4).ToString.Trim
                                Catch ex As Exception
                                    strData = "?"
                                    drNewRow.Item(intColNum) = "?"
                                End Try
                            Else
                                Try
                                    intCurPos += intLength
                                    If blnCat Then
                                        ' Only the flag set at field 1 applies, so each field
                                        ' takes its width from the list for its own record type.
                                        intLength = Val(strCatDTColumnLength(intColNum))
                                    End If
                                    If blnSC Then
                                        intLength = Val(strSCDTColumnLength(intColNum))
                                    End If
                                    If blnPC Then
                                        intLength = Val(strPCDTColumnLength(intColNum))
                                    End If
                                    If blnProdHeading Then
                                        intLength = Val(strPHDTColumnLength(intColNum))
                                    End If
                                    If blnBrand Then
                                        intLength = Val(strBrandDTColumnLength(intColNum))
                                    End If
                                    strData = strLine.Substring(intCurPos, intLength)
                                    drNewRow.Item(intColNum) = strData.PadLeft(intLength)
                                Catch ex As Exception
                                    strData = "?"
                                    ' When the line ends before this field, the column gets "?"
                                    ' padded to the field width, for example "   ?" for width 4,
                                    ' so short lines still yield a row.
                                    drNewRow.Item(intColNum) = strData.PadLeft(intLength)
                                End Try
                            End If
                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    Next

                    ' Read on every line from objSettings, so a change to the setting applies to
                    ' lines read after it.
                    Dim strCatsToExclude As String = objSettings.strCatsToExclude

                    If blnCat Then
                        ' A category row is dropped when the exact text of field 3, including
                        ' spaces kept from its fixed-width slot, appears anywhere inside
                        ' strCatsToExclude. Rows of the other record types are always added.
                        If Not strCatsToExclude.IndexOf(drNewRow.Item(3).ToString) >= 0 Then dtCategories.Rows.Add(drNewRow)
                    ElseIf blnSC Then
                        dtSalesClasses.Rows.Add(drNewRow)
                    ElseIf blnPC Then
                        dtProductClasses.Rows.Add(drNewRow)
                    ElseIf blnBrand Then
                        dtBrands.Rows.Add(drNewRow)
                    ElseIf blnProdHeading Then
                        dtProductHeadings.Rows.Add(drNewRow)
                    End If

                    ' Counts the lines that reach this point, including lines with no type flag;
                    ' the count is not returned.
                    intRecNum += 1
                End While

            Catch ex As Exception
                mstrError = ex.Message()
            Finally
                ' Finally closes the reader even when a read throws, so the file is released
                ' before the result is returned.
                stM.Close()
                stM.Dispose()
                stM = Nothing

            End Try

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This is the backing table; ResetCategoryDT replaces it rather than clearing it.
    ''' </summary>
    Private mdtCategories As DataTable
    ''' <summary>
    ''' Creates an empty table on first read if the field is Nothing, so callers never get Nothing.
    ''' The setter lets a caller swap in its own table, which the next LoadCategories replaces.
    ''' </summary>
    Public Property dtCategories() As DataTable
        Get
            If mdtCategories Is Nothing Then
                mdtCategories = New DataTable
            End If
            dtCategories = mdtCategories
        End Get
        Set(ByVal value As DataTable)
            mdtCategories = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this count can query the database. When objSettings.blnDACClasses is set and the
    ''' table has no rows, LoadCategories runs first, so a query that returns no rows is repeated on
    ''' every read. When the flag is off the result is 0 even if rows are loaded. Any exception
    ''' gives 0 with the message in mstrError, and the return value of LoadCategories is ignored.
    ''' </summary>
    Public ReadOnly Property intCategoryCount() As Integer
        Get
            Try
                If objSettings.blnDACClasses Then
                    If mdtCategories.Rows.Count = 0 Then LoadCategories()
                    intCategoryCount = mdtCategories.Rows.Count
                Else
                    intCategoryCount = 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                intCategoryCount = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Points the field at a new table with no columns or rows. The old table is not cleared, so a
    ''' caller still holding it from dtCategories keeps the old rows until it reads the property
    ''' again.
    ''' </summary>
    Private Function ResetCategoryDT() As Boolean
        Try
            If mdtCategories IsNot Nothing Then mdtCategories = Nothing
            mdtCategories = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits a comma list and adds one string column per name, in order, so copied values are
    ''' stored as text. A duplicate name throws, is logged and gives False with the earlier names
    ''' already added, which is why every load resets the table first.
    ''' </summary>
    Private Function LoadCategoryColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strCols() As String = pstrColumns.Split(",")
            Dim intMax As Integer = strCols.Length - 1
            For intCol As Integer = 0 To intMax
                mdtCategories.Columns.Add(strCols(intCol))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' This function load the classes from CL into memory.
    ''' </summary>
    Public Function LoadCategories() As Boolean
        ' Fills mdtCategories with ClassType 'IC' rows in three steps: reset to an empty table,
        ' query, then copy. On any failure it returns False and writes mstrError and a log line,
        ' leaving the reset table with whatever rows were copied before the error.
        LoadCategories = False
        Dim strSQL As String = ""
        Try
            ResetCategoryDT()

            Dim drReader As SQLiteDataReader
            ' Each call opens its own connection from objSettings.objDatabase.strConn, which is
            ' disposed when the Using block ends.
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "ClsNum,ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                ' Display joins the number and the name with a colon, so ClsNum 12 and ClsName
                ' "Tools" give "12:Tools". In SQLite, || yields NULL when either side is NULL, and
                ' the copied value is then DBNull.
                strSQL = "Select " & strColumns & ", ( ClsNum || ':' || ClsName) " _
                            & "as Display from Classes Where ClassType = 'IC' order by " & mstrSortBy

                connSQLite.CommandText = strSQL

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                ' Columns are added only after ExecuteReader succeeds, so a failed query leaves
                ' the table with no columns at all.
                LoadCategoryColumns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtCategories.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        ' Values are copied by column name, so each name in strMultiColumns must
                        ' match a result column of the query. The list is split again on every
                        ' pass, giving indexes 0 to 2.
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtCategories.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtCategories.Rows.Count)
                Finally
                    ' Finally closes the reader and disposes the command even when a row copy
                    ' throws; the exception then reaches the outer Catch.
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCategories " & mstrError)
            Return False
        End Try
    End Function



    Private mdtSalesClasses As DataTable

    Public Property dtSalesClasses() As DataTable
        Get
            If mdtSalesClasses Is Nothing Then
                mdtSalesClasses = New DataTable
            End If
            dtSalesClasses = mdtSalesClasses
        End Get
        Set(ByVal value As DataTable)
            mdtSalesClasses = value
        End Set
    End Property

    Public ReadOnly Property intSalesClassCount() As Integer
        Get
            Try
                If objSettings.blnDACClasses Then
                    ' This works like intCategoryCount: it may run LoadSalesClasses when the table
                    ' is empty and the setting is on, and otherwise gives 0.
                    If mdtSalesClasses.Rows.Count = 0 Then LoadSalesClasses()
                    intSalesClassCount = mdtSalesClasses.Rows.Count
                Else
                    intSalesClassCount = 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                intSalesClassCount = 0
            End Try
        End Get
    End Property

    Private Function ResetSalesClassesDT() As Boolean
        Try
            ' This has the same role as ResetCategoryDT, for mdtSalesClasses.
            If mdtSalesClasses IsNot Nothing Then mdtSalesClasses = Nothing
            mdtSalesClasses = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This has the same rules as LoadCategoryColumns, for mdtSalesClasses.
    ''' </summary>
    Private Function LoadSalesClassesColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strCols() As String = pstrColumns.Split(",")
            Dim intMax As Integer = strCols.Length - 1
            For intCol As Integer = 0 To intMax
                mdtSalesClasses.Columns.Add(strCols(intCol))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function load the sales classes from CL into memory.
    ''' </summary>
    Public Function LoadSalesClasses() As Boolean
        ' Follows the same steps as LoadCategories for ClassType 'SC'. LoadSalesClassesByCat fills
        ' the same table, so whichever of the two runs last decides its contents.
        LoadSalesClasses = False
        Dim strSQL As String = ""
        Try
            ResetSalesClassesDT()

            Dim drReader As SQLiteDataReader
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "ClsNum,ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                strSQL = "Select " & strColumns & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'SC' order by " & mstrSortBy

                connSQLite.CommandText = strSQL

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                LoadSalesClassesColumns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtSalesClasses.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtSalesClasses.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtSalesClasses.Rows.Count)
                Finally
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadSalesClasses " & mstrError)
            Return False
        End Try
    End Function



    ''' <summary>
    ''' This function load the sales classes from Items for specific category.
    ''' </summary>
    Public Function LoadSalesClassesByCat(ByVal pstrCatNum As String) As Boolean
        ' Loads only the sales classes used by items of one category. Items are joined to Classes
        ' on SCNum, and Distinct collapses the many items sharing a class into one row each.
        ' Because intSalesClassCount reloads only when the table is empty, after this call it
        ' reports the filtered count.
        LoadSalesClassesByCat = False
        Dim strSQL As String = ""
        Try
            ResetSalesClassesDT()

            Dim drReader As SQLiteDataReader
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "c.ClsNum,C.ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                strSQL = "Select Distinct " & strColumns & ", ( c.ClsNum || ':' || C.ClsName) " _
                            & "as Display from items I Join Classes C on (c.ClassType = 'SC' and c.ClsNum = I.SCNum) " _
                            & "Where I.catnum = @CatNum " _
                            & "order by " & mstrSortBy

                connSQLite.CommandText = strSQL
                ' The category goes in as a bound parameter, and Nothing is sent as an empty
                ' string.
                connSQLite.Parameters.AddWithValue("@CatNum", If(pstrCatNum, ""))

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                LoadSalesClassesColumns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtSalesClasses.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtSalesClasses.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtSalesClasses.Rows.Count)
                Dim strResult As String = mdtSalesClasses.Rows.Count
                Finally
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadSalesClasses " & mstrError)
            Return False
        End Try
    End Function


    Private mdtProductClasses As DataTable

    Public Property dtProductClasses() As DataTable
        Get
            If mdtProductClasses Is Nothing Then
                mdtProductClasses = New DataTable
            End If
            dtProductClasses = mdtProductClasses
        End Get
        Set(ByVal value As DataTable)
            mdtProductClasses = value
        End Set
    End Property

    Public ReadOnly Property intProductClassCount() As Integer
        Get
            Try
                If objSettings.blnDACClasses Then
                    ' This works like intCategoryCount, loading through LoadProductClasses.
                    If mdtProductClasses.Rows.Count = 0 Then LoadProductClasses()
                    intProductClassCount = mdtProductClasses.Rows.Count
                Else
                    intProductClassCount = 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                intProductClassCount = 0
            End Try
        End Get
    End Property

    Private Function ResetProductClassesDT() As Boolean
        Try
            ' This has the same role as ResetCategoryDT, for mdtProductClasses.
            If mdtProductClasses IsNot Nothing Then mdtProductClasses = Nothing
            mdtProductClasses = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This has the same rules as LoadCategoryColumns, for mdtProductClasses.
    ''' </summary>
    Private Function LoadProductClassesColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strCols() As String = pstrColumns.Split(",")
            Dim intMax As Integer = strCols.Length - 1
            For intCol As Integer = 0 To intMax
                mdtProductClasses.Columns.Add(strCols(intCol))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function load the product classes from CL into memory.
    ''' </summary>
    Public Function LoadProductClasses() As Boolean
        ' Follows the same steps as LoadCategories for ClassType 'PC', filling mdtProductClasses.
        LoadProductClasses = False
        Dim strSQL As String = ""
        Try
            ResetProductClassesDT()

            Dim drReader As SQLiteDataReader
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "ClsNum,ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                strSQL = "Select " & strColumns & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'PC' order by " & mstrSortBy

                connSQLite.CommandText = strSQL

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                LoadProductClassesColumns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtProductClasses.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtProductClasses.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtProductClasses.Rows.Count)
                Finally
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadProductClasses " & mstrError)
            Return False
        End Try
    End Function

    Private mdtBrands As DataTable

    Public Property dtBrands() As DataTable
        Get
            If mdtBrands Is Nothing Then
                mdtBrands = New DataTable
            End If
            dtBrands = mdtBrands
        End Get
        Set(ByVal value As DataTable)
            mdtBrands = value
        End Set
    End Property

    Public ReadOnly Property intBrandCount() As Integer
        Get
            Try
                If objSettings.blnDACClasses Then
                    ' This works like intCategoryCount, loading through LoadBrands.
                    If mdtBrands.Rows.Count = 0 Then LoadBrands()
                    intBrandCount = mdtBrands.Rows.Count
                Else
                    intBrandCount = 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                intBrandCount = 0
            End Try
        End Get
    End Property

    Private Function ResetBrandsDT() As Boolean
        Try
            ' This has the same role as ResetCategoryDT, for mdtBrands.
            If mdtBrands IsNot Nothing Then mdtBrands = Nothing
            mdtBrands = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This has the same rules as LoadCategoryColumns, for mdtBrands.
    ''' </summary>
    Private Function LoadBrandsColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strCols() As String = pstrColumns.Split(",")
            Dim intMax As Integer = strCols.Length - 1
            For intCol As Integer = 0 To intMax
                mdtBrands.Columns.Add(strCols(intCol))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function load the brands from CL into memory.
    ''' </summary>
    Public Function LoadBrands() As Boolean
        ' Follows the same steps as LoadCategories for ClassType 'BR', filling mdtBrands.
        LoadBrands = False
        Dim strSQL As String = ""
        Try
            ResetBrandsDT()

            Dim drReader As SQLiteDataReader
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "ClsNum,ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                strSQL = "Select " & strColumns & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'BR' order by " & mstrSortBy

                connSQLite.CommandText = strSQL

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                LoadBrandsColumns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtBrands.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtBrands.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtBrands.Rows.Count)
                Finally
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadBrands " & mstrError)
            Return False
        End Try
    End Function


    Private mdtProductHeadings As DataTable
    Public Property dtProductHeadings() As DataTable
        Get
            If mdtProductHeadings Is Nothing Then
                mdtProductHeadings = New DataTable
            End If
            dtProductHeadings = mdtProductHeadings
        End Get
        Set(ByVal value As DataTable)
            mdtProductHeadings = value
        End Set
    End Property

    Public ReadOnly Property intProductHeadingCount() As Integer
        Get
            Try
                If objSettings.blnDACClasses Then
                    ' This works like intCategoryCount, loading through LoadProductHeadings.
                    If mdtProductHeadings.Rows.Count = 0 Then LoadProductHeadings()
                    intProductHeadingCount = mdtProductHeadings.Rows.Count
                Else
                    intProductHeadingCount = 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                intProductHeadingCount = 0
            End Try
        End Get
    End Property

    Private Function ResetProductHeadingsDT() As Boolean
        Try
            ' This has the same role as ResetCategoryDT, for mdtProductHeadings.
            If mdtProductHeadings IsNot Nothing Then mdtProductHeadings = Nothing
            mdtProductHeadings = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This has the same rules as LoadCategoryColumns, for mdtProductHeadings.
    ''' </summary>
    Private Function LoadProductHeadingsColumns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strCols() As String = pstrColumns.Split(",")
            Dim intMax As Integer = strCols.Length - 1
            For intCol As Integer = 0 To intMax
                mdtProductHeadings.Columns.Add(strCols(intCol))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function load the product headings from CL into memory.
    ''' </summary>
    Public Function LoadProductHeadings() As Boolean
        ' Follows the same steps as LoadCategories for ClassType 'IH', filling mdtProductHeadings
        ' with number-first Display text.
        LoadProductHeadings = False
        Dim strSQL As String = ""
        Try
            ResetProductHeadingsDT()

            Dim drReader As SQLiteDataReader
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "ClsNum,ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                strSQL = "Select " & strColumns & ", ( ClsNum || ':' || ClsName) as Display from Classes Where ClassType = 'IH' order by " & mstrSortBy

                connSQLite.CommandText = strSQL

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                LoadProductHeadingsColumns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtProductHeadings.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtProductHeadings.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtProductHeadings.Rows.Count)
                Finally
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadProductHeadings " & mstrError)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' This holds the same 'IH' rows as mdtProductHeadings in a separate table, so the number-first
    ''' and name-first display forms can both be held at once.
    ''' </summary>
    Private mdtProductHeadings2 As DataTable
    Public Property dtProductHeadings2() As DataTable
        Get
            If mdtProductHeadings2 Is Nothing Then
                mdtProductHeadings2 = New DataTable
            End If
            dtProductHeadings2 = mdtProductHeadings2
        End Get
        Set(ByVal value As DataTable)
            mdtProductHeadings2 = value
        End Set
    End Property

    Public ReadOnly Property intProductHeading2Count() As Integer
        Get
            Try
                If objSettings.blnDACClasses Then
                    ' This works like intCategoryCount, loading through LoadProductHeadings2.
                    If mdtProductHeadings2.Rows.Count = 0 Then LoadProductHeadings2()
                    intProductHeading2Count = mdtProductHeadings2.Rows.Count
                Else
                    intProductHeading2Count = 0
                End If
            Catch ex As Exception
                mstrError = ex.Message
                intProductHeading2Count = 0
            End Try
        End Get
    End Property

    Private Function ResetProductHeadings2DT() As Boolean
        Try
            ' This has the same role as ResetCategoryDT, for mdtProductHeadings2.
            If mdtProductHeadings2 IsNot Nothing Then mdtProductHeadings2 = Nothing
            mdtProductHeadings2 = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This has the same rules as LoadCategoryColumns, for mdtProductHeadings2.
    ''' </summary>
    Private Function LoadProductHeadings2Columns(ByVal pstrColumns As String) As Boolean
        Try
            Dim strCols() As String = pstrColumns.Split(",")
            Dim intMax As Integer = strCols.Length - 1
            For intCol As Integer = 0 To intMax
                mdtProductHeadings2.Columns.Add(strCols(intCol))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function load the product headings, name first, from CL into memory.
    ''' </summary>
    Public Function LoadProductHeadings2() As Boolean
        ' Follows the same steps as LoadProductHeadings, but Display puts the name before the
        ' number.
        LoadProductHeadings2 = False
        Dim strSQL As String = ""
        Try
            ResetProductHeadings2DT()

            Dim drReader As SQLiteDataReader
            Using connDB As New SQLiteConnection(objSettings.objDatabase.strConn)
                connDB.Open()

                Dim connSQLite As SQLiteCommand = connDB.CreateCommand

                Dim strColumns As String = "ClsNum,ClsName"
                Dim strMultiColumns As String = "ClsNum,ClsName,Display"

                ' For example, ClsNum 12 and ClsName "Tools" give "Tools:12". Rows are still
                ' ordered by mstrSortBy, not by the name.
                strSQL = "Select " & strColumns & ", (ClsName || ':' || ClsNum) as Display from Classes Where ClassType = 'IH' order by " & mstrSortBy

                connSQLite.CommandText = strSQL

                drReader = Nothing
                Try
                drReader = connSQLite.ExecuteReader
                LoadProductHeadings2Columns(strMultiColumns)

                While drReader.Read

                    Dim drNewRow As DataRow = mdtProductHeadings2.NewRow
                    For intCol As Integer = 0 To strMultiColumns.Split(",").Length - 1
                        drNewRow.Item(intCol) = drReader.Item(strMultiColumns.Split(",")(intCol))
                    Next
                    mdtProductHeadings2.Rows.Add(drNewRow)
                End While
                AddToLog(" Loaded: " & mdtProductHeadings2.Rows.Count)
                Finally
                    If drReader IsNot Nothing Then drReader.Close()
                    connSQLite.Dispose()
                End Try
                connSQLite.Dispose()
                connSQLite = Nothing
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadProductHeadings2 " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This array of rows is only inspected and released by Cleanup in this class.
    ''' </summary>
    Private mdrFilteredRows() As DataRow
End Class
