' Loads customer rows from the SQLite table CUSTS into a DataTable exposed as dt, connecting with
' objSettings.objDatabase.strConn and choosing the WHERE clause from objSettings.intModeIndex. It
' can then load one customer into objSelCustomer. Each load first replaces dt with an empty table
' and fills it from a single parameterized query. When a customer number is passed, the load
' finishes by calling SelectCustomer, whose outcome becomes the load's return value. The public
' methods report failure by returning False or a default value, putting the exception text in
' strError and appending lines to strLog rather than throwing.
Imports System.Data.SQLite

Public Class clsSQLCustomers
    ''' <summary>
    ''' Holds the message of the most recent failure. Nothing clears it on success, so it can still
    ''' show an old failure after a later call succeeds.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Accumulated log text, one CRLF-terminated line per AddToLog call, kept until ClearLog or the
    ''' strLog setter replaces it.
    ''' </summary>
    Private mstrLog As String = ""

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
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
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so any value is concatenated as its string form.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += (pstrMessage & vbCrLf)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Event DisplayUIMessage(ByVal pstrMessage As String)

    Public Sub New()
        ' Counts constructions in the shared settings object.
        objSettings.intCustomersInstance += 1
        ' Starts with an empty table and an empty selected customer, so dt and objSelCustomer are
        ' not Nothing before the first load.
        If mdt Is Nothing Then mdt = New DataTable
        If mobjSelCustomer Is Nothing Then mobjSelCustomer = New clsSQLCustomer
    End Sub

    Private mdt As DataTable
    Public Property dt() As DataTable
        Get
            Return mdt
        End Get
        Set(ByVal value As DataTable)
            mdt = value
        End Set
    End Property

    Private mintCount As Integer = 0
    ''' <summary>
    ''' Reads the live row count of dt. If dt has been set to Nothing, the exception is caught, its
    ''' text goes to strError and 0 is returned.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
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
    ''' Swaps in a brand-new table with no columns and no rows, so each load builds its schema
    ''' afresh. A reference to the old table obtained earlier through dt still points at the old
    ''' rows.
    ''' </summary>
    Private Function ResetDT() As Boolean

        Try
            If mdt IsNot Nothing Then mdt = Nothing
            mdt = New DataTable
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Adds one column per comma-separated name, with the default String type and the name exactly
    ''' as written, spaces included. A repeated name makes Columns.Add throw; the columns added
    ''' before it remain and False is returned.
    ''' </summary>
    Private Function LoadColumns(ByVal pstrColumns As String) As Boolean

        Try
            Dim xastr() As String = pstrColumns.Split(",")
            For intI As Integer = 0 To xastr.Length - 1
                mdt.Columns.Add(xastr(intI))
            Next
            Return True
        Catch ex As Exception
            AddToLog(ex.Message)
            Return False
        End Try

    End Function

    Private Function AddInParameters(ByVal pcmd As SQLiteCommand, ByVal pstrList As String) As String
        Dim xlst As New System.Collections.Generic.List(Of String)
        Dim intI As Integer = 0
        For Each strItem As String In pstrList.Split(","c)
            Dim strValue As String = strItem.Trim.Trim("'"c).Trim
            If strValue.Length > 0 Then
                Dim strName As String = "@corpnum" & intI.ToString
                pcmd.Parameters.AddWithValue(strName, strValue)
                xlst.Add(strName)
                intI += 1
            End If
        Next
        Return String.Join(",", xlst.ToArray)
    End Function

    Private mobjSelCustomer As clsSQLCustomer
    Public Property objSelCustomer() As clsSQLCustomer
        Get
            Return mobjSelCustomer
        End Get
        Set(ByVal value As clsSQLCustomer)
            mobjSelCustomer = value
        End Set
    End Property

    Private mstrProblemCount As String = ""
    Private mintProblemCount As Integer = 0

    ''' <summary>
    ''' Uses the same three modes as LoadCustomers, with one difference. In mode 0 without
    ''' pblnShowAll, and in mode 2, the filter also lets in every customer for which the price
    ''' subquery counts at least one row. Mode 1 and the show-all query match LoadCustomers.
    ''' </summary>
    Public Function LoadCustomersWithPricing(ByVal pblnShowAll As Boolean, ByVal pstrCustNum As String) As Boolean

        Dim blnReturn As Boolean = False
        Dim xcmd As SQLiteCommand
        Dim xdr As SQLiteDataReader
        Dim xcnn As SQLiteConnection
        Dim strCmdText As String = ""

        Try
            ResetDT()

            xcnn = New SQLiteConnection(objSettings.objDatabase.strConn)
            Using xcnn
                xcnn.Open()
                xcmd = xcnn.CreateCommand
                With xcmd
                    ' NameNum, added by every query below, is Customer, a colon, Num and a tab,
                    ' then "($)" when the price subquery counts any rows, then another tab. Acme
                    ' with Num 100 and prices gives "Acme:100<tab>($)<tab>"; without prices it
                    ' gives "Acme:100<tab><tab>".
                    Dim strColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep"

                    '***
                    '*** Determine the Select Mode and execute the appropriate query
                    '*** 0 = Normal, 1 = Customer no mode, 2 = Corporate Mode
                    Select Case objSettings.intModeIndex
                        Case 0
                            ' Show-all drops the sales rep and pstrCustNum filters from the query;
                            ' pstrCustNum is still used afterwards to select a customer.
                            If pblnShowAll = True Then
                                strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS ORDER BY CUSTOMER " & _
                                    ""
                            Else
                                If pstrCustNum.Trim.Length > 0 Then
                                    strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE SLSREP = @slsrep or Num = @custnum or (select count(*) from price where custnum = num)>0 ORDER BY CUSTOMER " & _
                                        ""
                                    .Parameters.AddWithValue("@custnum", pstrCustNum.Trim)
                                Else
                                    strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE SLSREP = @slsrep or (select count(*) from price where custnum = num)>0 ORDER BY CUSTOMER " & _
                                        ""
                                End If
                                ' Added in both branches after the text is chosen. Parameters are
                                ' bound by name, so the order in which they are added does not
                                ' matter.
                                .Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                            End If
                            Exit Select
                        Case 1
                            strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE Num = @custno ORDER BY CUSTOMER " & _
                                ""
                            .Parameters.AddWithValue("@custno", objSettings.strCustNo.Trim)
                            Exit Select
                        Case 2
                            Dim strTemp As String = objSettings.strCorpCustNos.Trim

                            '*** Check for the special case of a extra comma error
                            If strTemp.EndsWith(",") = True Then
                                strTemp = strTemp.Substring(0, strTemp.Length - 1)
                            End If
                            strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE Num IN (" & AddInParameters(xcmd, strTemp) & ") or (select count(*) from price where custnum = num)>0 ORDER BY CUSTOMER " & _
                                ""
                            Exit Select
                    End Select
                    .CommandText = strCmdText
                    ' After ResetDT the table has no columns, so DataTable.Load creates them from
                    ' the reader's schema, NameNum included.
                    xdr = .ExecuteReader

                    mdt.Load(xdr)
                    AddToLog(" Loaded: " & mdt.Rows.Count)
                    ' Disposes the command before the Using block closes the connection.
                    .Dispose()
                End With
            End Using

            ' The list stays loaded even when this selection fails; the method then returns False,
            ' with strError set by SelectCustomer.
            If pstrCustNum.Trim.Length > 0 Then
                Return SelectCustomer(pstrCustNum)
            Else
                Return True
            End If
        Catch ex As Exception
            ' The error text is overwritten, not appended. The log line carries the same
            ' "LoadCustomers" label in all three loaders.
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Mode 0 lists every customer when pblnShowAll is set; otherwise it lists the customers of
    ''' objSettings.strSlsmnNo, plus pstrCustNum when it is not blank. Mode 1 lists only
    ''' objSettings.strCustNo, and mode 2 lists the customers named in objSettings.strCorpCustNos.
    ''' For any other mode, no case sets the command text.
    ''' </summary>
    Public Function LoadCustomers(ByVal pblnShowAll As Boolean, ByVal pstrCustNum As String) As Boolean

        Dim blnReturn As Boolean = False
        Dim xcmd As SQLiteCommand
        Dim xdr As SQLiteDataReader
        Dim xcnn As SQLiteConnection
        Dim strCmdText As String = ""

        Try
            ResetDT()

            xcnn = New SQLiteConnection(objSettings.objDatabase.strConn)
            Using xcnn
                xcnn.Open()
                xcmd = xcnn.CreateCommand
                With xcmd
                    Dim strColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep"

                    '***
                    '*** Determine the Select Mode and execute the appropriate query
                    '*** 0 = Normal, 1 = Customer no mode, 2 = Corporate Mode
                    Select Case objSettings.intModeIndex
                        Case 0
                            If pblnShowAll = True Then
                                strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS ORDER BY CUSTOMER " & _
                                    ""
                            Else
                                If pstrCustNum.Trim.Length > 0 Then
                                    strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE SLSREP = @slsrep or Num = @custnum ORDER BY CUSTOMER " & _
                                        ""
                                    .Parameters.AddWithValue("@custnum", pstrCustNum.Trim)
                                Else
                                    strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE SLSREP = @slsrep ORDER BY CUSTOMER " & _
                                        ""
                                End If
                                .Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                            End If
                            Exit Select
                        Case 1
                            strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE Num = @custno ORDER BY CUSTOMER " & _
                                ""
                            .Parameters.AddWithValue("@custno", objSettings.strCustNo.Trim)
                            Exit Select
                        Case 2
                            Dim strTemp As String = objSettings.strCorpCustNos.Trim

                            '*** Check for the special case of a extra comma error
                            If strTemp.EndsWith(",") = True Then
                                strTemp = strTemp.Substring(0, strTemp.Length - 1)
                            End If
                            strCmdText = "SELECT " & strColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE Num IN (" & AddInParameters(xcmd, strTemp) & ") ORDER BY CUSTOMER " & _
                                ""
                            Exit Select
                    End Select
                    .CommandText = strCmdText
                    xdr = .ExecuteReader

                    mdt.Load(xdr)
                    AddToLog(" Loaded: " & mdt.Rows.Count)
                    .Dispose()
                End With
            End Using

            If pstrCustNum.Trim.Length > 0 Then
                Return SelectCustomer(pstrCustNum)
            Else
                Return True
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the same rows as LoadCustomers, but copies them by hand into String columns created by
    ''' LoadColumns, instead of letting DataTable.Load infer the schema.
    ''' </summary>
    Public Function LoadCustomersOLD(ByVal pblnShowAll As Boolean, ByVal pstrCustNum As String) As Boolean

        Dim blnReturn As Boolean = False
        Dim xcmd As SQLiteCommand
        Dim xdr As SQLiteDataReader
        Dim xcnn As SQLiteConnection
        Dim strCmdText As String = ""

        Try
            ResetDT()

            xcnn = New SQLiteConnection(objSettings.objDatabase.strConn)
            Using xcnn
                xcnn.Open()
                xcmd = xcnn.CreateCommand
                With xcmd
                    Dim strColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep,NameNum"
                    Dim strSelectedColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep"
                    '***
                    '*** Determine the Select Mode and execute the appropriate query
                    '*** 0 = Normal, 1 = Customer no mode, 2 = Corporate Mode
                    Select Case objSettings.intModeIndex
                        Case 0
                            If pblnShowAll = True Then
                                strCmdText = "SELECT " & strSelectedColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS ORDER BY CUSTOMER " & _
                                    ""
                            Else
                                If pstrCustNum.Trim.Length > 0 Then
                                    strCmdText = "SELECT " & strSelectedColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE SLSREP = @slsrep or Num = @custnum ORDER BY CUSTOMER " & _
                                        ""
                                    .Parameters.AddWithValue("@custnum", pstrCustNum.Trim)
                                Else
                                    strCmdText = "SELECT " & strSelectedColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE SLSREP = @slsrep ORDER BY CUSTOMER " & _
                                        ""
                                End If
                                .Parameters.AddWithValue("@slsrep", objSettings.strSlsmnNo.Trim)
                            End If
                            Exit Select
                        Case 1
                            strCmdText = "SELECT " & strSelectedColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE Num = @custno ORDER BY CUSTOMER " & _
                                ""
                            .Parameters.AddWithValue("@custno", objSettings.strCustNo.Trim)
                            Exit Select
                        Case 2
                            ' The corporate list is passed without removing a trailing comma;
                            ' AddInParameters skips the empty last piece in any case.
                            strCmdText = "SELECT " & strSelectedColumns & ", ( customer || ':' || Num || '" & Chr(9) & "' || case (select count(*) from price where custnum = num) when 0 then '' else '($)' end || '" & Chr(9) & "' ) as NameNum FROM CUSTS WHERE Num IN (" & AddInParameters(xcmd, objSettings.strCorpCustNos.Trim) & ") ORDER BY CUSTOMER " & _
                                ""
                            Exit Select
                    End Select
                    .CommandText = strCmdText
                    xdr = .ExecuteReader
                    ' The columns must exist before rows are built. The order of names in
                    ' strColumns decides both the column order and which reader field fills each
                    ' column.
                    LoadColumns(strColumns)
                    While xdr.Read
                        Dim xrow As DataRow = mdt.NewRow
                        For intI As Integer = 0 To strColumns.Split(",").Length - 1
                            ' Copies by name: column intI gets the reader field with the same
                            ' name, so Num goes to column 0 and NameNum to column 7.
                            xrow(intI) = xdr(strColumns.Split(",")(intI))
                        Next
                        mdt.Rows.Add(xrow)

                    End While
                    AddToLog(" Loaded: " & mdt.Rows.Count)
                    .Dispose()
                End With
            End Using

            If pstrCustNum.Trim.Length > 0 Then
                Return SelectCustomer(pstrCustNum)
            Else
                Return True
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(" *** : LoadCustomers " & mstrError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads pstrCustNum into objSelCustomer, creating it first if it was set to Nothing. A False
    ''' from LoadCustomer is turned into an exception so that one catch handles both failures,
    ''' leaving strError as "failed to load". The result is True only when the load succeeded.
    ''' </summary>
    Public Function SelectCustomer(ByVal pstrCustNum As String) As Boolean

        Try
            If mobjSelCustomer Is Nothing Then mobjSelCustomer = New clsSQLCustomer
            If mobjSelCustomer.LoadCustomer(pstrCustNum) = False Then Throw New Exception("failed to load")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class
