' Holds one order header in memory, loads and saves it against the ORDERS table in SQLite, and
' writes it as a fixed-width header record ahead of the line records in a local export file.
' LoadOrder fills the fields from one row through InternalFill, SaveOrder inserts or updates
' depending on whether an order ID is set, and the Change methods update single columns directly
' in the database. The insert, update and Change paths read the order held in
' objSettings.objSelOrder rather than this instance, so callers normally work on that shared
' object. Sending runs CreateLocalRCVFile, SaveToRCVFile, the host server's send and
' MoveLocalRCVFile in that order. Errors are caught inside each method, reported through a Boolean
' result, and recorded in StrError and the text log.
Imports System.Data.SQLite

Public Class ClsSQLOrder
    ''' <summary>
    ''' Holds the message of the last caught exception; methods overwrite it on failure but, apart
    ''' from SaveToRCVFile, do not clear it on success, so it can still hold an earlier message
    ''' after a later call succeeds.
    ''' </summary>
    Private mstrError As String = ""                   'local copy of error condition
    Public Property StrError() As String               'public interface to error condition
        Get
            Return (mstrError)
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    ''' <summary>
    ''' Accumulates one line per AddToLog call for the life of the object; the constructor clears it
    ''' and nothing else trims it.
    ''' </summary>
    Private mstrLog As String = ""                     'local copy of action log (for debugging)
    Public Property StrLog() As String
        Get
            Return (mstrLog)
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property
    ''' <summary>
    ''' Empties the action log; returns False only if the assignment throws, with the message kept
    ''' in StrError.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Appends the message plus a line break; a failure here goes to StrError instead of the log,
    ''' so logging never raises out of the calling method.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private mobjCustomer As clsSQLCustomer
    ''' <summary>
    ''' Created on first access; whenever StrCustNum is non-blank and differs from the held
    ''' customer's strNum, the getter reloads the customer by that number, so reading this after
    ''' changing StrCustNum returns the matching customer without an explicit load. A blank customer
    ''' number leaves whatever customer is already held.
    ''' </summary>
    Public Property ObjCustomer() As clsSQLCustomer               'public interface to Customer object
        Get
            If mobjCustomer Is Nothing Then
                mobjCustomer = New clsSQLCustomer()
            End If
            If mstrCustNum <> mobjCustomer.strNum AndAlso mstrCustNum.Trim.Length > 0 Then
                mobjCustomer.LoadCustomer(mstrCustNum)
            End If
            Return (mobjCustomer)
        End Get
        Set(ByVal Value As clsSQLCustomer)
            mobjCustomer = Value
        End Set
    End Property
    Private mobjLines As clsSQLOrderLines
    ''' <summary>
    ''' Lazily created so callers can reach the lines object before LoadLines has run; LoadLines
    ''' replaces it with a fresh instance.
    ''' </summary>
    Public Property ObjLines() As clsSQLOrderLines               'public interface to order lines object
        Get
            If mobjLines Is Nothing Then
                mobjLines = New clsSQLOrderLines()
            End If
            Return (mobjLines)
        End Get
        Set(ByVal Value As clsSQLOrderLines)
            mobjLines = Value
        End Set
    End Property
    ''' <summary>
    ''' Resets the log and creates empty customer and lines objects so the properties and
    ''' SaveToRCVFile have something to work with before any load; exceptions are only logged, so
    ''' construction itself never fails.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsSQLOrder : New.")
            ' The counter lives in the shared settings, so it counts order objects created across
            ' the program; DebugPrint reports it.
            objSettings.intOrderInstance += 1
            If mobjCustomer Is Nothing Then
                mobjCustomer = New clsSQLCustomer()
            End If
            If mobjLines Is Nothing Then
                AddToLog("...create order lines object.")
                mobjLines = New ZALVERIA.clsSQLOrderLines()
            End If

        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Drops the customer reference, asks the lines object to clean up (logging its row count
    ''' before and after so the log shows whether rows were cleared) and disposes the orders table;
    ''' the lines object itself stays referenced.
    ''' </summary>
    Public Sub Cleanup()
        Try
            If mobjCustomer IsNot Nothing Then
                mobjCustomer = Nothing
            End If
            If mobjLines IsNot Nothing Then
                AddToLog("...order lines: " & mobjLines.dt.Rows.Count)
                mobjLines.Cleanup()
                AddToLog("...lines cleared: " & mobjLines.dt.Rows.Count)
            End If
            If mdt IsNot Nothing Then
                mdt.Dispose()
                mdt = Nothing
            End If
        Catch ex As Exception
            AddToLog("***" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Receives the result of LoadOrder; the getter creates an empty table on demand so IntCount
    ''' and other readers never see Nothing.
    ''' </summary>
    Private mdt As DataTable
    Public Property Dt() As DataTable                    'public interface to Orders table
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            Return (mdt)
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property
    ''' <summary>
    ''' After LoadOrder this is the number of ORDERS rows matching the requested ID, so zero means
    ''' the order was not found; any exception while reading yields 0.
    ''' </summary>
    Public ReadOnly Property IntCount() As Integer
        Get
            Try
                Return (Dt.Rows.Count)
            Catch ex As Exception
                mstrError = ex.Message()
                Return (0)
            End Try
        End Get
    End Property
    Private mintCount As Integer = 0
    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0
    ''' <summary>
    ''' Swaps in a new empty table so the next DataTable.Load starts from no rows and Rows(0) is the
    ''' row just queried rather than one left from an earlier load.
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
    ''' Zero means the order has not been inserted yet; SaveOrder uses that to choose between insert
    ''' and update, and LoadLines, DeleteOrder and SendCurrentOrder key on it.
    ''' </summary>
    Private mintOrderID As Integer = 0
    Public Property IntOrderID() As Integer               'public interface to corresponding data table field
        Get
            Return (mintOrderID)
        End Get
        Set(ByVal Value As Integer)
            mintOrderID = Value
        End Set
    End Property
    ''' <summary>
    ''' Initialised from the current date converted to a string when the object is created;
    ''' LoadOrder overwrites it with the stored value.
    ''' </summary>
    Private mstrEntryDt As String = Now.Date
    Public Property StrEntryDt() As String               'public interface to corresponding data table field
        Get
            Return (mstrEntryDt)
        End Get
        Set(ByVal Value As String)
            mstrEntryDt = Value
        End Set
    End Property
    ''' <summary>
    ''' Initialised from the current time of day as text at construction; LoadOrder overwrites it
    ''' with the stored value.
    ''' </summary>
    Private mstrEntryTm As String = Now.TimeOfDay.ToString
    Public Property StrEntryTm() As String               'public interface to corresponding data table field
        Get
            Return (mstrEntryTm)
        End Get
        Set(ByVal Value As String)
            mstrEntryTm = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to warehouse "1", the same fallback the save paths use when no branch or default
    ''' warehouse is configured.
    ''' </summary>
    Private mstrWhse As String = "1"
    Public Property StrWhse() As String               'public interface to corresponding data table field
        Get
            Return (mstrWhse)
        End Get
        Set(ByVal Value As String)
            mstrWhse = Value
        End Set
    End Property
    Private mstrSlsrep As String = ""
    ''' <summary>
    ''' Reading runs ValidateSlsrep first, which can replace or clear the stored value, so a read
    ''' has side effects; DebugPrint reads the field directly and bypasses this.
    ''' </summary>
    Public Property StrSlsrep() As String               'public interface to corresponding data table field
        Get
            ValidateSlsrep()
            Return (mstrSlsrep)
        End Get
        Set(ByVal Value As String)
            mstrSlsrep = Value
        End Set
    End Property
    ''' <summary>
    ''' Changing this does not reload the customer at once; the next read of ObjCustomer does.
    ''' </summary>
    Private mstrCustNum As String = ""
    Public Property StrCustNum() As String               'public interface to corresponding data table field
        Get
            Return (mstrCustNum)
        End Get
        Set(ByVal Value As String)
            mstrCustNum = Value
        End Set
    End Property
    ''' <summary>
    ''' Written into the two-position ship-to field of the header record; the save paths turn an
    ''' empty value into two spaces.
    ''' </summary>
    Private mstrShipTo As String = ""
    Public Property StrShipTo() As String               'public interface to corresponding data table field
        Get
            Return (mstrShipTo)
        End Get
        Set(ByVal Value As String)
            mstrShipTo = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored in full; only the header record shortens it.
    ''' </summary>
    Private mstrMessage As String = ""
    Public Property StrMessage() As String               'public interface to corresponding data table field
        Get
            Return (mstrMessage)
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
    ''' <summary>
    ''' Replaced on insert by a six-character month-day-year string; CreateHeaderRecord uses it only
    ''' when it is exactly six characters, otherwise it writes today's date in the same form.
    ''' </summary>
    Private mstrCreateDt As String = Now.Date
    Public Property StrCreateDt() As String             'public interface to corresponding data table field
        Get
            Return (mstrCreateDt)
        End Get
        Set(ByVal Value As String)
            mstrCreateDt = Value
        End Set
    End Property
    ''' <summary>
    ''' CreateHeaderRecord rewrites this field for types 1 to 4 before writing it, so the value can
    ''' change just by building a header record.
    ''' </summary>
    Private mstrRoute As String = ""
    Public Property StrRoute() As String              'public interface to corresponding data table field
        Get
            Return (mstrRoute)
        End Get
        Set(ByVal Value As String)
            mstrRoute = Value
        End Set
    End Property
    Private mstrPONum As String = ""
    Public Property StrPONum() As String                'public interface to corresponding data table field
        Get
            Return (mstrPONum)
        End Get
        Set(ByVal Value As String)
            mstrPONum = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to "D" and is appended unpadded as the last character of the header record.
    ''' </summary>
    Private mstrSource As String = "D"
    Public Property StrSource() As String                'public interface to corresponding data table field
        Get
            Return (mstrSource)
        End Get
        Set(ByVal Value As String)
            mstrSource = Value
        End Set
    End Property
    ''' <summary>
    ''' Values used in this class: MoveLocalRCVFile sets 2, DeleteOrder sets 9, and both
    ''' InternalUpdateOrder and MoveLocalRCVFile only touch rows whose status is below 2.
    ''' </summary>
    Private mintStatus As Integer = 0
    Public Property IntStatus() As Integer                'public interface to corresponding data table field
        Get
            Return (mintStatus)
        End Get
        Set(ByVal Value As Integer)
            mintStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' Only read by the header builder for type 1, where a one-character value becomes the route,
    ''' e.g. "5" gives "CR5".
    ''' </summary>
    Private mstrDefaultCR As String = ""
    Public Property StrDefaultCR() As String                'public interface to corresponding data table field
        Get
            Return (mstrDefaultCR)
        End Get
        Set(ByVal Value As String)
            mstrDefaultCR = Value
        End Set
    End Property
    ''' <summary>
    ''' For type 3 a value of exactly six characters follows "SHIP " in the header message;
    ''' otherwise six zeros are used there.
    ''' </summary>
    Private mstrShipDate As String = ""
    Public Property StrShipDate() As String                'public interface to corresponding data table field
        Get
            Return (mstrShipDate)
        End Get
        Set(ByVal Value As String)
            mstrShipDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Drives StrType and StrTypeAbbr, changes the header's message and route, and is passed to the
    ''' lines object when loading lines and building detail records.
    ''' </summary>
    Private mintType As Integer = 0
    Public Property IntType() As Integer             'public interface to corresponding data table field
        Get
            Return (mintType)
        End Get
        Set(ByVal Value As Integer)
            mintType = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the type code to one letter, e.g. 2 gives "L"; any value outside 0 to 5 falls back to
    ''' "O", the same as 0.
    ''' </summary>
    Public ReadOnly Property StrTypeAbbr() As String
        Get
            Select Case IntType()
                Case 0
                    Return "O"
                Case 1
                    Return "C"
                Case 2
                    Return "L"
                Case 3
                    Return "R"
                Case 4
                    Return "P"
                Case 5
                    Return "T"
                Case Else
                    Return "O"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Display name using the same numbering as StrTypeAbbr; unknown codes read as "Order".
    ''' </summary>
    Public ReadOnly Property StrType() As String
        Get
            Select Case IntType()
                Case 0
                    Return "Order"
                Case 1
                    Return "Credit"
                Case 2
                    Return "Labels"
                Case 3
                    Return "Retail Inventory"
                Case 4
                    Return "Pre-book"
                Case 5
                    Return "Template"
                Case Else
                    Return "Order"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Stored and saved as given; nothing in this class sums it from the lines.
    ''' </summary>
    Private mdblTotal As Double = 0.0
    Public Property DblTotal() As Double             'public interface to corresponding data table field
        Get
            Return (mdblTotal)
        End Get
        Set(ByVal Value As Double)
            mdblTotal = Value
        End Set
    End Property

#Region "Properties: Data-element attributes"
    ''' <summary>
    ''' Widths of the fixed-width header fields that CreateHeaderRecord pads or truncates values to.
    ''' </summary>
    Private mintRcdTypeLength As Integer = 1
    Private mintSlsmnNoLength As Integer = 6
    Private mintZeroesLength As Integer = 2
    Private mintCustNumberLength As Integer = 6
    Private mintShipToLength As Integer = 2
    Private mintMessageLength As Integer = 23
    Private mintCreateDateLength As Integer = 6
    Private mintRouteLength As Integer = 6
    Private mintPONumberLength As Integer = 22
    Private mintSourceLength As Integer = 1

#End Region
    ''' <summary>
    ''' Builds a labelled multi-line dump straight from the backing fields, so unlike the properties
    ''' it triggers no customer reload or salesrep default; on error it returns whatever was built
    ''' so far.
    ''' </summary>
    Public Function DebugPrint() As String
        Dim strComplete As String = ""
        Try
            strComplete = "Instances: " + CStr(objSettings.intOrderInstance) + vbNewLine
            strComplete += "OrderID:   " + mintOrderID.ToString() + vbNewLine
            strComplete += "EntryDt:   " + mstrEntryDt + vbNewLine
            strComplete += "EntryTm:   " + mstrEntryTm + vbNewLine
            strComplete += "Whse:      " + mstrWhse + vbNewLine
            strComplete += "Slsrep:    " + mstrSlsrep + vbNewLine
            strComplete += "CustNum:   " + mstrCustNum + vbNewLine
            strComplete += "ShipTo:    " + mstrShipTo + vbNewLine
            strComplete += "Message:   " + mstrMessage + vbNewLine
            strComplete += "CreateDt:  " + mstrCreateDt + vbNewLine
            strComplete += "Route:     " + mstrRoute + vbNewLine
            strComplete += "PONum:     " + mstrPONum + vbNewLine
            strComplete += "Source:    " + mstrSource + vbNewLine
            strComplete += "DefaultCR: " + mstrDefaultCR + vbNewLine
            strComplete += "ShipDate:  " + mstrShipDate + vbNewLine
            strComplete += "Status:    " + mintStatus.ToString() + vbNewLine
            strComplete += "Type:      " + mintType.ToString() + vbNewLine
            strComplete += "Total:     " + mdblTotal.ToString() + vbNewLine
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
        End Try
        Return (strComplete)
    End Function
    ''' <summary>
    ''' In mode index 0 a salesrep equal to strNull or blank is replaced by objSettings.strSlsmnNo;
    ''' in any other mode the salesrep is always cleared. The Boolean result goes out through a
    ''' String return type and the property getter ignores it.
    ''' </summary>
    Private Function ValidateSlsrep() As String
        Dim blnDefaultApplied As Boolean = False
        Try
            If objSettings.intModeIndex = 0 Then
                If mstrSlsrep = strNull Then
                    mstrSlsrep = objSettings.strSlsmnNo
                ElseIf mstrSlsrep.Trim.Length = 0 Then
                    mstrSlsrep = objSettings.strSlsmnNo
                End If
            Else
                mstrSlsrep = ""
            End If
            blnDefaultApplied = True
        Catch ex As Exception
            blnDefaultApplied = False
            mstrSlsrep = ""
        End Try
        Return (blnDefaultApplied)
    End Function
    ''' <summary>
    ''' Queries the ORDERS row for the ID into a fresh table and copies it into the fields. When no
    ''' row matches, the fields keep their previous values and the method still returns True, so
    ''' callers check IntCount to tell a missing order from a loaded one. The ID is an Integer, so
    ''' inlining it puts only digits into the SQL text.
    ''' </summary>
    Public Function LoadOrder(ByVal pintOrderID As Integer) As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSql As String = ""

        Try
            ' Reset first so that a failed query leaves an empty table and IntCount reads 0.
            ResetDT()
            Dim reader As SQLiteDataReader
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSql = "Select OrderID,EntryDt,EntryTm,Whse,Slsrep,CustNum,ShipTo,Message,CreateDt,Route,PONum,Source,DefaultCR,ShipDate,status,Type,total from ORDERS WHERE OrderID = " + pintOrderID.ToString
                command.CommandText = strSql
                reader = command.ExecuteReader()
                ' DataTable.Load builds the columns from the reader, so the column names
                ' InternalFill looks up come from this SELECT list.
                mdt.Load(reader)
                AddToLog(" Loaded: " + mdt.Rows.Count.ToString)
                ' Only the first row is used; a failed field copy is turned into an exception so
                ' the method returns False.
                If (mdt.Rows.Count >= 1) Then
                    If Not InternalFill(mdt.Rows(0)) Then
                        Throw New Exception("No data")
                    End If
                End If

                command.Dispose()
            End Using
            Return (True)

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadOrder " + mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Copies one ORDERS row into the fields. Every column except DefaultCR, ShipDate and ShipTo
    ''' must convert to its field type; a null there throws and returns False with the fields partly
    ''' filled. Those three are reset to empty and read inside their own silent Try blocks, so a
    ''' null or absent value leaves an empty string instead of failing the fill.
    ''' </summary>
    Private Function InternalFill(ByVal pdr As DataRow) As Boolean
        Try
            mintOrderID = pdr("OrderID")
            mstrEntryDt = pdr("EntryDt")
            mstrEntryTm = pdr("EntryTm")
            mstrWhse = pdr("Whse")
            mstrSlsrep = pdr("Slsrep")
            mstrCustNum = pdr("CustNum")
            mstrMessage = pdr("Message")
            mstrCreateDt = pdr("CreateDt")
            mstrRoute = pdr("Route")
            mstrPONum = pdr("PONum")
            mstrSource = pdr("Source")
            mintStatus = pdr("Status")
            mintType = pdr("Type")
            mstrDefaultCR = ""
            Try
                mstrDefaultCR = pdr("DefaultCR")
            Catch
            End Try
            mstrShipDate = ""
            Try
                mstrShipDate = pdr("ShipDate")
            Catch
            End Try
            mstrShipTo = ""
            Try
                mstrShipTo = pdr("ShipTo")
            Catch
            End Try
            mstrDefaultCR = ""
            Try
                mstrDefaultCR = pdr("DefaultCR")
            Catch
            End Try
            ' Total is read last and unguarded, so a null total fails the whole fill even after
            ' the optional columns succeeded.
            mdblTotal = pdr("Total")
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Lets any existing lines object clean up, discards it, then loads lines for the current
    ''' IntOrderID, warehouse and type, so LoadOrder has to run first for those keys to be set. The
    ''' result is whatever LoadLinesByOrderID reports.
    ''' </summary>
    Public Function LoadLines() As Boolean
        Dim blnSuccess As Boolean = False
        Try
            If Not ObjLines Is Nothing Then
                ObjLines.Cleanup()
                ObjLines = Nothing
            End If
            ObjLines = New ZALVERIA.clsSQLOrderLines()
            blnSuccess = ObjLines.LoadLinesByOrderID(mintOrderID, mstrWhse, mintType)
            Return (blnSuccess)

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadLines " + mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' An ID above zero means the row exists and is updated; zero or negative means a new row is
    ''' inserted. Both paths save objSettings.objSelOrder, so this saves this instance only when it
    ''' is that selected order.
    ''' </summary>
    Public Function SaveOrder() As Boolean
        Try

            If Val(mintOrderID) > 0 Then
                If Not Me.InternalUpdateOrder() Then
                    Throw New Exception("Could not update Order: " + mstrError)
                End If
            Else
                If Not InternalCreateOrder() Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return (True)

        Catch ex As Exception
            mstrError = ex.Message
            Return (False)
        End Try

    End Function
    ''' <summary>
    ''' Delegates the copy to clsSQLOrders.CopyOrderAsTemplate with this order's ID; the current
    ''' fields are not saved first, so unsaved in-memory changes are not part of the template.
    ''' </summary>
    Public Function SaveOrderAsTemplate() As Boolean
        Try
            Dim objOrders As New clsSQLOrders
            If Not objOrders.CopyOrderAsTemplate(mintOrderID) Then
                Throw New Exception("Could save order as template")
            End If
            AddToLog("Saved Order as template: " + vbNewLine)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Inserts the selected order as a new ORDERS row after filling defaults on it, then reloads it
    ''' so it carries the new ID. Returns False when no customer is set, the insert fails or no new
    ''' ID is read.
    ''' </summary>
    Private Function InternalCreateOrder() As Boolean
        Dim blnSuccess As Boolean = False
        Dim intTransactions As Integer = 0
        Dim strSQL As String = ""
        Dim intNewOrderID As Integer = 0
        Try
            ' A customer number is required; reading ObjCustomer below loads the customer for that
            ' number when needed.
            If objSettings.objSelOrder.StrCustNum.Trim.Length = 0 Then
                Throw (New Exception("Select a customer before saving."))
            End If
            ' A non-empty customer branch overrides any warehouse already set; without one the
            ' configured default warehouse is used, else "1".
            If objSettings.objSelOrder.ObjCustomer.strBranch.Trim.Length > 0 Then
                objSettings.objSelOrder.StrWhse = objSettings.objSelOrder.ObjCustomer.strBranch
            Else
                If objSettings.strDefaultWarehouse.Trim.Length = 0 Then
                    objSettings.objSelOrder.StrWhse = "1"
                Else
                    objSettings.objSelOrder.StrWhse = objSettings.strDefaultWarehouse
                End If
            End If
            ' Reading StrSlsrep runs ValidateSlsrep, so the salesrep may already be defaulted or
            ' cleared before this check.
            If objSettings.objSelOrder.StrSlsrep.Trim.Length = 0 Then
                If objSettings.strSlsmnNo.Trim.Length = 0 Then
                    objSettings.objSelOrder.StrSlsrep = ""
                Else
                    objSettings.objSelOrder.StrSlsrep = objSettings.strSlsmnNo
                End If
            End If
            ' Two spaces fill the two-position ship-to field of the header record.
            If objSettings.objSelOrder.StrShipTo = "" Then
                objSettings.objSelOrder.StrShipTo = "  "
            End If
            If objSettings.objSelOrder.StrCreateDt = "" Then
                objSettings.objSelOrder.StrCreateDt = Today.Date.ToString
            End If
            ' The create date is always stored as two-digit month, day and year, e.g. month 3
            ' gives "03" and a year ending in 24 gives "24", making the six characters
            ' CreateHeaderRecord expects.
            objSettings.objSelOrder.StrCreateDt = Month(Today.Date).ToString.PadLeft(2, "0") + Today.Day.ToString.PadLeft(2, "0") + Year(Today.Date).ToString.Substring(2, 2)
            ' Columns left out here, including OrderID, EntryDt and EntryTm, take whatever the
            ' table definition supplies.
            strSQL = "INSERT INTO ORDERS (Whse, Slsrep, CustNum, ShipTo, Message, CreateDt, Route, PONum, Source, DefaultCR, ShipDate, status, type, total) VALUES (:W,:SR,:CN,:SH,:M,:CD,:R,:PO,:SOU,:CR,:SD,:ST,:TY,:TOT); "
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                ' The insert and the max(orderID) read run inside one transaction, so the new ID
                ' is read before the commit; if the insert did not affect exactly one row the
                ' transaction is rolled back and no ID is read.
                Dim transaction As SQLiteTransaction = conn.BeginTransaction()
                Using transaction
                    command.CommandText = strSQL
                    ' Nothing values are sent as empty strings so the text columns receive text
                    ' rather than NULL.
                    command.Parameters.AddWithValue(":W", If(objSettings.objSelOrder.StrWhse, ""))
                    command.Parameters.AddWithValue(":SR", If(objSettings.objSelOrder.StrSlsrep, ""))
                    command.Parameters.AddWithValue(":CN", If(objSettings.objSelOrder.StrCustNum, ""))
                    command.Parameters.AddWithValue(":SH", If(objSettings.objSelOrder.StrShipTo, ""))
                    command.Parameters.AddWithValue(":M", If(objSettings.objSelOrder.StrMessage, ""))
                    command.Parameters.AddWithValue(":CD", If(objSettings.objSelOrder.StrCreateDt, ""))
                    command.Parameters.AddWithValue(":R", If(objSettings.objSelOrder.StrRoute, ""))
                    command.Parameters.AddWithValue(":PO", If(objSettings.objSelOrder.StrPONum, ""))
                    command.Parameters.AddWithValue(":SOU", If(objSettings.objSelOrder.StrSource, ""))
                    command.Parameters.AddWithValue(":CR", If(objSettings.objSelOrder.StrDefaultCR, ""))
                    command.Parameters.AddWithValue(":SD", If(objSettings.objSelOrder.StrShipDate, ""))
                    command.Parameters.AddWithValue(":ST", objSettings.objSelOrder.IntStatus)
                    command.Parameters.AddWithValue(":TY", objSettings.objSelOrder.IntType)
                    command.Parameters.AddWithValue(":TOT", objSettings.objSelOrder.DblTotal)
                    ' An insert error is caught here so the transaction can still be rolled back:
                    ' intTransactions stays 0 and the rollback branch runs.
                    Try

                        intTransactions = command.ExecuteNonQuery()
                    Catch ex As Exception
                        mstrError = ex.Message()
                        AddToLog(" *** : Couldn't save order :" + mstrError)
                        blnSuccess = False
                    End Try
                    If intTransactions = 1 Then
                        command.Parameters.Clear()
                        command.CommandText = "SELECT max(orderID) FROM Orders "
                        ' Takes the largest OrderID as the row just inserted; the scalar is
                        ' converted to Integer.
                        intNewOrderID = command.ExecuteScalar
                        transaction.Commit()
                    Else
                        transaction.Rollback()
                    End If
                    command.Dispose()
                    command = Nothing
                End Using
                transaction.Dispose()

            End Using
            ' Reloading the selected order from the database sets its IntOrderID, so a later
            ' SaveOrder on it updates this row instead of inserting another.
            If intNewOrderID > 0 Then
                objSettings.objSelOrder.LoadOrder(intNewOrderID)
                blnSuccess = True
            Else
                blnSuccess = False
            End If
            Return (blnSuccess)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(" *** : Couldn't save order :" + mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Writes every editable column of the selected order back to its row. CreateDt is not in the
    ''' SET list, so it keeps its insert value. The WHERE clause limits the change to status below
    ''' 2; an order at status 2 or higher is left unchanged, and since the affected-row count is not
    ''' checked, True is still returned.
    ''' </summary>
    Private Function InternalUpdateOrder() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""
        Try

            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                Dim transaction As SQLiteTransaction = conn.BeginTransaction()
                Using transaction

                    strSQL = "Update ORDERS set Whse = :W, Slsrep= :SR, CustNum= :CN, ShipTo= :SH, Message= :M, Route= :RT, PONum= :PO, Source= :SOU, DefaultCR= :CR, ShipDate= :SD, status= :ST, type= :TY, total= :TOT WHERE OrderID = :ID and Status < 2 "
                    ' Defaults mirror InternalCreateOrder, but only values equal to strNull are
                    ' replaced and the warehouse does not consult the customer's branch.
                    If objSettings.objSelOrder.StrWhse = strNull Then
                        If objSettings.strDefaultWarehouse.Trim.Length = 0 Then
                            objSettings.objSelOrder.StrWhse = "1"
                        Else
                            objSettings.objSelOrder.StrWhse = objSettings.strDefaultWarehouse
                        End If
                    End If
                    If objSettings.objSelOrder.StrSlsrep = strNull Then
                        If objSettings.strSlsmnNo.Trim.Length = 0 Then
                            objSettings.objSelOrder.StrSlsrep = ""
                        Else
                            objSettings.objSelOrder.StrSlsrep = objSettings.strSlsmnNo
                        End If
                    End If
                    ' Same two-space ship-to default as on insert, applied only when the value
                    ' equals strNull.
                    If objSettings.objSelOrder.StrShipTo = strNull Then objSettings.objSelOrder.StrShipTo = "  "
                    If objSettings.objSelOrder.StrPONum = strNull Then objSettings.objSelOrder.StrPONum = ""

                    command.Parameters.AddWithValue(":W", If(objSettings.objSelOrder.StrWhse, ""))
                    command.Parameters.AddWithValue(":SR", If(objSettings.objSelOrder.StrSlsrep, ""))
                    command.Parameters.AddWithValue(":CN", If(objSettings.objSelOrder.StrCustNum, ""))
                    command.Parameters.AddWithValue(":SH", If(objSettings.objSelOrder.StrShipTo, ""))
                    command.Parameters.AddWithValue(":M", If(objSettings.objSelOrder.StrMessage, ""))
                    command.Parameters.AddWithValue(":RT", If(objSettings.objSelOrder.StrRoute, ""))
                    command.Parameters.AddWithValue(":PO", If(objSettings.objSelOrder.StrPONum, ""))
                    command.Parameters.AddWithValue(":SOU", If(objSettings.objSelOrder.StrSource, ""))
                    command.Parameters.AddWithValue(":CR", If(objSettings.objSelOrder.StrDefaultCR, ""))
                    command.Parameters.AddWithValue(":SD", If(objSettings.objSelOrder.StrShipDate, ""))
                    command.Parameters.AddWithValue(":ST", objSettings.objSelOrder.IntStatus)
                    command.Parameters.AddWithValue(":TY", objSettings.objSelOrder.IntType)
                    command.Parameters.AddWithValue(":TOT", objSettings.objSelOrder.DblTotal)
                    ' The key is the selected order's ID; if that is 0, no row matches and nothing
                    ' changes.
                    command.Parameters.AddWithValue(":ID", objSettings.objSelOrder.IntOrderID)
                    command.CommandText = strSQL
                    command.ExecuteNonQuery()
                    command.Dispose()
                    command = Nothing
                    transaction.Commit()
                End Using
                transaction.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(" *** : Couldn't save order :" + mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Sets only the Type column of the selected order's row; both the ID and the new type are
    ''' integers placed into the SQL text by string replacement, and this instance's IntType is not
    ''' changed.
    ''' </summary>
    Public Function ChangeOrderType(ByVal pintType As Integer) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set Type = :T Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                strSQL = strSQL.Replace(":T", pintType)
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Sets only the Message column of the selected order's row: the ID is inlined into the SQL
    ''' text while the message is bound as a parameter, with Nothing stored as an empty string. The
    ''' in-memory StrMessage is not updated, so reload to see the change; the other Change methods
    ''' below follow the same pattern for one column each.
    ''' </summary>
    Public Function ChangeMessage(ByVal pstrMessage As String) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set Message = :M Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                command.Parameters.AddWithValue(":M", If(pstrMessage, ""))
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Updates Route; at export the header builder may still replace it for types 1 to 4.
    ''' </summary>
    Public Function ChangeRoute(ByVal pstr As String) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set Route = :R Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                command.Parameters.AddWithValue(":R", If(pstr, ""))
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Updates PONum; the header record cuts it to 22 characters.
    ''' </summary>
    Public Function ChangePONum(ByVal pstr As String) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set PONum = :PO Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                command.Parameters.AddWithValue(":PO", If(pstr, ""))
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Updates ShipDate; for type 3 the header uses it only when it is exactly six characters.
    ''' </summary>
    Public Function ChangeShipDate(ByVal pstr As String) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set ShipDate = :SD Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                command.Parameters.AddWithValue(":SD", If(pstr, ""))
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Updates Whse, which LoadLines passes to the lines lookup.
    ''' </summary>
    Public Function ChangeWhse(ByVal pstr As String) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set Whse = :W Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                command.Parameters.AddWithValue(":W", If(pstr, ""))
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Updates DefaultCR, which the header turns into a credit route.
    ''' </summary>
    Public Function ChangeReason(ByVal pstr As String) As Boolean
        Try
            Dim strSQL As String = ""
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSQL = " Update Orders Set DefaultCR = :CR Where OrderID = :O "
                strSQL = strSQL.Replace(":O", objSettings.objSelOrder.IntOrderID.ToString)
                command.Parameters.AddWithValue(":CR", If(pstr, ""))
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            AddToLog(mstrError)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Appends the header record and then the detail records to the given file. It appends rather
    ''' than overwrites, so CreateLocalRCVFile must run first to start an empty file. If the lines
    ''' produce no text the method fails, but the header already written stays in the file. The
    ''' directory created is the configured export path, not necessarily the one in the file name
    ''' passed in.
    ''' </summary>
    Public Function SaveToRCVFile(ByVal pstrRCVFilename As String) As Boolean
        Try
            mstrError = ""

            Dim strPath As String = objSettings.strLocalExportPath
            Dim strData As String = ""
            mstrError = ""
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            strData = CreateHeaderRecord()
            System.IO.File.AppendAllText(pstrRCVFilename, strData)
            ' Detail records come from the lines object held now, so LoadLines has to have run for
            ' this order; the type is passed so the lines format for it.
            strData = ObjLines.CreateDetailRecord(mintType)
            If strData.Trim.Length = 0 Then
                Throw New Exception("No lines found on order")
            End If
            System.IO.File.AppendAllText(pstrRCVFilename, strData)
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Builds one fixed-width line: "H", salesrep (6), "00", customer number (6), ship-to (2),
    ''' message (23), create date (6), route (6), PO number (22) and the source, then a line break,
    ''' 75 characters before the break when each value fits. Each field has its own Try, so a
    ''' failure writes blank or zero filler for that field and the rest still follow; a failure
    ''' outside those returns an empty string.
    ''' </summary>
    Private Function CreateHeaderRecord() As String
        Try
            Dim strAttribute As String = ""
            Dim strData As String = "H"
            Try
                ' Reading StrSlsrep applies ValidateSlsrep, so the value written is the configured
                ' default or blank depending on mode.
                strAttribute = StrSlsrep
                strAttribute = strAttribute.PadRight(mintSlsmnNoLength, " ")
                strData += strAttribute
            Catch ex As Exception
                strData += "      "
            End Try
            strData += "00"  'constant a second pos. 0; a constant 2 zeroes (for now)
            Try
                strAttribute = StrCustNum
                ' Customer numbers are right-aligned with leading zeros, e.g. "123" becomes
                ' "000123".
                strAttribute = strAttribute.PadLeft(mintCustNumberLength, "0")
                strData += strAttribute
            Catch ex As Exception
                strData += "000000"
            End Try
            Try
                strAttribute = StrShipTo
                strAttribute = strAttribute.PadRight(mintShipToLength)
                strData += strAttribute
            Catch ex As Exception
                strData += "  "
            End Try
            Try
                Dim strHeaderMessage As String = mstrMessage
                Select Case mintType
                    ' The prefix goes on a copy, so the stored message keeps its text. "SHIP " plus
                    ' a six-character date takes 11 positions, leaving 12 of the 23 for the
                    ' original text.
                    Case 3  'pre-book override message AND shipdate
                        ' Exactly six characters are required, the same width as the create date
                        ' field.
                        If StrShipDate.Trim.Length = 6 Then
                            strHeaderMessage = "SHIP " + StrShipDate + mstrMessage
                        Else
                            strHeaderMessage = "SHIP 000000" + mstrMessage
                        End If
                    Case 0
                    Case 1

                    Case 2

                    Case 4

                    Case 5

                End Select

                ' Cut before padding so the message field is exactly 23 characters.
                If strHeaderMessage.Length > mintMessageLength Then
                    strAttribute = strHeaderMessage.Substring(0, mintMessageLength)
                Else
                    strAttribute = strHeaderMessage
                End If
                strAttribute = strAttribute.PadRight(mintMessageLength)
                strData += strAttribute
            Catch ex As Exception
                strData += "                      "
            End Try
            Try
                ' A stored create date is used only when it is exactly six characters; otherwise
                ' today's date is formatted the same way as on insert.
                If mstrCreateDt.Trim.Length = 6 Then
                    strAttribute = mstrCreateDt
                Else
                    With Now
                        strAttribute = .Month.ToString.PadLeft(2, "0") + .Day.ToString.PadLeft(2, "0") + .Year.ToString.Substring(2, 2)
                    End With
                End If
                strData += strAttribute
            Catch ex As Exception
                strData += "      "
            End Try
            Try
                ' Unlike the message, the route rules change the mstrRoute field itself, so after
                ' a header is built the object holds the rewritten route.
                If mstrRoute = strNull Then mstrRoute = ""
                Select Case IntType
                    Case 1  'credit

                        ' Credit precedence: a one-character DefaultCR gives "CR" plus it, e.g.
                        ' "5" gives "CR5"; else a one-character route is prefixed the same way; a
                        ' three-character route is kept; anything else becomes "CR0".
                        If mstrDefaultCR.Trim.Length = 1 Then
                            mstrRoute = "CR" + mstrDefaultCR
                        Else
                            If mstrRoute.Trim.Length = 1 Then
                                mstrRoute = "CR" + mstrRoute
                            Else
                                If mstrRoute.Trim.Length = 3 Then
                                    'do nothing
                                Else
                                    mstrRoute = "CR0"
                                End If
                            End If
                        End If

                    ' Types 2, 3 and 4 always replace the route with a fixed code; types 0, 5 and
                    ' other values keep the stored route.
                    Case 2 'labels
                        mstrRoute = "LABEL"  'override with default
                    Case 3  'pre-book
                        mstrRoute = "PREBOK"  'override with default
                    Case 4  'retail inventory
                        mstrRoute = "RTLINV"
                    Case 0
                    Case 5

                End Select
                ' Truncated to six and padded, so "LABEL" is written with one trailing space.
                If mstrRoute.Length > mintRouteLength Then
                    strAttribute = mstrRoute.Substring(0, mintRouteLength)
                Else
                    strAttribute = mstrRoute
                End If
                strAttribute = strAttribute.PadRight(mintRouteLength)
                strData += strAttribute
            Catch ex As Exception
                strData += "      "
            End Try
            Try
                ' PO numbers over 22 characters are cut; an empty PO number stays blank except
                ' when gobjSettings.strHostUsername equals one specific value, in which case the
                ' order ID is written in its place.
                If StrPONum.Length > mintPONumberLength Then
                    strAttribute = StrPONum.Substring(0, mintPONumberLength)
                Else
                    If StrPONum.Length = 0 Then
                        strAttribute = ""
                        If gobjSettings.strHostUsername = "900001" Then
                            strAttribute = IntOrderID.ToString
                        End If
                    Else
                        strAttribute = StrPONum
                    End If
                End If
                strAttribute = strAttribute.PadRight(mintPONumberLength)
                strData += strAttribute
            Catch ex As Exception
                strData += "                      "
            End Try

            ' The source is neither padded nor cut, so only a one-character value keeps the record
            ' at its fixed length.
            strData += StrSource       'constant fifth pos. F
            strData += vbNewLine        'return
            Return strData
        Catch ex As Exception
            mstrError = ex.Message()
            Return ("")
        End Try
    End Function

    ''' <summary>
    ''' Marks the order with status 9 instead of removing the row; the lines are not touched. It
    ''' returns True whenever the statement runs, even if no row matched, with only the log telling
    ''' the cases apart.
    ''' </summary>
    Public Function DeleteOrder() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSQL As String = ""
        Try
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()


                strSQL = "Update Orders Set status = 9 Where OrderID = " + mintOrderID.ToString
                command.CommandText = strSQL
                If command.ExecuteNonQuery() = 1 Then
                    AddToLog(" Deleted Order: " + mintOrderID.ToString)
                Else
                    AddToLog(" Couldn't delete Order: " + mintOrderID.ToString)
                End If
                command.Dispose()
            End Using
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : DeleteOrder " + mstrError)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Sends this order alone: empty the local file, write the order into it, hand the file to the
    ''' host server, then set status 2. If writing the order fails, nothing is sent,
    ''' MoveLocalRCVFile returns at once for the empty list, the error is shown in a message box and
    ''' the method still returns True.
    ''' </summary>
    Public Function SendCurrentOrder() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strErrors As String = ""
        Dim strOrdersToSend As String = ""
        Try
            If Not CreateLocalRCVFile() Then
                Throw New Exception("Could not create local RCV file. " + mstrError)
            End If
            ' The path is the export folder plus the configured file name, the same file
            ' CreateLocalRCVFile just emptied.
            If Not SaveToRCVFile(objSettings.strLocalExportPath + "\" + objSettings.strRCVFilename) Then
                strErrors = strErrors + "***Error Order: " & mintOrderID & " (" + Me.StrError + ")" + vbNewLine
            Else
                ' The IDs are kept as a comma-separated string, the form MoveLocalRCVFile parses;
                ' with one order it holds just this ID.
                If strOrdersToSend.Trim.Length = 0 Then
                    strOrdersToSend = IntOrderID
                Else
                    strOrdersToSend += "," & IntOrderID
                End If
            End If
            If strOrdersToSend.Trim.Length > 0 Then
                ' Only attempted when the order was written; a failed send stops before any status
                ' change, so the order can be sent again.
                If Not objSettings.objHostServer.SendLocalRCVFile() Then
                    Throw New Exception("Could not send file. " + mstrError)
                End If
            End If
            ' Reaching this step means the order was transmitted; if setting its status fails the
            ' user is warned, because the order is still below status 2 and could be sent twice.
            If Not MoveLocalRCVFile(strOrdersToSend) Then
                MsgBox("Sent but could not saved to history. To avoid a duplicate orders, you need to delete this order manually. IT HAS BEEN SENT IN")
                Throw New Exception("Sent but could not saved to history. " + mstrError)
            End If
            If strErrors.Trim.Length > 0 Then
                MsgBox(strErrors)
            End If
            Return (True)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : SendCurrentOrder " + mstrError)
            Return (False)
        End Try
    End Function


    ''' <summary>
    ''' Ensures the export folder exists and leaves a zero-length file at the configured name,
    ''' deleting any previous file, so the appends in SaveToRCVFile start from nothing.
    ''' </summary>
    Public Function CreateLocalRCVFile() As Boolean
        Dim strComplete As String = ""
        Try

            If Not System.IO.Directory.Exists(objSettings.strLocalExportPath) Then
                System.IO.Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If
            If System.IO.File.Exists(objSettings.strLocalExportPath + "\" + objSettings.strRCVFilename) Then
                System.IO.File.Delete(objSettings.strLocalExportPath + "\" + objSettings.strRCVFilename)
            End If
            strComplete = ""
            System.IO.File.WriteAllText(objSettings.strLocalExportPath + "\" + objSettings.strRCVFilename, strComplete)


            Return (True)
        Catch ex As Exception
            mstrError = ex.Message()
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Sets status 2 for the listed IDs still below status 2. An empty list returns True without
    ''' touching the database. Each item is parsed as an Integer and written back as text, so only
    ''' digits and commas reach the SQL, e.g. "12, 15" becomes "12,15"; a non-numeric item throws
    ''' and the method returns False. Zero affected rows is logged but still counts as success.
    ''' </summary>
    Public Function MoveLocalRCVFile(ByVal pstrOrdersToSend As String) As Boolean
        Dim blnSuccess As Boolean = False
        Dim strSql As String = ""
        Dim intAffected As Integer = 0
        Try
            If pstrOrdersToSend.Trim.Length = 0 Then
                Return (True)
            End If
            Dim strIDs As New List(Of String)
            For Each strID As String In pstrOrdersToSend.Split(","c)
                strIDs.Add(Integer.Parse(strID.Trim).ToString)
            Next
            Using conn As New SQLiteConnection(objSettings.objDatabase.strConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand()
                strSql = "Update Orders Set Status = 2 Where OrderID in (" + String.Join(",", strIDs) + ") and Status < 2 " 'Status 2 = History
                command.CommandText = strSql
                intAffected = command.ExecuteNonQuery()
                If intAffected > 0 Then
                    AddToLog("Orders moved to history: " + intAffected.ToString)
                Else
                    'option obtains if selected orders were sent and already moved
                    AddToLog("Orders could not be moved: " + intAffected.ToString)
                End If
                command.Dispose()
            End Using
            blnSuccess = True
            Return (blnSuccess)
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : MoveLocalRCVFile " + mstrError)
            Return (False)
        End Try
    End Function
End Class
