Imports System.Data.SQLite

''' <summary>
''' Stores barcode scans for an order in an SQLite Scanner table and turns them into lines on the
''' order selected in objSettings. AddScan and AddScanWithItem insert scans for the selected order.
''' FindItems then resolves rows whose ItemNum is still 0 through ValidateItem and writes the found
''' item number back. AddToOrder reads the resolved rows not yet posted (SOLine = 0) in LineNum
''' order, adds them to the selected order's lines and marks each row posted through UpdateScanLine.
''' LoadScanner fills dt with scans joined to order lines and items. mobjItem and mstrBarcodeNotes
''' are shared between the validation, lookup and FindItems steps, so each lookup result must be
''' read before the next barcode is validated.
''' </summary>
Public Class clsSQLScanner
    ''' <summary>
    ''' Holds the message of the latest caught exception or failure; it is overwritten but never
    ''' cleared by a successful call, so a True result can leave an older message here.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Running log text built by AddToLog, one CRLF-terminated entry per call, until ClearLog
    ''' empties it.
    ''' </summary>
    Private mstrLog As String = ""
    ''' <summary>
    ''' Rebuilt by FindItems: one line per distinct scanned barcode for which no item was found, and
    ''' empty when every barcode resolved.
    ''' </summary>
    Private mstrInvalidItems As String = ""

    Public Property strError As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor calls this so each instance starts with an empty log; it returns False only
    ''' if the assignment throws, with the message in strError.
    ''' </summary>
    Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so any value is accepted and turned into text by the
    ''' &amp; concatenation; a failure goes to strError, not to the log.
    ''' </summary>
    Private Sub AddToLog(pstrMessage)
        Try

            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Property strInvalidItems() As String
        Get
            Return mstrInvalidItems
        End Get
        Set(value As String)
            mstrInvalidItems = value
        End Set
    End Property

    ''' <summary>
    ''' Starts the log with a creation entry, counts the instance in the shared
    ''' objSettings.intScannerInstance counter, and creates an empty dt so intCount reads 0 before
    ''' any load.
    ''' </summary>
    Public Sub New()
        ClearLog()
        AddToLog("clsSQLScanner: New")
        objSettings.intScannerInstance += 1
        If mdt Is Nothing Then
            mdt = New DataTable
        End If
    End Sub

    ''' <summary>
    ''' Only writes a log entry; it releases no table, item object or connection.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsSQLScanner: Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Event DisplayUIMessage(ByVal pstrMessage As String)

    ''' <summary>
    ''' Result table of LoadScanner, exposed as dt; ResetDT swaps in a new instance on each load.
    ''' </summary>
    Private mdt As DataTable
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0

    Public Property dt As DataTable
        Get
            Return mdt
        End Get
        Set(value As DataTable)
            mdt = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the rows of dt; if dt has been set to Nothing the access throws, the message goes to
    ''' strError and 0 is returned.
    ''' </summary>
    Public ReadOnly Property intCount As Integer
        Get
            Try
                Return dt.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Replaces the table reference instead of clearing its rows, so a DataTable that a caller took
    ''' from dt earlier keeps its old rows and is not refreshed by the next load.
    ''' </summary>
    Private Function ResetDT() As Boolean
        Try
            If mdt IsNot Nothing Then
                mdt = Nothing
            End If
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reloads dt with every scan row joined to the selected order's line for the same item and to
    ''' the item record, limited to the selected order's warehouse; a non-blank pstrFilter is
    ''' appended after ' and ', so it must be a complete SQL condition on these tables.
    ''' </summary>
    Public Function LoadScanner(pstrFilter As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strSelect As String = ""
        Try

            ' Resetting first keeps rows from an earlier load out of the new result.
            Me.ResetDT()
            Using cnConnection As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand
                ' The order id is written into the join condition, so only order lines of the
                ' selected order are joined; because the Where clause tests I.Whse, a scan whose
                ' item has no Items record gets a null warehouse and drops out.
                strSelect = "Select * from Scanner S left Join orderlines L on (L.OrderID = " &
                    objSettings.objSelOrder.IntOrderID.ToString &
                    " and L.ItemNum =S.ItemNum) Left Join Items I on (I.ItemNum =S.ItemNum) Where I.Whse = :W "
                ' A Nothing filter makes Trim throw, which the Catch turns into a False result
                ' with the message in strError.
                If pstrFilter.Trim.Length > 0 Then
                    strSelect = strSelect & " and " & pstrFilter
                End If
                cmCommand.CommandText = strSelect
                cmCommand.Parameters.AddWithValue(":W", objSettings.objSelOrder.StrWhse)
                Dim drdDataReader As SQLiteDataReader = cmCommand.ExecuteReader()
                mdt.Load(drdDataReader)
                AddToLog(" Loaded: " & mdt.Rows.Count)
                cmCommand.Dispose()
                cmCommand = Nothing
            End Using

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes every scan stored for the given order id, which need not be the selected order; a
    ''' call for an order with no scans still returns True.
    ''' </summary>
    Public Function DeleteScansForOrder(pintOrderID As Integer) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cnConnection As New SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand
                strSQL = " Delete From Scanner where OrderID = :O "
                ' The :O marker is replaced by the integer's text before execution, so the command
                ' carries no bound parameter; e.g. order 42 gives ' Delete From Scanner where
                ' OrderID = 42 '.
                strSQL = strSQL.Replace(":O", pintOrderID)
                cmCommand.CommandText = strSQL
                cmCommand.ExecuteNonQuery()
                cmCommand.Dispose()
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteScansForOrder " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one scan for the currently selected order, whose id comes from objSettings rather
    ''' than from a parameter; ItemNum is not in the column list, so it takes whatever the table
    ''' supplies, and FindItems later resolves rows whose ItemNum is 0.
    ''' </summary>
    Public Function AddScan(pintLineNum As Integer, pstrBarcode As String, pstrBarcodeType As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cnConnection As New SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand
                strSQL = " INSERT INTO Scanner (OrderID, LineNum, Barcode, BarcodeType) "
                strSQL += " Values ( :O, :LN, :BC, :TY )"
                cmCommand.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmCommand.Parameters.AddWithValue(":LN", pintLineNum)
                cmCommand.Parameters.AddWithValue(":BC", pstrBarcode)
                cmCommand.Parameters.AddWithValue(":TY", pstrBarcodeType)
                cmCommand.CommandText = strSQL
                cmCommand.ExecuteNonQuery()
                cmCommand.Dispose()
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddScan " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same insert as AddScan, but it also stores a known item number, so a nonzero value keeps
    ''' FindItems from resolving that row again; failures are logged under the AddScan tag.
    ''' </summary>
    Public Function AddScanWithItem(pintLineNum As Integer, pstrBarcode As String, pstrBarcodeType As String, pstrItemNum As String) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cnConnection As New SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand
                strSQL = " INSERT INTO Scanner (OrderID, LineNum, Barcode, BarcodeType, ItemNum) "
                strSQL += " Values ( :O, :LN, :BC, :TY, :IN )"
                cmCommand.Parameters.AddWithValue(":O", objSettings.objSelOrder.IntOrderID)
                cmCommand.Parameters.AddWithValue(":LN", pintLineNum)
                cmCommand.Parameters.AddWithValue(":BC", pstrBarcode)
                cmCommand.Parameters.AddWithValue(":TY", pstrBarcodeType)
                cmCommand.Parameters.AddWithValue(":IN", pstrItemNum)

                cmCommand.CommandText = strSQL
                cmCommand.ExecuteNonQuery()
                cmCommand.Dispose()
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : AddScan " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Working table shared by FindItems and AddToOrder; each replaces it through ResetScannerDT
    ''' before loading, so it reflects only the most recent of those calls.
    ''' </summary>
    Private mdtScanner As DataTable
    Public Property dtScanner As DataTable
        Get
            Return mdtScanner
        End Get
        Set(value As DataTable)
            mdtScanner = value
        End Set
    End Property

    Private Function ResetScannerDT() As Boolean
        Try
            If mdtScanner IsNot Nothing Then
                mdtScanner = Nothing
            End If
            mdtScanner = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resolves an order's unresolved scans: it loads each distinct line and barcode pair whose
    ''' ItemNum is 0, looks up each barcode through ValidateItem, writes the item number and
    ''' mstrBarcodeNotes back, and lists failures in strInvalidItems. It returns False if the load
    ''' or any update throws; rows updated before the failure stay updated.
    ''' </summary>
    Public Function FindItems(pintOrderID As Integer) As Boolean
        Dim blnResult As Boolean = False
        Dim strSelect As String = ""
        Try

            Me.ResetScannerDT()
            Using cnConnection As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand
                ' Distinct collapses repeated scans of the same barcode on the same line into one
                ' lookup; the order id is written into the text as an integer.
                strSelect = "Select distinct LineNum, Barcode, BarcodeType from Scanner S Left Join Items I on (I.ItemNum =S.ItemNum) Where S.OrderID = " &
                    pintOrderID.ToString & " and S.ItemNum = 0"
                cmCommand.CommandText = strSelect
                Dim drdDataReader As SQLiteDataReader = cmCommand.ExecuteReader()
                ' A failure while loading the reader is swallowed, so the loop below works with
                ' whatever rows were loaded, possibly none.
                Try
                    mdtScanner.Load(drdDataReader)
                Catch ex As Exception
                End Try

                AddToLog(" Loaded: " & mdtScanner.Rows.Count)
            End Using

            Try
                mstrInvalidItems = ""
                For i As Integer = 0 To mdtScanner.Rows.Count - 1
                    ' Cleared before each lookup so notes from the previous barcode are not
                    ' written to this row.
                    mstrBarcodeNotes = ""
                    ' The barcode is padded with trailing spaces to 15 characters, which
                    ' ValidateItem trims off again before the lookup; e.g. '012345' is sent as
                    ' '012345' followed by nine spaces.
                    ValidateItem(mdtScanner.Rows(i).Item("Barcode").ToString.PadRight(15, " "))

                    ' ValidateItem leaves its result in mobjItem; Val reads only leading digits,
                    ' so an empty or non-numeric item number counts as not found, e.g. '' and
                    ' 'ABC' both give 0.
                    If Val(mobjItem.strItemNum) = 0 Then
                        ' The invalid-items text uses the padded barcode so the ' *** ' separator
                        ' and the barcode type line up in a column.
                        mstrInvalidItems += "Invalid UPC: " & mdtScanner.Rows(i).Item("Barcode").ToString.PadRight(15, " ") & " *** " & mdtScanner.Rows(i).Item("BarcodeType") & vbCrLf

                    Else
                        ' A separate connection is opened and closed for each resolved row.
                        Using cnConnection As New SQLiteConnection(objSettings.objDatabase.strConn)
                            cnConnection.Open()
                            Dim cmCommand As SQLiteCommand
                            cmCommand = cnConnection.CreateCommand
                            ' The ItemNum = 0 condition leaves rows that were already resolved
                            ' untouched, while the LineNum and Barcode conditions update every
                            ' duplicate scan that the distinct query collapsed.
                            strSelect = "Update Scanner set ItemNum = :IN, BarcodeNotes = :BN" &
                                " Where OrderID = " & pintOrderID.ToString & " and LineNum = " & mdtScanner.Rows(i).Item("LineNum") &
                                " and Barcode = :BC and ItemNum = 0 "
                            cmCommand.CommandText = strSelect
                            cmCommand.Parameters.AddWithValue(":IN", mobjItem.strItemNum)
                            cmCommand.Parameters.AddWithValue(":BN", mstrBarcodeNotes)
                            cmCommand.Parameters.AddWithValue(":BC", mdtScanner.Rows(i).Item("Barcode").ToString)
                            cmCommand.ExecuteNonQuery()
                            cmCommand.Dispose()
                            cmCommand = Nothing
                        End Using

                    End If
                Next
            Catch ex As Exception
                ' Errors in the resolve loop set strError but are not logged, unlike load errors
                ' in the outer Catch.
                mstrError = ex.Message
                Return False
            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Holds the item found by the most recent ValidateItem call; FindItems and the lookup routine
    ''' read it directly.
    ''' </summary>
    Dim mobjItem As New clsSQLItem
    ''' <summary>
    ''' Text naming the lookup rule that matched; FindItemUsingDACLogic sets it, and FindItems
    ''' writes it to Scanner.BarcodeNotes.
    ''' </summary>
    Dim mstrBarcodeNotes As String = ""
    ''' <summary>
    ''' Accumulates validation error messages across calls; nothing in this class clears it.
    ''' </summary>
    Dim mstrValidationMessage As String = ""
    ''' <summary>
    ''' Looks up a barcode through a fresh clsSQLItem and returns True when the item found has a
    ''' nonzero numeric item number. The previous item object is cleaned up first, so a caller must
    ''' read mobjItem before validating the next barcode.
    ''' </summary>
    Public Function ValidateItem(pstrBarcode As String) As Boolean
        Dim strItemNum As String = ""
        Dim strBarcodeType As String = "None"


        Dim strBarcode As String = pstrBarcode
        Dim strSQL = ""
        Dim intLen As Integer = 0
        Dim dblTotal As Double = 0
        Dim intTotalDigits As Integer = 0
        Dim strFirstDigits As String = ""
        Dim strLastDigits As String = ""
        Dim i As Integer
        Dim intCheckDigit As Integer = 0
        Dim intValue As Integer
        ValidateItem = False

        Try
            If mobjItem IsNot Nothing Then
                mobjItem.Cleanup()
                mobjItem = Nothing
            End If

            mobjItem = New clsSQLItem

            ' Trimming undoes the padding that FindItems applies; a blank barcode throws, its
            ' message is appended to mstrValidationMessage, and the function returns False.
            pstrBarcode = pstrBarcode.Trim
            If pstrBarcode.Length = 0 Then
                ValidateItem = False
                Throw New Exception("Barcode invalid: length zero.")
            End If

            ' The type argument is fixed at 'None', whatever barcode type the scan recorded.
            mobjItem.FindViaDACLogic(pstrBarcode, "None")
            ValidateItem = Val(mobjItem.strItemNum) <> 0

        Catch ex As Exception
            mstrValidationMessage &= ex.Message & vbCrLf
        End Try

    End Function

    ''' <summary>
    ''' Tries a fixed sequence of lookups in the Item file (LoadItem) and the Scan file
    ''' (LoadItemFromScan), reshaping the barcode according to its length. It stops at the first
    ''' match, leaving the item in mobjItem and the matching rule's name in mstrBarcodeNotes. It
    ''' returns False when no rule matches or a lookup throws, with the message in strError.
    ''' </summary>
    Private Function FindItemUsingDACLogic(pstrBarcode As String, Optional pstrBCType As String = "None") As Boolean
        Try
            pstrBarcode = pstrBarcode.Trim
            Dim pblnItemFound As Boolean = False
            ' strBCNumber keeps the padded input so later rules can restart from it after
            ' strNewBarcode has been shortened or expanded.
            Dim strBCNumber As String = pstrBarcode
            Dim strNewBarcode As String = pstrBarcode

            ' Inputs shorter than six characters are left-padded with zeros, e.g. '123' becomes
            ' '000123', so every input of up to six characters goes through the six-digit rules.
            If strNewBarcode.Length < 6 Then
                strNewBarcode = strNewBarcode.PadLeft(6, "0")
                strBCNumber = strNewBarcode
            End If

            ' First pass: a six-digit code is tried as an item number and then as a scan code; a
            ' code of any other length is tried only as an exact scan code.
            Select Case strNewBarcode.Length
                Case 6

                    If mobjItem.LoadItem(strNewBarcode) Then
                        mstrBarcodeNotes = "Case 1: 6-digit found in Item file"
                        Return True
                    Else
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 1a: 6-digit found in Scan file"
                            Return True
                        End If
                    End If

                Case Else
                    If mobjItem.LoadItemFromScan(strNewBarcode) Then
                        mstrBarcodeNotes = "Case 2: Exact match in Scan file"
                        Return True
                    End If
            End Select

            ' Do ... Loop While False runs once; a branch that does not return reaches the Return
            ' False after the Select.
            Do
                Select Case strNewBarcode.Length
                    Case 6
                        'Case 3
                        strNewBarcode = ExpandUPC(strNewBarcode)
                        ' An empty ExpandUPC result counts as failure; otherwise the expanded code
                        ' is tried as it is and then after CalculateCheckDigit, and an empty
                        ' CalculateCheckDigit result also ends the six-digit rules.
                        If strNewBarcode.Length > 0 Then
                            If mobjItem.LoadItemFromScan(strNewBarcode) Then
                                mstrBarcodeNotes = "Case 3a: 6-digit Expanded (11) in Scan file"
                                Return True
                            End If
                            strNewBarcode = CalculateCheckDigit(strNewBarcode)
                            If strNewBarcode.Length > 0 Then
                                If mobjItem.LoadItemFromScan(strNewBarcode) Then
                                    mstrBarcodeNotes = "Case 3b: 6-digit Expanded (12) in Scan file"
                                    Return True
                                End If
                            End If
                        End If
                    ' Eight characters: with an EAN8 or EAN-8 type and '0' as the seventh
                    ' character, only the first six characters are tried in the Item file, and
                    ' that result is final; e.g. '12345605' tries '123456'. Any other type or
                    ' seventh character falls through to rules 5 to 7.
                    Case 8
                        ' ToUpper makes the type match case-insensitive, so 'ean8' also qualifies.
                        Select Case pstrBCType.ToUpper
                            Case "EAN8", "EAN-8"
                                If strNewBarcode.Substring(6, 1) = "0" Then
                                    ' assume EAN case
                                    strNewBarcode = strNewBarcode.Substring(0, 6)
                                    If mobjItem.LoadItem(strNewBarcode) Then
                                        mstrBarcodeNotes = "Case 4: 8-digit DAC Item found in Item file"
                                        Return True
                                    Else
                                        strNewBarcode = strBCNumber
                                        Return False
                                    End If
                                End If
                        End Select

                        'Case 5
                        Dim strTestItemNum As String = ""
                        ' Assume UPC-8 (as opposed to DAC8, which would have been trapped above): 
                        strNewBarcode = strBCNumber.Substring(1, 6)

                        ' The inner six characters (first and last dropped) are expanded, then
                        ' tried as they are and with a check digit; e.g. '01234565' uses '123456'.
                        ' Each failing branch restores strNewBarcode from strBCNumber.
                        strNewBarcode = ExpandUPC(strNewBarcode)
                        If strNewBarcode.Length > 0 Then
                            strTestItemNum = ZeroSuppressUPC(strNewBarcode)
                            If mobjItem.LoadItemFromScan(strNewBarcode) Then
                                mstrBarcodeNotes = "Case 5a: 8-digit Inner 6 Expanded (11) found in Scan file"
                                Return True
                            Else
                                strNewBarcode = CalculateCheckDigit(strNewBarcode)
                                If strNewBarcode.Length > 0 Then
                                    If mobjItem.LoadItemFromScan(strNewBarcode) Then
                                        mstrBarcodeNotes = "Case 5b: 8-digit Inner 6 Expanded (12) found in Scan file"
                                        Return True
                                    Else
                                        strNewBarcode = strBCNumber
                                    End If
                                Else
                                    strNewBarcode = strBCNumber
                                End If
                            End If
                        Else
                            strNewBarcode = strBCNumber
                        End If

                        'Case 6
                        strNewBarcode = strBCNumber.Substring(1, 6)
                        ' Rule 6 tries the same inner six characters, unexpanded, as a scan code.
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 6: 8-digit Inner 6 found in Scan file"
                            Return True
                        End If

                        'Case 7
                        strNewBarcode = strBCNumber
                        ' Rule 7 is the last eight-character attempt: the first six characters as
                        ' an item number, e.g. '12345678' tries '123456'.
                        strNewBarcode = strNewBarcode.Substring(0, 6)
                        If mobjItem.LoadItem(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 7: 8-digit First 6 found in Item file"
                            Return True
                        Else
                            Return False
                        End If
                    ' Ten characters get a leading zero to make eleven and then go through
                    ' CalculateCheckDigit; only this one form is tried before the search ends with
                    ' False.
                    Case 10
                        'Case 10
                        strNewBarcode = "0" & strNewBarcode
                        strNewBarcode = CalculateCheckDigit(strNewBarcode)
                        If strNewBarcode.Length > 0 Then
                            If mobjItem.LoadItemFromScan(strNewBarcode) Then
                                mstrBarcodeNotes = "Case 10: 10-digit Add 0 and check digit found in Scan file"
                                Return True
                            End If
                        End If
                    ' Eleven characters: the first ten are tried as a scan code, then the whole
                    ' eleven-character input after CalculateCheckDigit; an empty
                    ' CalculateCheckDigit result ends the search with False.
                    Case 11
                        'Case 8
                        strNewBarcode = strNewBarcode.Substring(0, 10)
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 8: 11-digit First 10 found in Scan file"
                            Return True
                        End If


                        ' The nested Do ... Loop While False blocks each run once and only group
                        ' the steps; every path inside them returns.
                        Do
                            ' case 9: 
                            strNewBarcode = strBCNumber

                            strNewBarcode = CalculateCheckDigit(strNewBarcode)
                            If strNewBarcode.Length > 0 Then
                                ' Case 9:
                                Do
                                    If mobjItem.LoadItemFromScan(strNewBarcode) Then
                                        mstrBarcodeNotes = "Case 9: 11-digit 1st 10+ck found in Scan file"
                                        Return True
                                    End If

                                    strNewBarcode = strBCNumber
                                    Return False
                                Loop While False
                            Else
                                strNewBarcode = strBCNumber
                                Return False
                            End If
                        Loop While False
                    ' Twelve characters are tried in order as the inner ten, the first eleven, and
                    ' the whole code with '00' prepended; e.g. '012345678905' tries '1234567890',
                    ' '01234567890' and '00012345678905'.
                    Case 12
                        'Case 13
                        strNewBarcode = strNewBarcode.Substring(1, 10)
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 10: 12-digit Inside 10 found in Scan file"
                            Return True
                        End If
                        'Case 12
                        strNewBarcode = strBCNumber.Substring(0, 11)
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 11: 12-digit 1st 11 found in Scan file"
                            Return True
                        End If
                        'Case 14
                        strNewBarcode = "00" & strBCNumber
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 12: 12-digit Add 00 found in Scan file"
                            Return True
                        Else
                            Return False
                        End If

                    ' Thirteen characters drop the first two and try the remaining eleven, e.g.
                    ' '0012345678905' tries '12345678905'.
                    Case 13
                        '15
                        strNewBarcode = strNewBarcode.Substring(2, 11)
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 13: 13-digit Last 11 found in Scan file"
                            Return True
                        Else
                            Return False
                        End If
                    ' Fourteen characters drop the first three, e.g. '00012345678905' tries
                    ' '12345678905'.
                    Case 14
                        '16
                        strNewBarcode = strNewBarcode.Substring(3, 11)
                        If mobjItem.LoadItemFromScan(strNewBarcode) Then
                            mstrBarcodeNotes = "Case 14: 14-digit Last 11 found in Scan file"
                            Return True
                        Else
                            Return False
                        End If
                    ' Lengths 7 and 9, and lengths above 14, get only the exact scan-code attempt
                    ' from the first pass.
                    Case Else
                        Return False
                End Select
                Return False
            Loop While False

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Posts the given order's unposted scans (SOLine = 0) to the lines of the order selected in
    ''' objSettings, in LineNum order. Rows whose item number is longer than seven characters are
    ''' handled by their barcode text: 'Q' sets the quantity and 'U' the unit of the item added just
    ''' before, and any other text is added as an item. Shorter item numbers are loaded and added
    ''' with quantity 1. The first failure stops the loop and returns False; rows handled before it
    ''' stay posted.
    ''' </summary>
    Public Function AddToOrder(pintOrderID As Integer, pintOrderType As Integer, Optional pintDefUnit As Integer = 0) As Boolean
        Dim objItem As clsSQLItem = Nothing
        Dim blnResult As Boolean = False
        Dim strSelect As String = ""
        Dim intSTDSELL As Integer = 0
        Dim intSOUnit As Integer = 0
        Dim strBarcode As String = ""
        Dim strItemNum As String = ""
        ' Item number of the last row added, which following Q and U rows act on.
        Dim strPrevItemNum As String = ""
        ' True right after an item is added, so the first Q row after it subtracts the one unit
        ' already added.
        Dim blnUnit1 As Boolean = True

        ' Unit text of the last added item, passed to UpdateUnit; it starts as '0' before any item
        ' is added.
        Dim strBlanks As String = "0"
        ' CRLF-separated item numbers collected for the closing message box.
        Dim strBlankUnits As String = ""
        Try

            Me.ResetScannerDT()
            Using cnConnection As New SQLite.SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand

                ' With blnAddItemsNotInFile set, the left join keeps scan rows that have no Items
                ' record, and ifnull gives them StdSell 0 and 'N' for every unit flag; otherwise
                ' the inner join drops those rows.
                If objSettings.blnAddItemsNotInFile Then
                    strSelect = "Select S.LineNum, S.Barcode, S.ItemNum, ifnull(I.StdSell,0) as StdSell, ifnull(I.U1SS,'N') as U1SS, " &
                        "ifnull(I.U2SS,'N') as U2SS, ifnull(I.U3SS, 'N') as U3SS, ifnull(I.U4SS,'N') as U4SS from Scanner S left Join Items I on (I.ItemNum =S.ItemNum) " &
                        "Where S.OrderID = " & pintOrderID.ToString & " and S.SOLine = 0 order by S.LineNum"
                Else
                    strSelect = "Select S.LineNum, S.Barcode, S.ItemNum, ifnull(I.StdSell,0) as StdSell, ifnull(I.U1SS,'N') as U1SS, " &
                        "ifnull(I.U2SS,'N') as U2SS, ifnull(I.U3SS, 'N') as U3SS, ifnull(I.U4SS,'N') as U4SS from Scanner S Join Items I on (I.ItemNum =S.ItemNum) " &
                        "Where S.OrderID = " & pintOrderID.ToString & " and S.SOLine = 0 order by S.LineNum"
                End If
                ' Ordering by LineNum matters because Q and U rows act on the item row read before
                ' them.
                cmCommand.CommandText = strSelect
                Dim drdDataReader As SQLiteDataReader = cmCommand.ExecuteReader()
                ' A load failure is swallowed, so the loop processes whatever rows arrived,
                ' possibly none.
                Try
                    mdtScanner.Load(drdDataReader)
                Catch ex As Exception
                End Try

                AddToLog(" Loaded: " & mdtScanner.Rows.Count)
                cmCommand.Dispose()
                cmCommand = Nothing
            End Using

            Dim blnIsSO As Boolean = False

            Try

                ' Order type 1 sets blnIsSO, which alone decides whether item numbers are gathered
                ' for the closing message box.
                If pintOrderType = 1 Then
                    blnIsSO = True
                Else
                    blnIsSO = False
                End If

                For i As Integer = 0 To mdtScanner.Rows.Count - 1

                    ' CInt rounds StdSell to an integer; a row without an Items record reads 0
                    ' through ifnull.
                    intSTDSELL = CInt(mdtScanner.Rows(i).Item("StdSell"))

                    ' The unit is worked out per row, so Q rows use the unit computed from their
                    ' own row's Items data, which is the ifnull defaults when that row has no
                    ' Items record.
                    intSOUnit = DetermineSalesOrderUnit(pintDefUnit, intSTDSELL, mdtScanner.Rows(i).Item("U1SS"), mdtScanner.Rows(i).Item("U2SS"),
                                                        mdtScanner.Rows(i).Item("U3SS"), mdtScanner.Rows(i).Item("U4SS"))

                    ' The length test reads the item number as text, so an ItemNum of 0 gives '0'
                    ' and goes to the item branch below.
                    If Len(mdtScanner.Rows(i).Item("ItemNum").ToString) > 7 Then

                        If mdtScanner.Rows(i).Item("Barcode").ToString.Length > 6 Then
                            strBarcode = mdtScanner.Rows(i).Item("Barcode")
                        Else
                            strBarcode = mdtScanner.Rows(i).Item("Barcode")
                        End If

                        ' The first character of the barcode selects the action; e.g. 'Q12' means
                        ' quantity 12 and 'U2' means unit 2 for the previous item.
                        Select Case strBarcode.Substring(0, 1)

                            Case "Q"
                                Dim intQTY As Integer
                                ' The number after the letter is read with Val, so non-numeric
                                ' text gives 0 and trailing text after the digits is ignored.
                                intQTY = CInt(Val(strBarcode.Substring(1, strBarcode.Trim.Length - 1)))
                                ' The item row already added one unit, so the first Q after it
                                ' adds one less: an item followed by 'Q5' adds 4 more, for a total
                                ' of 5, and a second 'Q5' adds all 5; 'Q1' right after an item
                                ' adds nothing.
                                If blnUnit1 Then
                                    intQTY -= 1
                                    blnUnit1 = False
                                End If
                                ' Val(strPrevItemNum) > 0 requires a numeric previous item, so a Q
                                ' row before any item row adds nothing.
                                If Val(strPrevItemNum) > 0 And intQTY > 0 Then
                                    If Not objSettings.objSelOrder.ObjLines.AddItem(strPrevItemNum, intQTY, intSOUnit) Then
                                        Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                                    End If
                                End If
                            Case "U"
                                Dim intUNIT As Integer
                                intUNIT = CInt(Val(strBarcode.Substring(1, strBarcode.Trim.Length - 1)))
                                ' A unit change needs a previous item, a unit above zero and an
                                ' item object from an earlier item row; units outside 1 to 4
                                ' change nothing.
                                If strPrevItemNum.Trim.Length > 0 And intUNIT > 0 And objItem IsNot Nothing Then
                                    Select Case intUNIT
                                        Case 1
                                            ' Unit 1 is also accepted on orders of type 1 when the
                                            ' item's U1SS flag is not 'Y'; units 2 to 4 each need
                                            ' their own flag to be 'Y'.
                                            If objItem.strU1SS = "Y" Or objSettings.objSelOrder.IntType = 1 Then
                                                If Not objSettings.objSelOrder.ObjLines.UpdateUnit(strPrevItemNum, strBlanks, intUNIT.ToString) Then
                                                    Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                                                End If
                                            End If
                                        Case 2
                                            If objItem.strU2SS = "Y" Then
                                                If Not objSettings.objSelOrder.ObjLines.UpdateUnit(strPrevItemNum, strBlanks, intUNIT.ToString) Then
                                                    Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                                                End If
                                            End If
                                        Case 3
                                            If objItem.strU3SS = "Y" Then
                                                If Not objSettings.objSelOrder.ObjLines.UpdateUnit(strPrevItemNum, strBlanks, intUNIT.ToString) Then
                                                    Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                                                End If
                                            End If
                                        Case 4
                                            If objItem.strU4SS = "Y" Then
                                                If Not objSettings.objSelOrder.ObjLines.UpdateUnit(strPrevItemNum, strBlanks, intUNIT.ToString) Then
                                                    Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                                                End If
                                            End If
                                    End Select
                                End If
                            Case Else
                                ' Any other barcode text is itself added as an item number with
                                ' quantity 1 and becomes the target of the following Q and U rows.
                                If Not objSettings.objSelOrder.ObjLines.AddItem(CStr(mdtScanner.Rows(i).Item("Barcode")), 1, intSOUnit) Then
                                    Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                                End If
                                strPrevItemNum = strBarcode
                                strBlanks = intSOUnit.ToString
                                blnUnit1 = True
                        End Select

                        ' Marking the row posted keeps a later run, which selects SOLine = 0, from
                        ' adding it again.
                        If Not UpdateScanLine(pintOrderID, CInt(mdtScanner.Rows(i).Item("LineNum"))) Then
                            Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                        End If
                    Else
                        ' The item number is held in strBarcode so that it becomes strPrevItemNum
                        ' after the add.
                        strBarcode = mdtScanner.Rows(i).Item("ItemNum")
                        ' The previous item object is cleaned up and replaced, leaving objItem as
                        ' the last loaded item, which U rows check for their unit flags.
                        If objItem IsNot Nothing Then
                            objItem.Cleanup()
                            objItem = Nothing
                        End If

                        objItem = New clsSQLItem
                        If objItem.LoadItem(mdtScanner.Rows(i).Item("ItemNum")) Then

                            If blnIsSO Then
                                ' Each item number is gathered once; the Contains test skips a
                                ' number already present in the collected text.
                                If strBlankUnits.Trim.Length = 0 Then
                                    strBlankUnits = mdtScanner.Rows(i).Item("ItemNum") & vbCrLf
                                Else
                                    If Not strBlankUnits.Contains(mdtScanner.Rows(i).Item("ItemNum")) Then
                                        strBlankUnits += mdtScanner.Rows(i).Item("ItemNum") & vbCrLf
                                    End If
                                End If
                            End If

                            If Not objSettings.objSelOrder.ObjLines.AddItem(objItem, 1, intSOUnit) Then
                                Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                            End If
                            If Not UpdateScanLine(pintOrderID, CInt(mdtScanner.Rows(i).Item("LineNum"))) Then
                                Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                            End If

                            strPrevItemNum = strBarcode
                            strBlanks = intSOUnit.ToString
                            blnUnit1 = True
                        Else
                            ' A row whose item fails to load sets strError but is not posted, and
                            ' the loop continues with the next row.
                            mstrError = "couldn't add item"
                        End If
                    End If

                Next
                ' The message box appears once, after all rows are handled, and only when item
                ' numbers were gathered.
                If strBlankUnits.Trim.Length > 0 Then
                    MsgBox("These items aren't guaranteed return items: " & vbCrLf & strBlankUnits)
                End If

            Catch ex As Exception
                mstrError = ex.Message
                Return False
            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadItems " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets SOLine to 1 for the scan row with the given order and line number, which takes it out
    ''' of AddToOrder's SOLine = 0 selection; it returns True even when no row matches.
    ''' </summary>
    Public Function UpdateScanLine(pintOrderID As Integer, pintLineNum As Integer) As Boolean
        Dim blnResult As Boolean = False
        Dim strSQL As String = ""

        Try
            Using cnConnection As New SQLiteConnection(objSettings.objDatabase.strConn)
                cnConnection.Open()
                Dim cmCommand As SQLiteCommand
                cmCommand = cnConnection.CreateCommand
                strSQL = "Update Scanner Set SOLine = 1 Where OrderID = " & pintOrderID.ToString & " and LineNum = " & pintLineNum.ToString
                cmCommand.CommandText = strSQL
                cmCommand.ExecuteNonQuery()
                cmCommand.Dispose()
            End Using
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : UpdateScanLine " & mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the default unit pintDefUnit (1 to 4) when it differs from pintSSUnit and is
    ''' allowed, either because the selected order has type 1 or because that unit's flag is 'Y';
    ''' every other case gives 0. E.g. default 2, pintSSUnit 1, order type 3 and U2SS 'Y' give 2;
    ''' default 2 with pintSSUnit 2 gives 0; default 0 or 5 gives 0.
    ''' </summary>
    Private Function DetermineSalesOrderUnit(pintDefUnit As Integer, pintSSUnit As Integer, pstrU1SS As String, pstrU2SS As String, pstrU3SS As String, pstrU4SS As String) As Integer
        Try

            Select Case pintDefUnit
                Case 1
                    If pintSSUnit <> 1 Then
                        If objSettings.objSelOrder.IntType = 1 Then
                            Return 1
                        ElseIf pstrU1SS = "Y" Then
                            Return 1
                        End If
                    End If
                Case 2
                    If pintSSUnit <> 2 Then
                        If objSettings.objSelOrder.IntType = 1 Then
                            Return 2
                        ElseIf pstrU2SS = "Y" Then
                            Return 2
                        End If
                    End If
                Case 3
                    If pintSSUnit <> 3 Then
                        If objSettings.objSelOrder.IntType = 1 Then
                            Return 3
                        ElseIf pstrU3SS = "Y" Then
                            Return 3
                        End If
                    End If
                Case 4
                    If pintSSUnit <> 4 Then
                        If objSettings.objSelOrder.IntType = 1 Then
                            Return 4
                        ElseIf pstrU4SS = "Y" Then
                            Return 4
                        End If
                    End If
                Case Else
                    Return 0
            End Select

            ' Reached when the default unit equals pintSSUnit, or when the order is not type 1 and
            ' the unit's flag is not 'Y'.
            Return 0
        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function
End Class
