' Keeps a grid of orders from a SQLite database in a shared DataTable and moves single orders or
' selected rows through numeric status values, file export and upload. The load methods refill mdt
' from the COGrid, HOGrid or TOGrid views. SendCurrentOrders and CreateFileForCurrentOrders then
' walk that same table and act on rows whose Selected column reads "1". Each database method opens
' its own connection from objSettings.objDatabase.strConn and reports through strError and the
' accumulated log. Status changes and copies also raise DisplayUIMessage. A send must run
' CreateLocalRCVFile, then each order's SaveToRCVFile, then the host upload, then
' MoveLocalRCVFile.
Imports System.Data.SQLite
Imports System.IO

Public Class clsSQLOrders

	''' <summary>
	''' Holds the message of the most recent failure. It is overwritten on each failure and cleared
	''' only by SendLocalRCVFile, so a stale value can remain after a later success.
	''' </summary>
	Private mstrError As String = ""
	Public Property strError() As String
		Get
			strError = mstrError
		End Get
		Set(ByVal Value As String)
			mstrError = Value
		End Set
	End Property
	''' <summary>
	''' Filled by CreateLocalRCVFile with the steps it took. It is reset to empty at the start of
	''' CreateLocalRCVFile and SendLocalRCVFile.
	''' </summary>
	Private mstrMessage As String = ""
	Public Property strMessage() As String
		Get
			strMessage = mstrMessage
		End Get
		Set(ByVal Value As String)
			mstrMessage = Value
		End Set
	End Property
	''' <summary>
	''' Grows by one line for each AddToLog call until ClearLog empties it.
	''' </summary>
	Private mstrLog As String = ""
	Public Property strLog() As String
		Get
			strLog = mstrLog
		End Get
		Set(ByVal Value As String)
			mstrLog = Value
		End Set
	End Property

	Public Function ClearLog() As Boolean
		Try
			mstrLog = ""
			Return True
		Catch mException As Exception
			mstrError = mException.Message
			Return False
		End Try
	End Function
	''' <summary>
	''' The parameter has no type, so it is an Object. The &amp; operator turns numbers or other
	''' values into text before each entry is ended with vbNewLine.
	''' </summary>
	Private Sub AddToLog(pstrMessage)

		Try
			mstrLog += pstrMessage & vbNewLine

		Catch mException As Exception
			mstrError = mException.Message
		End Try

	End Sub

	''' <summary>
	''' Adds one to the shared instance counter on every construction. The guards make sure intCount
	''' and the load methods always start with a table and a selected-order object.
	''' </summary>
	Public Sub New()
		objSettings.intOrdersInstance += 1
		If mdt Is Nothing Then mdt = New DataTable
		If mobjSelOrder Is Nothing Then mobjSelOrder = New ClsSQLOrder
	End Sub

	''' <summary>
	''' Carries the same text these methods write to the log, so a form can show progress without
	''' reading strLog.
	''' </summary>
	Public Event DisplayUIMessage(ByVal pstrMessage As String)

	Private mdt As DataTable
	Public Property dt() As DataTable
		Get
			dt = mdt
		End Get
		Set(ByVal Value As DataTable)
			mdt = Value
		End Set
	End Property
	Private mintCount As Integer = 0
	''' <summary>
	''' Reads the live row count of whatever table dt holds. If a caller sets dt to Nothing, the
	''' exception is caught and 0 is returned.
	''' </summary>
	Public ReadOnly Property intCount() As Integer
		Get
			Try
				Return dt.Rows.Count
			Catch mException As Exception
				mstrError = mException.Message
				Return 0
			End Try
		End Get
	End Property
	Private mstrProblemCount As String = ""
	Private mintProblemCount As Integer = 0

	''' <summary>
	''' A fresh table keeps the columns of an earlier load from mixing with the next one. A caller
	''' that saved the old dt reference still holds the old table.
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
	''' Adds one String-typed column for each comma-separated name, in the order given. A repeated
	''' name throws, the exception is caught and False is returned, and only the columns before the
	''' repeat remain.
	''' </summary>
	Private Function LoadColumns(ByVal pstrColumns As String) As Boolean

		Try
			Dim arrColumns As String() = pstrColumns.Split(",")

			For i As Integer = 0 To arrColumns.Length - 1
				mdt.Columns.Add(arrColumns(i))
			Next

			Return True
		Catch ex As Exception
			AddToLog(ex.Message)
			Return False
		End Try

	End Function
	Private mobjSelOrder As ClsSQLOrder
	Public Property objSelOrder() As ClsSQLOrder
		Get
			objSelOrder = mobjSelOrder
		End Get
		Set(ByVal value As ClsSQLOrder)
			mobjSelOrder = value
		End Set
	End Property
	''' <summary>
	''' DataTable.Load takes its column names and types from the reader's schema. Columns here
	''' therefore follow the database types, not the String columns the other loaders build. An
	''' empty view still returns True with zero rows.
	''' </summary>
	Public Function LoadCurrentOrders() As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			ResetDT()
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand
				Dim drwData As SQLiteDataReader


				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				strSQL = "Select Selected,SR,CustNum,Customer,OrderID,Created,Type,OrderType,LineCnt,QtyCnt from COGrid order by orderid desc "

				cmdSql.CommandText = strSQL
				drwData = cmdSql.ExecuteReader()
				mdt.Load(drwData)
				AddToLog(" Loaded: " & mdt.Rows.Count)

				cmdSql.Dispose()

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : LoadCurrentOrders " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
	''' <summary>
	''' Runs the same query as LoadCurrentOrders but builds every row by hand into String columns
	''' from LoadColumns. Values are copied by position, and this works because the fresh table gets
	''' its columns in the same order as the list.
	''' </summary>
	Public Function LoadCurrentOrdersSave() As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			ResetDT()
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand
				Dim drwData As SQLiteDataReader


				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				Dim strColumns As String = "Selected,SR,CustNum,Customer,OrderID,Created,Type,OrderType,LineCnt,QtyCnt"
				strSQL = "Select " + strColumns + " from COGrid order by orderid desc "

				cmdSql.CommandText = strSQL
				drwData = cmdSql.ExecuteReader()
				LoadColumns(strColumns)
				While drwData.Read()
					Dim mdtRow As DataRow = mdt.NewRow
					' Index i names both the target column and the reader field. For example, i =
					' 4 gives "OrderID" for both.
					For i = 0 To strColumns.Split(",").Length - 1
						mdtRow(i) = drwData(strColumns.Split(",")(i))
					Next
					mdt.Rows.Add(mdtRow)
				End While
				AddToLog(" Loaded: " & mdt.Rows.Count)

				cmdSql.Dispose()
				cmdSql = Nothing

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : LoadCurrentOrders " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function

	''' <summary>
	''' Sets status 0 whatever the current status is, unlike ReadyToSend, which checks the old
	''' status. A True result means the statement ran, not that a row changed.
	''' </summary>
	Public Function PlaceOnHold(ByVal pintOrderID As Integer) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				' The ID is an Integer, so ToString yields only digits and an optional sign.
				strSQL = "Update Orders Set status = 0 Where OrderID = " + pintOrderID.ToString

				cmdSql.CommandText = strSQL
				If cmdSql.ExecuteNonQuery = 1 Then
					AddToLog("Order placed on hold and will not be sent: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage("Order placed on hold and will not be sent: " & pintOrderID.ToString)
				Else
					AddToLog("Order placed on hold and will not be sent: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage("Order placed on hold and will not be sent: " & pintOrderID.ToString)
				End If

				cmdSql.Dispose()

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : PlaceOnHold " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : PlaceOnHold " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
	''' <summary>
	''' Moves an order only from status 0 to status 1. A missing ID or any other status affects no
	''' rows, shows the "not ready" message and still returns True.
	''' </summary>
	Public Function ReadyToSend(ByVal pintOrderID As Integer) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				strSQL = "Update Orders Set Status = 1 Where Status = 0 and OrderID = " + pintOrderID.ToString

				cmdSql.CommandText = strSQL
				If cmdSql.ExecuteNonQuery = 1 Then
					AddToLog("Order ready to send: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage("Order ready to send: " & pintOrderID.ToString)
				Else
					AddToLog("Order is not ready to send: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage("Order is not ready to send: " & pintOrderID.ToString)
				End If

				cmdSql.Dispose()

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : ReadyToSend " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : ReadyToSend " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn

	End Function
	''' <summary>
	''' Moves one order from status 1 to status 2. Orders in any other status are left alone and the
	''' "could not be moved" message is shown.
	''' </summary>
	Public Function MoveToHistory(ByVal pintOrderID As Integer) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				strSQL = "Update Orders Set Status = 2 Where Status = 1 and OrderID = " + pintOrderID.ToString

				cmdSql.CommandText = strSQL
				If cmdSql.ExecuteNonQuery = 1 Then
					AddToLog("Order moved to history: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage("Order moved to history: " & pintOrderID.ToString)
				Else
					AddToLog("Order could not be moved: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage("Order could not be moved: " & pintOrderID.ToString)
				End If

				cmdSql.Dispose()

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : MoveToHistory " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : MoveToHistory " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
	''' <summary>
	''' Marks the order with status 9 instead of removing it, and leaves its order lines untouched.
	''' </summary>
	Public Function DeleteOrder(ByVal pintOrderID As Integer) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				strSQL = "Update Orders Set status = 9 Where OrderID = " + pintOrderID.ToString

				cmdSql.CommandText = strSQL
				If cmdSql.ExecuteNonQuery = 1 Then
					AddToLog(" Deleted Order: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage(" Deleted Order: " & pintOrderID.ToString)
				Else
					AddToLog(" Couldn't delete Order: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage(" Couldn't delete Order: " & pintOrderID.ToString)
				End If

				cmdSql.Dispose()

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : DeleteOrder " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : DeleteOrder " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
	''' <summary>
	''' Needs a table loaded with Selected and OrderID columns. A failing order gets Selected reset
	''' to "0" and its problem recorded, and the loop goes on to the rest. For example, if 101 and
	''' 103 write fine and 102 fails in LoadLines, the file holds 101 and 103 and the list reads
	''' "101,103". Both are then uploaded and set to status 2, after which the 102 problem is thrown
	''' and the method returns False.
	''' </summary>
	Public Function SendCurrentOrders() As Boolean
		Dim blnReturn As Boolean = False
		Dim strProblems As String = ""
		Try

			Dim mobjCurrentOrder As ClsSQLOrder
			Dim strSendOrderIDS As String = ""
			' Starting from an empty file matters because SaveToRCVFile writes into this file for
			' each order. Without it, content from an earlier run would be sent again.
			If Not CreateLocalRCVFile() Then
				Throw New Exception("Could not create local RCV file. " & mstrError)
			End If
			For intRow = 0 To mdt.Rows.Count - 1
				' Comparing text lets the test work whether Selected came in as an integer through
				' Load or as a String through LoadColumns.
				If mdt.Rows(intRow)("Selected").ToString = "1" Then

					mobjCurrentOrder = New ClsSQLOrder
					If mobjCurrentOrder.LoadOrder(mdt.Rows(intRow)("OrderID").ToString) Then
						If mobjCurrentOrder.LoadLines() Then
							If Not mobjCurrentOrder.SaveToRCVFile(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename) Then
								mdt.Rows(intRow)("Selected") = "0"
								strProblems += "***Error Order: " & mdt.Rows(intRow)("OrderID").ToString & " (" & mobjCurrentOrder.StrError & ")" + vbNewLine
							Else
								' The first ID goes in without a leading comma, so
								' MoveLocalRCVFile can split the list cleanly.
								If strSendOrderIDS.Trim.Length = 0 Then
									strSendOrderIDS = mobjCurrentOrder.IntOrderID
								Else
									strSendOrderIDS += "," & mobjCurrentOrder.IntOrderID
								End If
							End If
						Else
							mdt.Rows(intRow)("Selected") = "0"
							strProblems += "***Error Order: " & mdt.Rows(intRow)("OrderID").ToString & " (" & mobjCurrentOrder.ObjLines.strError & ")" + vbNewLine
						End If
					Else
						mdt.Rows(intRow)("Selected") = "0"
						strProblems += "***send order " & mdt.Rows(intRow)("OrderID").ToString + vbNewLine
					End If
					mobjCurrentOrder = Nothing
				End If
			Next
			If strSendOrderIDS.Trim.Length > 0 Then
				' The upload is skipped when no order was written, so an empty file is never sent.
				If Not objSettings.objHostServer.SendLocalRCVFile() Then
					Throw New Exception("Could not send file. " & mstrError)
				End If
			End If
			' Runs even when nothing was written, because MoveLocalRCVFile returns True at once
			' for an empty list.
			If Not MoveLocalRCVFile(strSendOrderIDS) Then
				Throw New Exception("Sent but could not save to history. " & mstrError)
			End If
			' Problems are raised only after the good orders have been uploaded and moved. False
			' with a message box can therefore still mean a partial send.
			If strProblems.Trim.Length > 0 Then
				Throw New Exception(strProblems.Trim)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			AddToLog(" *** : SendCurrentOrders " & mstrError)
			MsgBox(" *** : SendCurrentOrders " & mstrError, MsgBoxStyle.Critical, "DAC Express - Failed to Send")
			blnReturn = False
		End Try

		Return blnReturn
	End Function
	''' <summary>
	''' Makes sure the export folder exists, removes any earlier file and writes a zero-length one.
	''' The path is the export folder and file name joined with a backslash.
	''' </summary>
	Public Function CreateLocalRCVFile() As Boolean
		Dim blnReturn As Boolean
		Dim strdata As String = ""
		Try
			mstrMessage = ""
			If Not Directory.Exists(objSettings.strLocalExportPath) Then
				mstrMessage += "Creating Directory. "

				Directory.CreateDirectory(objSettings.strLocalExportPath)

			End If
			If File.Exists(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename) Then
				mstrMessage += "File exists so delete it. "
				File.Delete(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename)
			End If
			strdata = ""
			File.WriteAllText(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename, strdata)
			mstrMessage += "Create an empty file. "

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try
		Return blnReturn


	End Function
	''' <summary>
	''' Clears both messages first, so after a failure strError holds only the host server's error
	''' text.
	''' </summary>
	Public Function SendLocalRCVFile() As Boolean
		Dim blnReturn As Boolean

		Try
			mstrMessage = ""
			mstrError = ""
			If Not objSettings.objHostServer.SendLocalRCVFile() Then
				Throw New Exception(objSettings.objHostServer.strError)
			End If

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False
		End Try

		Return blnReturn
	End Function
	Public Function MoveLocalRCVFile(ByVal pstrOrdersToSend As String) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Dim intRowCount As Integer = 0
		Try
			' An empty list means nothing was sent, so the database is not touched.
			If pstrOrdersToSend.Trim.Length = 0 Then Return True

			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand

				Dim arrOrderIDs As String() = pstrOrdersToSend.Split(",")
				Dim lstParams As New List(Of String)
				For intID As Integer = 0 To arrOrderIDs.Length - 1
					lstParams.Add("@OrderID" & intID)
					cmdSql.Parameters.AddWithValue("@OrderID" & intID, CInt(arrOrderIDs(intID).Trim))
				Next
				' The Status = 1 filter leaves orders that were held, already moved or deleted
				' unchanged. The row count can therefore be lower than the number of IDs.
				strSQL = "Update Orders Set Status = 2 Where OrderID in (" + String.Join(",", lstParams) + ") and Status = 1 "
				cmdSql.CommandText = strSQL
				intRowCount = cmdSql.ExecuteNonQuery
				' A count of zero is reported but still ends in True.
				If intRowCount > 0 Then
					AddToLog("Orders moved to history: " & intRowCount.ToString)
					RaiseEvent DisplayUIMessage("Orders moved to history: " & intRowCount.ToString)
				Else
					AddToLog("Orders could not be moved: " & intRowCount.ToString)
					RaiseEvent DisplayUIMessage("Order could not be moved: " & intRowCount.ToString)
				End If

				cmdSql.Dispose()

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : MoveLocalRCVFile " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : MoveLocalRCVFile " & mstrError)

			blnReturn = False
		End Try

		Return blnReturn
	End Function
	''' <summary>
	''' Repeats the writing half of SendCurrentOrders: it builds the local file from selected rows
	''' and resets Selected on failures. It does not upload the file or change any status.
	''' </summary>
	Public Function CreateFileForCurrentOrders() As Boolean
		Dim blnReturn As Boolean = False
		Dim strProblems As String = ""
		Try

			Dim mobjCurrentOrder As ClsSQLOrder
			Dim strSendOrderIDS As String = ""
			If Not CreateLocalRCVFile() Then
				Throw New Exception("Could not create local RCV file. " & mstrError)
			End If
			For intRow = 0 To mdt.Rows.Count - 1
				If mdt.Rows(intRow)("Selected").ToString = "1" Then

					mobjCurrentOrder = New ClsSQLOrder
					If mobjCurrentOrder.LoadOrder(mdt.Rows(intRow)("OrderID").ToString) Then
						If mobjCurrentOrder.LoadLines() Then
							If Not mobjCurrentOrder.SaveToRCVFile(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename) Then
								mdt.Rows(intRow)("Selected") = "0"
								strProblems += "***Error Order: " & mdt.Rows(intRow)("OrderID").ToString & " (" & mobjCurrentOrder.StrError & ")" + vbNewLine
							Else
								If strSendOrderIDS.Trim.Length = 0 Then
									strSendOrderIDS = mobjCurrentOrder.IntOrderID
								Else
									strSendOrderIDS += "," & mobjCurrentOrder.IntOrderID
								End If
							End If
						Else
							mdt.Rows(intRow)("Selected") = "0"
							strProblems += "***Error Order: " & mdt.Rows(intRow)("OrderID").ToString & " (" & mobjCurrentOrder.ObjLines.strError & ")" + vbNewLine
						End If
					Else
						mdt.Rows(intRow)("Selected") = "0"
						strProblems += "***send order " & mdt.Rows(intRow)("OrderID").ToString + vbNewLine
					End If
					mobjCurrentOrder = Nothing
				End If
			Next

			If strProblems.Trim.Length > 0 Then
				Throw New Exception(strProblems.Trim)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			AddToLog(" *** : CreateFileForCurrentOrders " & mstrError)
			MsgBox(" *** : CreateFileForCurrentOrders " & mstrError, MsgBoxStyle.Critical, "DAC Express - Failed to Create")
			blnReturn = False
		End Try

		Return blnReturn
	End Function
	''' <summary>
	''' Reads from HOGrid. The column list has no OrderType, so the table has nine String columns
	''' filled the same way as in LoadCurrentOrdersSave.
	''' </summary>
	Public Function LoadHistoryOrders() As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			ResetDT()
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand
				Dim drwData As SQLiteDataReader


				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				Dim strColumns As String = "Selected,SR,CustNum,Customer,OrderID,Created,Type,LineCnt,QtyCnt"
				strSQL = "Select " + strColumns + " from HOGrid order by orderid desc "

				cmdSql.CommandText = strSQL
				drwData = cmdSql.ExecuteReader()
				LoadColumns(strColumns)
				While drwData.Read()
					Dim mdtRow As DataRow = mdt.NewRow
					For i = 0 To strColumns.Split(",").Length - 1
						mdtRow(i) = drwData(strColumns.Split(",")(i))
					Next
					mdt.Rows.Add(mdtRow)
				End While
				AddToLog(" Loaded: " & mdt.Rows.Count)

				cmdSql.Dispose()
				cmdSql = Nothing

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : LoadHistoryOrders " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
	''' <summary>
	''' Copies the header with status 0 and type 0, then copies its lines under the largest OrderID
	''' in orders. This depends on the new header holding the largest ID. The two inserts run
	''' separately, so a header can remain even when no lines are copied.
	''' </summary>
	Public Function CopyOrder(ByVal pintOrderID As Integer) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				' SQLite accepts the single-quoted 'total' in this column list as a column name.
				strSQL = "insert into orders (Whse, Slsrep,CustNum,Message,CreateDt,Route,PONum,status,type,'total') "
				strSQL += " select Whse,Slsrep,CustNum,Message,CreateDt,Route,PONum,0,0,total from orders where orderid = " + pintOrderID.ToString
				cmdSql.CommandText = strSQL
				If cmdSql.ExecuteNonQuery = 1 Then
					strSQL = "insert into orderlines (orderid, linenum, itemnum, filler, qty, sign, unit, zeros, price, blank, price2, cr ) "
					' ifnull turns a NULL cr into an empty string, so the copied lines never carry
					' NULL in that column.
					strSQL += " select (select max(OrderID) from orders), linenum, itemnum, filler, qty, sign, unit, zeros, price, blank, price2, ifnull(cr,'') from orderlines where orderid = " + pintOrderID.ToString
					cmdSql.CommandText = strSQL
					' An order with no lines copies zero rows, so it reports that its lines could
					' not be copied even though the header was inserted.
					If cmdSql.ExecuteNonQuery >= 1 Then
						AddToLog(" Copied Order: " & pintOrderID.ToString)
						RaiseEvent DisplayUIMessage(" Copied Order: " & pintOrderID.ToString)
					Else
						AddToLog(" Couldn't Copy Order lines: " & pintOrderID.ToString)
						RaiseEvent DisplayUIMessage(" Couldn't Copy Order lines: " & pintOrderID.ToString)
					End If
				Else
					AddToLog(" Couldn't Copy Order: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage(" Couldn't Copy Order: " & pintOrderID.ToString)
				End If

				cmdSql.Dispose()
				cmdSql = Nothing

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : CopyOrder " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : CopyOrder " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
	''' <summary>
	''' Reads from TOGrid with the same nine columns as LoadHistoryOrders.
	''' </summary>
	Public Function LoadTemplateOrders() As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			ResetDT()
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand
				Dim drwData As SQLiteDataReader


				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				Dim strColumns As String = "Selected,SR,CustNum,Customer,OrderID,Created,Type,LineCnt,QtyCnt"
				strSQL = "Select " + strColumns + " from TOGrid order by orderid desc "

				cmdSql.CommandText = strSQL
				drwData = cmdSql.ExecuteReader()
				LoadColumns(strColumns)
				While drwData.Read()
					Dim mdtRow As DataRow = mdt.NewRow
					For i = 0 To strColumns.Split(",").Length - 1
						mdtRow(i) = drwData(strColumns.Split(",")(i))
					Next
					mdt.Rows.Add(mdtRow)
				End While
				AddToLog(" Loaded: " & mdt.Rows.Count)

				cmdSql.Dispose()
				cmdSql = Nothing

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : LoadTemplateOrders " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function

	''' <summary>
	''' Works the same way as CopyOrder, but the copy gets status 3 and keeps the source type. The
	''' UI message matches a plain copy, and only the log says "To Template".
	''' </summary>
	Public Function CopyOrderAsTemplate(ByVal pintOrderID As Integer) As Boolean
		Dim blnReturn As Boolean = False

		Dim strSQL As String = ""
		Try
			Using dbConn As New System.Data.SQLite.SQLiteConnection(objSettings.objDatabase.strConn)

				Dim cmdSql As SQLiteCommand

				dbConn.Open()
				cmdSql = dbConn.CreateCommand
				strSQL = "insert into orders (Whse, Slsrep,CustNum,Message,CreateDt,Route,PONum,status,type,'total') "
				strSQL += " select Whse,Slsrep,CustNum,Message,CreateDt,Route,PONum,3,type,total from orders where orderid = " + pintOrderID.ToString
				cmdSql.CommandText = strSQL
				If cmdSql.ExecuteNonQuery = 1 Then
					strSQL = "insert into orderlines (orderid, linenum, itemnum, filler, qty, sign, unit, zeros, price, blank, price2, cr ) "
					strSQL += " select (select max(OrderID) from orders), linenum, itemnum, filler, qty, sign, unit, zeros, price, blank, price2, ifnull(cr,'') from orderlines where orderid = " + pintOrderID.ToString
					cmdSql.CommandText = strSQL
					If cmdSql.ExecuteNonQuery >= 1 Then
						AddToLog(" Copied Order To Template: " & pintOrderID.ToString)
						RaiseEvent DisplayUIMessage(" Copied Order: " & pintOrderID.ToString)
					Else
						AddToLog(" Couldn't Copy Order lines To Template: " & pintOrderID.ToString)
						RaiseEvent DisplayUIMessage(" Couldn't Copy Order lines: " & pintOrderID.ToString)
					End If
				Else
					AddToLog(" Couldn't Copy Order To Template: " & pintOrderID.ToString)
					RaiseEvent DisplayUIMessage(" Couldn't Copy Order: " & pintOrderID.ToString)
				End If

				cmdSql.Dispose()
				cmdSql = Nothing

			End Using

			blnReturn = True
		Catch ex As Exception
			mstrError = ex.Message

			AddToLog(" *** : CopyOrderAsTemplate " & mstrError)
			RaiseEvent DisplayUIMessage(" *** : CopyOrderAsTemplate " & mstrError)

			blnReturn = False
		End Try
		Return blnReturn
	End Function
End Class
