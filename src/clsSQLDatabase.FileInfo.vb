' Records a downloaded data file's creation date, last-write date and line count as a row in the
' FILES table of a SQLite database, then removes the local copy. UpdateFileInfo is the entry
' point: it calls ClearFile to delete the existing row for the name, maps the name to a path from
' objSettings, and calls InternalLoadFileInfo to insert a fresh row. When that insert succeeds it
' calls DeleteFile, which refuses to delete anything while a KeepFiles.txt marker exists.
' InternalLoadFileInfo relies on InternalFormatSQLiteDate for date strings and
' InternalCountFileLines for counts. Errors are caught, kept in mstrError and reported as a False
' or fallback result instead of being rethrown.
Imports System.IO
Imports System.Data.SQLite

Partial Public Class clsSQLDatabase
#Region "Files"
    ''' <summary>
    ''' Returns the inverse of the blnIsCurrent value reported by Files for this name. If the lookup throws, the
    ''' starting value True is returned.
    ''' </summary>
    Public Function IsFileOutOfDate(ByVal pstrFilename As String) As Boolean
        Dim blnResult As Boolean = True
        Try

            blnResult = Not Files(pstrFilename).blnIsCurrent

        Catch ex As Exception
            ' The lookup error is only kept in mstrError, not logged, so callers see just the True
            ' default.
            mstrError = ex.Message
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Drops any cached mdtFiles table and removes the FILES row for one name, so the table can
    ''' take a fresh row on the next import.
    ''' </summary>
    Public Function ClearFile(ByVal pstrFilename As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""
        'clears records from files table 
        'need to do this before importing file
        Try

            ' mdtFiles is replaced with a new empty table on every call, so a cached copy of FILES
            ' never outlives a change to its rows.
            If Not mdtFiles Is Nothing Then
                mdtFiles = Nothing
            End If
            mdtFiles = New DataTable

            Using cn As New SQLiteConnection(mstrConn)

                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand

                ' A name with no row deletes zero rows, which is not an error; a name stored more
                ' than once loses every matching row.
                strSQL = "DELETE FROM FILES Where Filename = @Filename "
                ' A failed DELETE is only logged here, so the method still returns True whenever
                ' the connection opens and closes cleanly.
                Try
                    cmd.CommandText = strSQL
                    cmd.Parameters.AddWithValue("@Filename", pstrFilename)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog("*** " & mstrError)
                End Try


                cmd.Dispose()

            End Using
            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : ClearFile " & pstrFilename & ":" & mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Deletes a local file unless a KeepFiles.txt marker sits in strDACPath, and returns True only
    ''' when the file was actually removed.
    ''' </summary>
    Public Function DeleteFile(ByVal pstrPathFile As String) As Boolean
        Dim blnResult As Boolean = False
        Try
            'check for file exist then delete file

            If File.Exists(objSettings.strDACPath & "\KeepFiles.txt") Then
                AddToLog("This file should not be deleted: " & pstrPathFile)
                blnResult = False
            Else
                ' A missing file is reported as False and logged rather than raised, so callers
                ' can go on with other files.
                If Not File.Exists(pstrPathFile) Then
                    AddToLog("File doesn't exist, can't delete: " & pstrPathFile)
                    blnResult = False
                Else
                    Try
                        File.Delete(pstrPathFile)
                        blnResult = True
                    Catch ex As Exception
                        mstrError = ex.Message
                        AddToLog("Can't delete: " & pstrPathFile & ":" & mstrError)
                        blnResult = False
                    End Try
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteFile " & pstrPathFile & ":" & mstrError)
            blnResult = False
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' A True result only means the method ran to the end; clear, load and delete failures inside
    ''' the branches are logged but do not change it.
    ''' </summary>
    Public Function UpdateFileInfo(ByVal pstrFilename As String) As Boolean
        Dim blnResult As Boolean = False

        Try

            'clear files table
            If Not ClearFile(pstrFilename) Then
                AddToLog("Could not clear files table")
            End If


            ' Each case compares against the settings value at call time and the first match wins,
            ' so if two settings hold the same name only the earlier branch runs.
            Select Case pstrFilename

                Case objSettings.strItemFile
                    If Not InternalLoadFileInfo(objSettings.strItemPathFile, objSettings.strItemFile) Then
                        AddToLog("Item file needs to be downloaded")
                    Else
                        'delete file
                        If Not DeleteFile(objSettings.strItemPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If

                Case objSettings.strCustFile
                    If Not InternalLoadFileInfo(objSettings.strCustomerPathFile, objSettings.strCustFile) Then
                        AddToLog("Customer file needs to be downloaded")
                    Else
                        'delete file
                        If Not DeleteFile(objSettings.strCustomerPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If

                Case objSettings.strClassFile
                    If Not InternalLoadFileInfo(objSettings.strClassPathFile, objSettings.strClassFile) Then
                        AddToLog("Class file needs to be downloaded")
                    Else
                        'delete file
                        If Not DeleteFile(objSettings.strClassPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If

                Case objSettings.strScanFile
                    If Not InternalLoadFileInfo(objSettings.strScanPathFile, objSettings.strScanFile) Then
                        AddToLog("Scan file needs to be downloaded")
                    Else
                        'delete file
                        If Not DeleteFile(objSettings.strScanPathFile) Then
                            AddToLog("Could not delete file")
                        End If
                    End If

                ' With blnShowPricing off, the price file's row has already been cleared above and
                ' no new row is inserted, so the name is left with no row.
                Case objSettings.strPriceFilename
                    'check for min price flag
                    If objSettings.blnShowPricing Then
                        If Not InternalLoadFileInfo(objSettings.strPricePathFile, objSettings.strPriceFilename) Then
                            AddToLog("Price file needs to be downloaded")
                        Else
                            'delete file
                            If Not DeleteFile(objSettings.strPricePathFile) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If

                Case objSettings.strAltPriceFilename
                    If objSettings.blnShowPricing Then
                        ' The alternate price file additionally needs a non-blank strAltSRNos list
                        ' before it is recorded.
                        If objSettings.strAltSRNos.Trim <> "" Then
                            If Not InternalLoadFileInfo(objSettings.strAltPricePathFile, objSettings.strAltPriceFilename) Then
                                AddToLog("Alt Price file needs to be downloaded")
                            Else
                                'delete file
                                If Not DeleteFile(objSettings.strAltPricePathFile) Then
                                    AddToLog("Could not delete file")
                                End If
                            End If
                        End If
                    End If

                ' The OG file is recorded but never deleted, since its local copy is still needed
                ' for upload.
                Case objSettings.strDOOGFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOOGPathFile, objSettings.strDOOGFilename) Then
                            AddToLog("OG file needs to be downloaded")
                        End If
                        'delete file ******** Can not delete, OG file can be uploaded from here
                    End If

                Case objSettings.strDOHotListFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOHotListPathFile, objSettings.strDOHotListFilename) Then
                            AddToLog("HotList file needs to be downloaded")
                        Else
                            'delete file
                            If Not DeleteFile(objSettings.strDOHotListPathFile) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If

                Case objSettings.strDOSRFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOSRPathFilename, objSettings.strDOSRFilename) Then
                            AddToLog("CustHist file needs to be downloaded")
                        Else
                            'delete file
                            If Not DeleteFile(objSettings.strDOSRPathFilename) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If

                Case objSettings.strDOVoidsFilename
                    If objSettings.blnDACOffice Then
                        If Not InternalLoadFileInfo(objSettings.strDOVoidsPathFile, objSettings.strDOVoidsFilename) Then
                            AddToLog("Voids file needs to be downloaded")
                        Else
                            'delete file
                            If Not DeleteFile(objSettings.strDOVoidsPathFile) Then
                                AddToLog("Could not delete file")
                            End If
                        End If
                    End If

                ' An unknown name is logged, yet its row has already been cleared and the method
                ' still returns True.
                Case Else
                    AddToLog(" *** : Not a valid filename " & pstrFilename)
            End Select

            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InternalLoadFileInfo " & mstrError)
            blnResult = False
        End Try

        Return blnResult
    End Function
    ''' <summary>
    ''' Inserts one FILES row for the file at pstrPathFile under the name pstrFilename, returning
    ''' False when the file is missing or any database step fails.
    ''' </summary>
    Private Function InternalLoadFileInfo(ByVal pstrPathFile As String, ByVal pstrFilename As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""

        Try
            'This procedure retains the filename and last modified date of the file on the PC.
            'This is used to determine if the file is out of date.

            Dim fiFileInfo As New FileInfo(pstrPathFile)

            If Not fiFileInfo.Exists Then
                ' Thrown so that the outer Catch logs the missing file and returns False without
                ' touching the table.
                Throw New Exception("File doesn't exist.")
            End If

            ' Only the calendar date is kept; the time of day is dropped from both values.
            Dim strCreated As String = Me.InternalFormatSQLiteDate(fiFileInfo.CreationTime.Date)
            Dim strModified As String = Me.InternalFormatSQLiteDate(fiFileInfo.LastWriteTime.Date)

            fiFileInfo = Nothing


            Dim intLines As Integer = 0

            ' A count failure is not fatal: the row is still written, with 0 lines.
            Try
                'Need to count lines no matter what
                intLines = InternalCountFileLines(pstrPathFile)
            Catch ex As Exception
                intLines = 0
            End Try

            ' For these four names the counted value is replaced by the line counts held in the
            ' mint fields; the comparison is exact and case-sensitive, so other names keep the
            ' counted value.
            Select Case pstrFilename
                Case "CUSTS.JS"
                    intLines = mintCustLines
                Case "SCANS.JS"
                    intLines = mintScanLines
                Case "ITEMS.JS"
                    intLines = mintItemLines
                Case "CLASSES.JS"
                    intLines = mintClassLines
            End Select

            Using cn As New SQLiteConnection(mstrConn)

                cn.Open()
                Dim cmd As SQLiteCommand = cn.CreateCommand


                strSQL = "INSERT INTO FILES (Filename, Created, Modified, Lines) " & _
                    "VALUES (@Filename,@Created,@Modified," & intLines & "); "

                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@Filename", pstrFilename)
                cmd.Parameters.AddWithValue("@Created", strCreated)
                cmd.Parameters.AddWithValue("@Modified", strModified)
                cmd.ExecuteNonQuery()

                ' For CUSTS.DAT the stored line count is replaced by the number of rows in the
                ' CUSTS table; the @Filename parameter bound for the insert is still on cmd and is
                ' reused by this UPDATE.
                If pstrFilename = "CUSTS.DAT" Then
                    strSQL = "UPDATE FILES Set Lines = (SELECT count(*) FROM CUSTS) Where Filename = @Filename"
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                End If

                cmd.Dispose()
                cmd = Nothing
            End Using

            blnResult = True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : InternalLoadFileInfo " & mstrError)
            blnResult = False
        End Try

        Return blnResult
    End Function
    ''' <summary>
    ''' Builds a year-month-day string with the month and day padded to two digits, for example
    ''' month 3 and day 7 give "-03-07". The year is not padded, so a year below 1000 gives a
    ''' shorter string.
    ''' </summary>
    Private Function InternalFormatSQLiteDate(ByVal pdate As Date) As String
        Dim strReturn As String = ""
        Try

            ' The Integer year is converted to a String implicitly by this assignment.
            strReturn = pdate.Year
            strReturn &= "-"
            strReturn &= pdate.Month.ToString.PadLeft(2, "0")
            strReturn &= "-"
            strReturn &= pdate.Day.ToString.PadLeft(2, "0")


        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("*** " & mstrError)
            ' A fixed fallback date keeps the SQL insert valid even if formatting fails.
            strReturn = "2000-01-01"
        End Try

        Return strReturn

    End Function
    ''' <summary>
    ''' Counts lines by reading one line at a time until Peek reports end of stream. An empty file
    ''' gives 0, and a final line without a trailing newline still counts.
    ''' </summary>
    Private Function InternalCountFileLines(ByVal pstrPathFile As String) As Integer
        Dim intReturn As Integer = 0
        Try

            Dim sr As StreamReader = File.OpenText(pstrPathFile)
            Try
                While sr.Peek <> -1
                    sr.ReadLine()
                    intReturn += 1
                End While
            Catch ex As Exception
                mstrError = ex.Message

            Finally
                sr.Close()
                sr.Dispose()
                sr = Nothing

            End Try


        Catch ex As Exception
            mstrError = ex.Message

        End Try

        Return intReturn
    End Function


#End Region


End Class
