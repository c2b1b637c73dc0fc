' Gives access to the void records for the customer of the selected order. ClearVoidsTable,
' LoadVoidsFromFile, LoadVoidsCountFromDB and intCount delegate to objSettings.objDatabase and
' turn its failures into False or 0, with the message in strError. LoadVoids instead queries
' SQLite itself, joining the Voids rows for the order's store to items, that order's lines and the
' customer's prices. It fills this instance's mdtVoids, which dtVoids and intVoidsCount expose.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SQLite

Public Class clsDEPVoids

    Private mstrError As String = ""              'to store the latest error message
    Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Private mstrMessage As String = ""            'to store the latest message
    Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    Private mstrLog As String = ""                'to store the log message

    Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
        End Set
    End Property

    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Read from objSettings at creation, so a later change to strDOVoidsPathFile is not seen by
    ''' LoadVoidsFromFile. objSettings must exist first, because this initializer runs outside the
    ''' constructor's Try.
    ''' </summary>
    Private mstrVoidsPathFile As String = objSettings.strDOVoidsPathFile
    Private mdtVoids As DataTable
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsDEPVoids : New.")
            ' The counter is shared through objSettings and rises once per construction; Cleanup
            ' only logs and does not lower it.
            objSettings.intVoidsInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try

    End Sub
    Public Sub Cleanup()
        Try
            AddToLog("clsDEPVoids : Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Function ClearVoidsTable() As Boolean
        Try
            'Clear the voids table of all records
            If Not objSettings.objDatabase.ClearVoids Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If

            ClearVoidsTable = True
        Catch ex As Exception
            mstrError = ex.Message
            ClearVoidsTable = False
        End Try
    End Function

    Public Function LoadVoidsFromFile() As Boolean
        Try
            'Load the voids table from the voids file

            If Not objSettings.objDatabase.LoadVoidsFromFile(mstrVoidsPathFile) Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If

            LoadVoidsFromFile = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadVoidsFromFile = False
        End Try
    End Function

    Public Function LoadVoidsCountFromDB() As Boolean
        Try
            If Not objSettings.objDatabase.LoadVoidsCountFromDB Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If

            LoadVoidsCountFromDB = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadVoidsCountFromDB = False
        End Try
    End Function
    ''' <summary>
    ''' Reflects the database object's intVoidsLines. This can differ from intVoidsCount, which
    ''' counts the rows in this instance's own table after LoadVoids.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            'Purpose : Return the Voids table number lines in the counter file

            Try
                'Return the number of voids in the Voids Table
                intCount = objSettings.objDatabase.intVoidsLines

            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property

    Public Property dtVoids As DataTable
        Get
            dtVoids = mdtVoids
        End Get
        Set(value As DataTable)
            mdtVoids = value
        End Set
    End Property

    ''' <summary>
    ''' Before the first LoadVoids, dtVoids is Nothing, so reading Rows throws and the result is 0
    ''' with the message in strError.
    ''' </summary>
    Public ReadOnly Property intVoidsCount As Integer
        Get
            Try
                intVoidsCount = dtVoids.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                intVoidsCount = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Always ends with a new table that has no columns, so each load takes its schema from the
    ''' reader. A table that a caller obtained earlier through dtVoids keeps its rows.
    ''' </summary>
    Private Function ResetDT() As Boolean
        'purpose:   Reset the voids Datatable


        Try
            'make new datatables
            If mdtVoids IsNot Nothing Then
                mdtVoids = Nothing
            End If
            mdtVoids = New DataTable

            ResetDT = True
        Catch ex As Exception
            AddToLog(ex.Message)
            ResetDT = False
        End Try
    End Function
    ''' <summary>
    ''' Requires objSettings.objSelOrder to be set, since the query reads its order ID, customer
    ''' number and warehouse. It returns True only when the query ran and its rows were loaded into
    ''' mdtVoids.
    ''' </summary>
    Public Function LoadVoids() As Boolean
        'Purpose:   Load the Void DescenentItems data view for the selected Voids customer based on store 
        Dim returnValue As Boolean = False
        Dim strSQL As String = ""
        Dim objcmd As System.Data.SQLite.SQLiteCommand = Nothing
        Try
            ResetDT()

            Dim sqlDR As SQLiteDataReader
            Using cnn As New SQLiteConnection(objSettings.objDatabase.strConn)
                cnn.Open()
                objcmd = cnn.CreateCommand()

                ' Qty is 0 when the item has no line on the order. Unit is the line's unit unless
                ' that is 0 or missing, in which case StdSell is used: a line with Unit 2 keeps 2,
                ' while Unit 0 or no line gives StdSell.
                strSQL = "select ifNull(L.Qty,0) as Qty, ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit "
                ' SSPrice takes the price column matching StdSell, so StdSell 3 reads P.U3Price;
                ' any other StdSell, or no price row, gives 0.
                strSQL += ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice "
                strSQL += ", ifNull(P.U1Retail,0) as Retail "
                strSQL += ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4 "
                strSQL += ",I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand "
                strSQL += ",I.PHNum "
                strSQL += "from Voids V "
                ' An inner join, so a void whose SKU matches no item is dropped, while the left
                ' joins below keep items that lack an order line or price row.
                strSQL += "join items I on (I.ItemNum = V.SKU) "
                strSQL += "left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.IntOrderID.ToString & "  and L.ItemNum =I.ItemNum) "
                ' The store is matched by number, as clsSQLCustomer.LoadVoidsReport does, so store
                ' 123 lists for customer 000123.
                strSQL += "left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum) "
                strSQL += "Where V.StoreID = @StoreID and I.Whse = @Whse "

                objcmd.CommandText = strSQL
                objcmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.StrCustNum)
                ' A customer number that CLng cannot convert, such as an empty string, throws
                ' here, so LoadVoids returns False and logs the message.
                objcmd.Parameters.AddWithValue("@StoreID", CLng(objSettings.objSelOrder.StrCustNum))
                objcmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.StrWhse)

                sqlDR = objcmd.ExecuteReader()
                Using sqlDR
                    ' Load takes its columns from the reader, named by the aliases Qty, Unit,
                    ' SSPrice and Retail and by the item column names.
                    mdtVoids.Load(sqlDR)
                End Using

                AddToLog(" Loaded: " & mdtVoids.Rows.Count)

                ' Disposing and clearing the command inside the Using leaves the Finally to
                ' dispose it only when an exception skipped this point.
                objcmd.Dispose()
                objcmd = Nothing
            End Using

            returnValue = True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadVoids " & mstrError)
            returnValue = False
        Finally
            If objcmd IsNot Nothing Then objcmd.Dispose()
        End Try

        Return returnValue
    End Function


End Class
