' Loads a list of barcodes and numbers into a clsCDRBarcodes collection, from either a tab- or
' space-separated text file or a comma-separated file. Each public loader builds the path, creates
' the folder if it is missing, checks that the file exists and passes it to its internal reader.
' The reader turns each usable row into two Code 39 entries: the first column padded to 15
' characters, and "Q" plus the second column padded to 14. plngResult records how far a load got,
' while the error text goes to mstrError and an empty collection is returned.
Imports System.IO
Module modTextFile
    ''' <summary>
    ''' Holds the message of the last caught exception from any function here, and it is never
    ''' cleared on success.
    ''' </summary>
    Private mstrError As String = ""

    Public Function getBarcodesViaText(ByVal pstrPath As String, ByVal pstrFile As String, ByRef plngResult As Int64) As clsCDRBarcodes
        Try
            Dim pstrPathFile As String = ""
            Dim pbarcodes As clsCDRBarcodes
            plngResult = 0
            If Not System.IO.Directory.Exists(pstrPath) Then
                System.IO.Directory.CreateDirectory(pstrPath)
            End If
            pstrPathFile = Path.Combine(pstrPath, pstrFile)
            ' Set before each step that can fail, so that after a caught exception the caller can
            ' see which stage stopped the load: 1 for a missing file, 2 for a failed read and 0
            ' for success.
            plngResult = 1 '"File Not Found"
            Dim bln As Boolean = System.IO.File.Exists(pstrPathFile)
            If Not bln Then
                Throw New Exception(pstrFile & " doesn't exist in " & pstrPath & ".")
            End If
            pbarcodes = New clsCDRBarcodes
            plngResult = 2
            ' InternalLoadFromFile returns False only when opening or reading the file throws, so
            ' a file with no usable rows still succeeds with an empty collection.
            bln = InternalLoadFromFile(pstrPathFile, pbarcodes)
            If Not bln Then
                Throw New Exception("No data exist in " & pstrPathFile & ".")
            End If
            plngResult = 0  '"Success"
            Return pbarcodes
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsCDRBarcodes
        End Try
    End Function
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String, ByRef pbarcodes As clsCDRBarcodes) As Boolean
        Try
            Dim pstrRow As String = ""
            Dim pstrBarCode As String = ""
            Dim pstrMSRNo As String = ""
            Dim myFile As StreamReader = System.IO.File.OpenText(pstrPathFile)
            Try
                ' Peek returns -1 at the end of the stream, so every line is read, including blank
                ' ones that the length check then skips.
                While myFile.Peek <> -1
                    pstrRow = myFile.ReadLine()
                    Try
                        ' Trimmed rows under two characters, such as blank lines, are skipped.
                        If pstrRow.Trim.Length < 2 Then
                            Continue While
                        End If
                        Try
                            ' A row without a tab has no element 1, so the second access throws
                            ' and the space-separated fallback below is used instead.
                            pstrBarCode = pstrRow.Split(ControlChars.Tab)(0)
                            pstrMSRNo = pstrRow.Split(ControlChars.Tab)(1)
                        Catch ex As Exception
                            pstrBarCode = pstrRow.Split(" ")(0)
                            ' The barcode is the text before the first space and the number is Val
                            ' of the rest, so "ABC 007" gives "ABC" and "7". A row with no space
                            ' throws here and is skipped.
                            pstrMSRNo = Val(pstrRow.Substring(pstrBarCode.Length + 1, pstrRow.Length - pstrBarCode.Length - 1))
                        End Try

                        Dim barcode As clsCDRBarCode
                        barcode = New clsCDRBarCode
                        barcode.barCodeSymbology = 1  ' Code 39
                        barcode.readableSymbology = 1
                        ' PadRight only lengthens, so a barcode of 15 or more characters is kept
                        ' whole, while "12345" becomes "12345" plus ten spaces.
                        barcode.barCode = pstrBarCode.PadRight(15, " ")
                        barcode.dateTime = Now
                        pbarcodes.barCodes.Add(barcode)

                        barcode = New clsCDRBarCode
                        barcode.barCodeSymbology = 1  ' Code 39
                        barcode.readableSymbology = "CODE 39"
                        ' The "Q" prefix plus 14 padded characters also gives 15 characters; for
                        ' example, "42" becomes "Q42" and twelve spaces.
                        barcode.barCode = "Q" & pstrMSRNo.PadRight(14, " ")
                        barcode.dateTime = Now
                        pbarcodes.barCodes.Add(barcode)
                    Catch ex As Exception
                        ' A row that fails is skipped and reading goes on with the next row.
                        Continue While
                    End Try

                End While
            Catch ex As Exception
                mstrError = ex.Message
                Return False
            Finally
                ' Runs on both the normal and the failing path, so the reader is closed before
                ' either return.
                myFile.Close()
                myFile.Dispose()
                myFile = Nothing
            End Try

            Return True
        Catch ex As Exception
            ' Reached when OpenText itself throws, and the prefix tells the two readers' messages
            ' apart.
            mstrError = "InternalLoadFromFile-" + ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same flow and plngResult stages as getBarcodesViaText, but rows are read by
    ''' InternalLoadFromCSVFile.
    ''' </summary>
    Public Function getBarcodesViaCSV(ByVal pstrPath As String, ByVal pstrFile As String, ByRef plngResult As Int64) As clsCDRBarcodes
        Try
            Dim pstrPathFile As String = ""
            Dim pbarcodes As clsCDRBarcodes
            plngResult = 0
            If Not System.IO.Directory.Exists(pstrPath) Then
                System.IO.Directory.CreateDirectory(pstrPath)
            End If
            pstrPathFile = Path.Combine(pstrPath, pstrFile)
            plngResult = 1 '"File Not Found"
            Dim bln As Boolean = System.IO.File.Exists(pstrPathFile)
            If Not bln Then
                Throw New Exception(pstrFile & " doesn't exist in " & pstrPath & ".")
            End If
            pbarcodes = New clsCDRBarcodes
            plngResult = 2
            bln = InternalLoadFromCSVFile(pstrPathFile, pbarcodes)
            If Not bln Then
                Throw New Exception("No data exist in " & pstrPathFile & ".")
            End If
            plngResult = 0  '"Success"
            Return pbarcodes
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsCDRBarcodes
        End Try
    End Function
    Private Function InternalLoadFromCSVFile(ByVal pstrPathFile As String, ByRef pbarcodes As clsCDRBarcodes) As Boolean
        Try
            Dim pstrRow As String = ""
            Dim pstrBarCode As String = ""
            Dim pstrMSRNo As String = ""
            Dim myFile As StreamReader = System.IO.File.OpenText(pstrPathFile)
            Try
                While myFile.Peek <> -1
                    pstrRow = myFile.ReadLine()
                    Try
                        If pstrRow.Trim.Length < 2 Then
                            Continue While
                        End If

                        ' Only the first two comma fields are used and quotes are not stripped. A
                        ' row without a comma throws and is skipped.
                        pstrBarCode = pstrRow.Split(",")(0)
                        pstrMSRNo = pstrRow.Split(",")(1)
                        Dim barcode As clsCDRBarCode
                        barcode = New clsCDRBarCode
                        barcode.barCodeSymbology = 1  ' Code 39
                        barcode.readableSymbology = 1
                        barcode.barCode = pstrBarCode.PadRight(15, " ")
                        barcode.dateTime = Now
                        pbarcodes.barCodes.Add(barcode)

                        barcode = New clsCDRBarCode
                        barcode.barCodeSymbology = 1  ' Code 39
                        barcode.readableSymbology = "CODE 39"
                        barcode.barCode = "Q" & pstrMSRNo.PadRight(14, " ")
                        barcode.dateTime = Now
                        pbarcodes.barCodes.Add(barcode)
                    Catch ex As Exception
                        Continue While
                    End Try

                End While
            Catch ex As Exception
                mstrError = ex.Message
                Return False
            Finally
                myFile.Close()
                myFile.Dispose()
                myFile = Nothing
            End Try

            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromCSVFile-" + ex.Message
            Return False
        End Try
    End Function

End Module
