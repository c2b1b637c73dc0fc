Imports Chilkat

''' <summary>
''' Wraps one Chilkat Ftp2 session to move files between this machine and a host FTP server. It
''' covers connection and upload, download and delete tests, batch downloads of data files into the
''' local import folder, and downloads of order guide, hot list, history and voids files into the
''' office folders. Each top-level operation runs in the same order: recreate the session if it is
''' Nothing, unlock the component, connect with settings read from objSettings, change to the needed
''' remote folder, transfer, then disconnect. Per-file helpers take the caller's log string and the
''' session ByRef and append their progress to that log. Failures become exceptions that are caught
''' inside each operation, copied to strError and reported as a False return.
''' </summary>
Public Class clsFTPUploadV5
	Private mstrFTPMethod As String = "Contoso's FTP2 Control"
	''' <summary>
	''' Key passed to the component's UnlockComponent call at the start of each top-level operation;
	''' a failed unlock stops that operation before any connection is attempted.
	''' </summary>
	Private mstrFTPLicense As String = "YOUR-CHILKAT-UNLOCK-CODE"
	''' <summary>
	''' The one FTP session every method works through; helpers receive it ByRef as pftp, so they
	''' act on this same connection and its current remote folder. Field initialization creates it,
	''' and the top-level operations create a new one if it has become Nothing.
	''' </summary>
	Private WithEvents mftp As New Chilkat.Ftp2

	Public Event OnPercentDone(ByVal pint As Integer)
	Public mintPercent As Integer = 0

	''' <summary>
	''' Last exception message from any catch block in the class. Only the Test operations clear it
	''' at their start, so after a Download call it may still hold text from an earlier failure.
	''' </summary>
	Private mstrError As String = ""
	''' <summary>
	''' Step-by-step text for the Test operations. ConnectToHost, UploadFile, DownloadFile and
	''' DeleteFile append to it even when called from a Download operation, so it keeps growing
	''' until a Test call resets it.
	''' </summary>
	Private mstrMessage As String = ""
	''' <summary>
	''' Holds the component's LastErrorText for the latest step. Most steps replace it; the Test
	''' operations append to it after a successful upload, download or delete.
	''' </summary>
	Private mstrMessageDetail As String = ""
	''' <summary>
	''' Diagnostic log written only through AddToLog, which only the constructor calls, and emptied
	''' by ClearLog.
	''' </summary>
	Private mstrLog As String = ""

	''' <summary>
	''' Separate logs per area. DownloadDATFiles resets and fills mstrDATLog, the four DO report
	''' operations share mstrDOLog, and DownloadDOSRReports uses mstrDOSRLog. Each DO report resets
	''' the shared string, so only the output of the last report run can be read.
	''' </summary>
	Private mstrDATLog As String = ""
	Private mstrDOLog As String = ""
	Private mstrDOSRLog As String = ""

	Public Property strError() As String
		Get
			Return mstrError
		End Get
		Set(value As String)
			mstrError = value
		End Set
	End Property

	Public Property strMessage() As String
		Get
			Return mstrMessage
		End Get
		Set(value As String)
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

	Public Property strMessageDetail() As String
		Get
			Return mstrMessageDetail
		End Get
		Set(value As String)
			mstrMessageDetail = value
		End Set
	End Property

	''' <summary>
	''' Empties only the diagnostic log; the message, detail, error and area logs keep their text.
	''' </summary>
	Public Sub ClearLog()
		' *********************************************************************************
		'   ClearLog
		'       LastUpdate: 10/29/2011
		' *********************************************************************************
		Try
			mstrLog = ""

		Catch ex As Exception
			mstrError = ex.Message
		End Try
	End Sub

	''' <summary>
	''' Appends one line that ends in CR-LF. The parameter has no declared type, so it is taken as
	''' Object and converted to text by the &amp; operator.
	''' </summary>
	Private Sub AddToLog(ByVal pstrMessage)
		Try
			Me.mstrLog += pstrMessage & vbCrLf

		Catch ex As Exception
			mstrError = ex.Message
		End Try
	End Sub

	Public Sub New()
		Try
			AddToLog("clsFTPUploadV5 : New.")

			' Shared counter on objSettings that goes up by one for each new instance; nothing in
			' this class lowers it.
			objSettings.intFTPInstance += 1
			' VB runs field initializers before the constructor body, so mftp normally exists at
			' this point; this check creates one only if the initializer left it Nothing.
			If mftp Is Nothing Then
				AddToLog("...create new mftp.")
				mftp = New Chilkat.Ftp2
			End If

		Catch ex As Exception
			AddToLog("***" & ex.Message)

		End Try
	End Sub

	''' <summary>
	''' Runs unlock, connect and disconnect in that order and returns True only if all three
	''' succeed. A failing step writes its message, copies LastErrorText into the detail and throws
	''' the message text, so the later steps are skipped and the catch stores that text in strError.
	''' </summary>
	Public Function TestConnect() As Boolean
		' ***********************************************************************
		'     TestConnect
		'   created: 12/03/2011 
		'   Function returns boolean true if successful.
		' ***********************************************************************
		Dim blnReturn As Boolean

		Try
			' Clearing the three strings first gives callers a fresh record of this run. The
			' unlock line below then replaces the message with '=', and the later steps append to
			' it.
			mstrError = ""
			mstrMessage = ""
			mstrMessageDetail = ""

			If mftp Is Nothing Then mftp = New Chilkat.Ftp2

			' ConnectToHost appends its own '...attempting to connect' trace lines to the message,
			' so they land after this first line.
			If UnlockComponent() = True Then
				mstrMessage = "FTP Control- unlocked." & vbCrLf
			Else
				mstrMessage = "FTP Control- invalid license key." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If ConnectToHost() = True Then
				mstrMessage += "Connection Success." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
			Else
				mstrMessage += "Failed to Connect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If DisconnectFromHost() = True Then
				mstrMessage += "Disconnect Success." & vbCrLf
			Else
				mstrMessage += "Failed to Disconnect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Follows the same unlock, connect and disconnect sequence as TestConnect, with an UploadFile
	''' step between connect and disconnect. pstrPathFile, pstrFile and pstrRemoteFolder are passed
	''' straight to UploadFile.
	''' </summary>
	Public Function TestUpload(ByVal pstrPathFile As String _
	  , ByVal pstrFile As String _
	  , ByVal pstrRemoteFolder As String _
	  , ByRef pstrError As String _
	  , ByRef pstrLog As String _
	  , Optional ByVal pblnDebug As Boolean = False) As Boolean
		' ***********************************************************************
		'     TestUpload
		'   created: 12/03/2011 
		'   Function returns boolean true if successful.
		' ***********************************************************************
		Dim blnReturn As Boolean

		Try
			mstrError = ""
			mstrMessage = ""
			mstrMessageDetail = ""

			If mftp Is Nothing Then mftp = New Chilkat.Ftp2

			If UnlockComponent() = True Then
				mstrMessage = "FTP Control- unlocked." & vbCrLf
			Else
				mstrMessage = "FTP Control- invalid license key." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If ConnectToHost() = True Then
				mstrMessage += "Connection Success." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
			Else
				mstrMessage += "Failed to Connect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			' On success the detail is appended to rather than replaced, so it keeps the
			' connection text from the step above and the put-file note that UploadFile added.
			If UploadFile(pstrPathFile, pstrFile, pstrRemoteFolder) = True Then
				mstrMessage += "File Uploaded." & vbCrLf
				mstrMessageDetail += mftp.LastErrorText
			Else
				mstrMessage += "Failed to upload file." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If DisconnectFromHost() = True Then
				mstrMessage += "Disconnect Success." & vbCrLf
			Else
				mstrMessage += "Failed to Disconnect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Follows the same sequence as TestUpload but calls DownloadFile, which picks the remote
	''' subfolder from the file name. pstrPathFile is the local destination and pstrFile is the
	''' remote name.
	''' </summary>
	Public Function TestDownload(ByVal pstrPathFile As String _
	  , ByVal pstrFile As String _
	  , ByRef pstrError As String _
	  , ByRef pstrLog As String _
	  , Optional ByVal pblnDebug As Boolean = False) As Boolean
		' ***********************************************************************
		'     TestDownload
		'   created: 12/03/2011 
		'   Function returns boolean true if successful.
		' ***********************************************************************
		Dim blnReturn As Boolean

		Try
			mstrError = ""
			mstrMessage = ""
			mstrMessageDetail = ""

			If mftp Is Nothing Then mftp = New Chilkat.Ftp2

			If UnlockComponent() = True Then
				mstrMessage = "FTP Control- unlocked." & vbCrLf
			Else
				mstrMessage = "FTP Control- invalid license key." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If ConnectToHost() = True Then
				mstrMessage += "Connection Success." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
			Else
				mstrMessage += "Failed to Connect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			' DownloadFile replaces the detail with its own result line, so the connection text
			' set above is gone; this append adds the component's last report after that line.
			If DownloadFile(pstrPathFile, pstrFile) = True Then
				mstrMessage += "File Downloaded." & vbCrLf
				mstrMessageDetail += mftp.LastErrorText
			Else
				mstrMessage += "Failed to download file." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If DisconnectFromHost() = True Then
				mstrMessage += "Disconnect Success." & vbCrLf
			Else
				mstrMessage += "Failed to Disconnect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Follows the same sequence with DeleteFile as the middle step. Only pstrFile reaches the
	''' server, and DeleteFile removes it from the OUT subfolder it opens after changing to the
	''' configured host folder.
	''' </summary>
	Public Function TestDelete(ByVal pstrPathFile As String _
	  , ByVal pstrFile As String _
	  , ByRef pstrError As String _
	  , ByRef pstrLog As String _
	  , Optional ByVal pblnDebug As Boolean = False) As Boolean
		' ***********************************************************************
		'     TestDelete
		'   created: 12/03/2011 
		'   Function returns boolean true if successful.
		' ***********************************************************************
		Dim blnReturn As Boolean

		Try
			mstrError = ""
			mstrMessage = ""
			mstrMessageDetail = ""

			If mftp Is Nothing Then mftp = New Chilkat.Ftp2

			If UnlockComponent() = True Then
				mstrMessage = "FTP Control- unlocked." & vbCrLf
			Else
				mstrMessage = "FTP Control- invalid license key." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If ConnectToHost() = True Then
				mstrMessage += "Connection Success." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
			Else
				mstrMessage += "Failed to Connect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If DeleteFile(pstrFile) = True Then
				mstrMessage += "File deleted." & vbCrLf
				mstrMessageDetail += mftp.LastErrorText
			Else
				mstrMessage += "Failed to delete file." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If DisconnectFromHost() = True Then
				mstrMessage += "Disconnect Success." & vbCrLf
			Else
				mstrMessage += "Failed to Disconnect." & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

#Region "Download Dac Address Book"

	Public ReadOnly Property strDATLog() As String
		Get
			Return mstrDATLog
		End Get
	End Property

	''' <summary>
	''' Connects once, moves to the host's outbound folder and downloads the selected data files in
	''' a fixed order: customers, scans, items, classes, price, alternate price. A False flag skips
	''' that file; for customers, scans and items the log then says the file is up to date, while
	''' classes and both price files log nothing. A failed single file is logged and the remaining
	''' downloads still run. Only an unlock, connect, folder change or disconnect failure makes the
	''' function return False.
	''' </summary>
	Public Function DownloadDATFiles(ByVal pblnCusts As Boolean _
	  , ByVal pblnItems As Boolean _
	  , ByVal pblnClasses As Boolean _
	  , ByVal pblnScans As Boolean _
	  , ByVal pblnPrice As Boolean _
	  , ByVal pblnAltPrice As Boolean _
	  ) As Boolean
		' *********************************************************************************
		'   DownloadDatFiles: 
		'
		'   Created: 12/03/2011
		' *********************************************************************************
		Dim blnReturn As Boolean
		Dim blnChangedir As Boolean = False
		Dim strCurdir As String = ""
		Dim strFile As String = ""

		Try
			strCurdir = ""
			strFile = ""
			' Reset on each call, so strDATLog shows only the latest run.
			mstrDATLog = ""

			If mftp Is Nothing Then
				mftp = New Chilkat.Ftp2
			End If

			If UnlockComponent() = False Then
				mstrDATLog += "FTP Control- invalid license key." & vbCrLf
				mstrDATLog += mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			If ConnectToHost() = True Then
				mstrDATLog += "Connection Success." & vbCrLf
			Else
				mstrDATLog += "Failed to Connect." & vbCrLf
				mstrDATLog += mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			' Choice of folder: nothing changes when the session already starts in
			' strHostDACFolderOut (compared case-insensitively). From /QDLS/DACEXP a relative
			' change into OUT is made; from anywhere else the configured folder is used as given,
			' upper-cased. For example, a login landing in /qdls/dacexp upper-cases to
			' /QDLS/DACEXP and moves to OUT.
			strCurdir = mftp.GetCurrentRemoteDir
			mstrDATLog += "Current Directory: " & strCurdir & vbCrLf

			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolderOut.ToUpper Then
				'[factor in vb quirk of storing in uppercase]
				If strCurdir.ToUpper = "/QDLS/DACEXP" Then
					blnChangedir = mftp.ChangeRemoteDir("OUT")
				Else
					blnChangedir = mftp.ChangeRemoteDir(objSettings.strHostDACFolderOut.ToUpper)
				End If

				' The directory is read again after the change attempt, but the failure check
				' below uses the ChangeRemoteDir result, not this value.
				strCurdir = mftp.GetCurrentRemoteDir
				If blnChangedir = False Then
					mstrDATLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderOut.ToUpper & vbCrLf
					mstrDATLog += mftp.LastErrorText
					Throw New Exception(mstrMessage)
				End If
				mstrDATLog += "Changed to remote directory: " & objSettings.strHostDACFolderOut.ToUpper & vbCrLf
			End If

			'download customer DAT file
			strFile = objSettings.strCustFile
			' Each helper receives mstrDATLog ByRef and appends its own lines, so per-file lines
			' and the failure line below appear interleaved in call order.
			If pblnCusts = True Then
				' DownloadCustsFile, like DownloadScansFile and DownloadItemsFile, returns False
				' only when it catches an exception, so a GetFile that simply reports failure
				' produces no failure line here.
				If DownloadCustsFile(mstrDATLog, mftp) = False Then
					mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
				End If
			Else
				mstrDATLog += strFile & " file is up-to-date." & vbCrLf
			End If
			'download scan exception DAT file
			strFile = objSettings.strScanFile
			If pblnScans = True Then
				If DownloadScansFile(mstrDATLog, mftp) = False Then
					mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
				End If
			Else
				mstrDATLog += strFile & " file is up-to-date." & vbCrLf
			End If
			'download item DAT file
			strFile = objSettings.strItemFile
			If pblnItems = True Then
				If DownloadItemsFile(mstrDATLog, mftp) = False Then
					mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
				End If
			Else
				mstrDATLog += strFile & " file is up-to-date." & vbCrLf
			End If
			'download class DAT file
			strFile = objSettings.strClassFile
			If pblnClasses = True Then
				If DownloadClassesFile(mstrDATLog, mftp) = False Then
					mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
				End If
			End If

			'download price file
			strFile = objSettings.strPriceFilename
			If pblnPrice = True Then
				If DownloadPriceFile(mstrDATLog, mftp) = False Then
					mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
				End If
			End If
			' Lets the Windows Forms message loop run between the long price transfers, so the
			' calling window can repaint; other UI events can also run while the session is still
			' open.
			System.Windows.Forms.Application.DoEvents()

			strFile = objSettings.strAltPriceFilename
			If pblnAltPrice = True Then
				If DownloadAltPriceFile(mstrDATLog, mftp) = False Then
					mstrDATLog += "*** Failed to download " & strFile & ". " & vbCrLf
				End If
			End If
			System.Windows.Forms.Application.DoEvents()

			If DisconnectFromHost() = False Then
				mstrDATLog += "Failed to Disconnect." & vbCrLf
				mstrDATLog += mftp.LastErrorText
				Throw New Exception(mstrMessage)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			mstrDATLog += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function


	''' <summary>
	''' Saves the customer file named by strCustFile from the current remote folder to the full
	''' local path strCustomerPathFile. The other data files are saved to strLocalImportPath joined
	''' with their remote name.
	''' </summary>
	Private Function DownloadCustsFile(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadCustsFile:
		'
		'   Created: 12/03/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim blnResult As Boolean

		Try
			strFile = objSettings.strCustFile
			strNewFile = objSettings.strCustomerPathFile

			blnResult = pftp.GetFile(strFile, strNewFile)
			If blnResult = True Then
				pstrMessage += strFile & " file downloaded."
			End If
			' A failed GetFile only leaves out the 'downloaded' text. The function still returns
			' True here, and only an exception yields False.
			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Saves the scan file under strLocalImportPath with its remote name; for example, folder
	''' C:\Import and name SCAN.DAT give C:\Import\SCAN.DAT. Returns True unless an exception is
	''' caught, whatever GetFile reports.
	''' </summary>
	Private Function DownloadScansFile(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadScansFile:
		'
		'   Created: 12/03/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim blnResult As Boolean

		Try
			strFile = objSettings.strScanFile
			strNewFile = objSettings.strLocalImportPath & "\" & strFile

			blnResult = pftp.GetFile(strFile, strNewFile)
			If blnResult = True Then
				pstrMessage += strFile & " file downloaded. "
			End If
			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Saves the item file under strLocalImportPath with its remote name. As with the customer and
	''' scan helpers, a GetFile failure still returns True.
	''' </summary>
	Private Function DownloadItemsFile(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadItemsFile:
		'
		'   Created: 12/03/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim blnResult As Boolean

		Try
			strFile = objSettings.strItemFile
			strNewFile = objSettings.strLocalImportPath & "\" & strFile

			blnResult = pftp.GetFile(strFile, strNewFile)
			If blnResult = True Then
				pstrMessage += strFile & " file downloaded. "
			End If
			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' A failed GetFile is thrown here and then caught. That makes the class file the only one of
	''' the customer, scan, item and class helpers whose plain download failure returns False and
	''' gets a failure line from the caller.
	''' </summary>
	Private Function DownloadClassesFile(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadClassesFile:
		'
		'   Created: 12/03/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim blnResult As Boolean

		Try
			strFile = objSettings.strClassFile
			strNewFile = objSettings.strLocalImportPath & "\" & strFile

			blnResult = pftp.GetFile(strFile, strNewFile)
			If blnResult = True Then
				pstrMessage += strFile & " file downloaded. "
			Else
				Throw New Exception("problem downloading class file.")
			End If
			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' With zipping on, tries the .ZIP twin first and skips the plain file when that succeeds. When
	''' zipping is off or the zip fails, it downloads the plain price file instead. The zip is saved
	''' as-is in the import folder and is not extracted here.
	''' </summary>
	Private Function DownloadPriceFile(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadPriceFile:
		'
		'   Created: 09/22/2013
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim strZip As String = ""
		Dim strNewZip As String = ""
		Dim blnResult As Boolean

		Try
			strFile = objSettings.strPriceFilename
			strNewFile = objSettings.strLocalImportPath & "\" & strFile
			' String.Replace is case-sensitive, so 'PRICE1.PRC' becomes 'PRICE1.ZIP', but a
			' lower-case 'price1.prc' stays unchanged and the zip attempt fetches the plain name.
			strZip = strFile.Replace(".PRC", ".ZIP")
			strNewZip = objSettings.strLocalImportPath & "\" & strZip

			If objSettings.blnZipDACFiles = True Then
				blnResult = pftp.GetFile(strZip, strNewZip)
				If blnResult = True Then
					pstrMessage += strFile & " zip file downloaded. "
					blnReturn = True
				Else
					pstrMessage += strFile & " zip file failed to download. "
					blnReturn = False
				End If
			End If
			' blnReturn is still False here when zipping is off or the zip failed, and that is
			' what sends control to the plain download.
			If blnReturn = False Then
				blnResult = pftp.GetFile(strFile, strNewFile)
				If blnResult = True Then
					pstrMessage += strFile & " file downloaded. "
					blnReturn = True
				Else
					pstrMessage += strFile & " file failed to download. "
					blnReturn = False
				End If
			End If

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Uses the same zip-then-plain order as DownloadPriceFile, behind a check that an alternate
	''' file name is configured.
	''' </summary>
	Private Function DownloadAltPriceFile(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadAltPriceFile:
		'
		'   Created: 09/22/2013
		'   Updated: 03/31/2016
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim strZip As String = ""
		Dim strNewZip As String = ""
		Dim blnResult As Boolean

		Try
			strFile = objSettings.strAltPriceFilename
			strNewFile = objSettings.strLocalImportPath & "\" & strFile
			strZip = strFile.Replace(".PRC", ".ZIP")
			strNewZip = objSettings.strLocalImportPath & "\" & strZip

			' A blank or whitespace-only name returns False without contacting the server, so
			' DownloadDATFiles also logs a failure line when pblnAltPrice is set and no alternate
			' file is configured.
			If objSettings.strAltPriceFilename.Trim.Length = 0 Then 'name not set in txrx.ini, alternate price file not used.
				pstrMessage += strFile & " alternate price file not used. "
				blnReturn = False

			Else

				If objSettings.blnZipDACFiles = True Then
					blnResult = pftp.GetFile(strZip, strNewZip)
					If blnResult = True Then
						pstrMessage += strFile & " zip file downloaded. "
						blnReturn = True
					Else
						pstrMessage += strFile & " zip file failed to download. "
						blnReturn = False
					End If
				End If
				If blnReturn = False Then
					blnResult = pftp.GetFile(strFile, strNewFile)
					If blnResult = True Then
						pstrMessage += strFile & " file downloaded. "
						blnReturn = True
					Else
						pstrMessage += strFile & " file failed to download. "
						blnReturn = False
					End If
				End If
			End If

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function
#End Region

#Region "Download Dac Office Reports"
	Public ReadOnly Property strDOLog() As String
		Get
			Return mstrDOLog
		End Get
	End Property

	''' <summary>
	''' Connects, moves to the host's DO folder (DACOFF when starting from /QDLS/DACEXP) and passes
	''' the session to DownloadDOOrderbook. A failed order-guide download is logged but the function
	''' still returns True; only unlock, connect, folder change and disconnect failures return
	''' False.
	''' </summary>
	Public Function DownloadDOOGReport() As Boolean
		' *********************************************************************************
		'   DownloadDOReport: 
		'
		'   Created: 10/29/2011
		' *********************************************************************************
		Dim blnReturn As Boolean
		Dim blnChangedir As Boolean = False
		Dim strCurdir As String = ""

		Try
			strCurdir = ""
			If mftp Is Nothing Then mftp = New Chilkat.Ftp2
			mstrDOLog = ""
			If UnlockComponent() = False Then
				mstrDOLog += "FTP Control- invalid license key." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				' The empty exception message means the catch adds only a blank line to the DO
				' log; the reason has already been written just above.
				Throw New Exception("")
			End If

			If ConnectToHost() = True Then
			Else
				mstrDOLog += "Failed to Connect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			strCurdir = mftp.GetCurrentRemoteDir
			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
				'[factor in vb quirk of storing in uppercase]
				If strCurdir.ToUpper = "/QDLS/DACEXP" Then
					blnChangedir = mftp.ChangeRemoteDir("DACOFF")
				Else
					blnChangedir = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
				End If

				strCurdir = mftp.GetCurrentRemoteDir
				If blnChangedir = False Then
					mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
					mstrDOLog += mftp.LastErrorText
					Throw New Exception("")
				End If
				mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
			End If

			If DownloadDOOrderbook(mstrDOLog, mftp) = False Then
				mstrDOLog += "*** Failed to download order guide." & vbCrLf
			Else
				mstrDOLog += "Downloaded order guide." & vbCrLf
			End If

			If DisconnectFromHost() = False Then
				mstrDOLog += "Failed to Disconnect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			mstrDOLog += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Removes old DOOG.* files from the office folder, then fetches the order guide either as a
	''' zip, which is extracted and deleted, or as the plain file. The zipped path returns
	''' unzipFile's result; the plain path returns True on success and throws, giving False, on
	''' failure.
	''' </summary>
	Public Function DownloadDOOrderbook(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOOrderbook:
		'
		'   Created: 03/14/2014 
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strFile As String = ""
		Dim strNewFile As String = ""
		Dim strZipFile As String = ""
		Dim strNewZip As String = ""

		Try
			'delete the old order guide file.
			If RecursiveDelete(objSettings.strDACOfficePath, "DOOG.*") = True Then
				pstrMessage += "...deleted old order guide." & vbCrLf
			Else
				pstrMessage += "***could not delete old order guide." & vbCrLf
			End If

			'***************************************
			'* get the report file.
			intResult = 0
			strFile = objSettings.strDOOGFilename
			strNewFile = objSettings.strDACOfficePath & "\" & strFile
			' The zip name is strDOOGFilename with .PDF replaced (case-sensitive); for example,
			' DOOG1.PDF becomes DOOG1.ZIP.
			strZipFile = objSettings.strDOOGFilename.Replace(".PDF", ".ZIP")
			strNewZip = objSettings.strDACOfficePath & "\" & strZipFile

			If objSettings.blnZipDOFiles = True Then
				' GetFile returns a Boolean, and assigning it to an Integer turns True into -1 and
				' False into 0. That is why the test is against zero and a success is logged with
				' -1.
				intResult = pftp.GetFile(strZipFile, strNewZip)
				If intResult <> 0 Then
					pstrMessage += "Zipped Order Guide File downloaded: " & intResult & vbCrLf
				Else
					pstrMessage += "Could not download zipped Order Guide File. " & vbCrLf
					' A failed zip download falls back to the plain file below instead of failing
					' the report.
					GoTo download_orderguide
				End If

				' Extracts into the office folder. Only after a successful extract is the zip
				' deleted through objSettings.objDatabase.DeleteFile, and in both cases control
				' skips the plain download.
				blnReturn = unzipFile(strNewZip, objSettings.strDACOfficePath)
				If blnReturn = False Then
					GoTo continue_sub
				Else
					If objSettings.objDatabase.DeleteFile(strNewZip) = True Then
						pstrMessage += "Deleted zipped og file" & vbCrLf
					Else
						pstrMessage += "*** Could not delete zipped og file" & vbCrLf
					End If
					GoTo continue_sub
				End If
				' we now have the files, no need to get them again.

			Else
				pstrMessage += "Zipping not turned on. " & vbCrLf
			End If

download_orderguide:
			intResult = pftp.GetFile(strFile, strNewFile)
			If intResult <> 0 Then
				pstrMessage += "Order Guide File downloaded: " & intResult & vbCrLf
				blnReturn = True
			Else
				Throw New Exception("Couldn't download order guide.")
			End If

' Both zipped outcomes jump here and fall through to the return, keeping whatever value blnReturn
' holds.
continue_sub:
		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Uses the same unlock, connect, folder and disconnect path as DownloadDOOGReport, but calls
	''' DownloadDOHotList. A failed hot list is only logged, so the report still returns True.
	''' </summary>
	Public Function DownloadDOHotListReport() As Boolean
		' *********************************************************************************
		'   DownloadDOHotListReport: 
		'
		'   Created: 08/26/2010
		' *********************************************************************************
		Dim blnReturn As Boolean
		Dim blnChangedir As Boolean = False
		Dim strCurdir As String = ""

		Try
			strCurdir = ""
			If mftp Is Nothing Then mftp = New Chilkat.Ftp2
			mstrDOLog = ""
			If UnlockComponent() = False Then
				mstrDOLog += "FTP Control- invalid license key." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			If ConnectToHost() = True Then
			Else
				mstrDOLog += "Failed to Connect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			strCurdir = mftp.GetCurrentRemoteDir
			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
				'[factor in vb quirk of storing in uppercase]
				If strCurdir.ToUpper = "/QDLS/DACEXP" Then
					blnChangedir = mftp.ChangeRemoteDir("DACOFF")
				Else
					blnChangedir = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
				End If

				strCurdir = mftp.GetCurrentRemoteDir
				If blnChangedir = False Then
					mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
					mstrDOLog += mftp.LastErrorText
					Throw New Exception("")
				End If
				mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
			End If

			If DownloadDOHotList(mstrDOLog, mftp) = False Then
				mstrDOLog += "*** Failed to download hot list." & vbCrLf
			Else
				mstrDOLog += "Downloaded hot list." & vbCrLf
			End If

			If DisconnectFromHost() = False Then
				mstrDOLog += "Failed to Disconnect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			mstrDOLog += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Replaces the local H*.* files in the office folder. With zipping on, a zip named from
	''' strDOHotListFilename (.CSV changed to .ZIP) is tried first; otherwise every remote H*.* file
	''' in the current folder is fetched.
	''' </summary>
	Public Function DownloadDOHotList(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOHotlist:
		'
		'   Created: 08/26/2010
		'   LastUpdate: 10/05/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strZipFile As String = ""
		Dim strNewZip As String = ""

		Try
			'delete the old Hot List files.
			If RecursiveDelete(objSettings.strDACOfficePath, "H*.*") = True Then
				pstrMessage += "...deleted old Hot List Files." & vbCrLf
			Else
				pstrMessage += "***could not delete old Hot List Files." & vbCrLf
			End If

			'***************************************
			'* get the files.
			intResult = 0
			strZipFile = objSettings.strDOHotListFilename.Replace(".CSV", ".ZIP")
			strNewZip = objSettings.strDACOfficePath & "\" & strZipFile

			If objSettings.blnZipDOFiles = True Then
				intResult = pftp.GetFile(strZipFile, strNewZip)
				If intResult <> 0 Then
					pstrMessage += "Zipped Hot List File downloaded: " & intResult & vbCrLf
				Else
					pstrMessage += "Could not download zipped Hot List File. " & vbCrLf
					GoTo download_hotlist
				End If

				blnReturn = unzipFile(strNewZip, objSettings.strDACOfficePath)
				If blnReturn = False Then
					GoTo continue_sub
				Else
					If objSettings.objDatabase.DeleteFile(strNewZip) = True Then
						pstrMessage += "Deleted zipped HL file" & vbCrLf
					Else
						pstrMessage += "*** Could not delete zipped HL file" & vbCrLf
					End If
					GoTo continue_sub
				End If
				' we now have the files, no need to get them again.

			Else
				pstrMessage += "Zipping not turned on. " & vbCrLf
			End If

download_hotlist:
			' MGetFiles copies each remote file matching H*.* in the current remote folder into
			' the office folder and returns a count. Only a count above zero means success; for
			' example, 3 files log 'Hot List Files downloaded: 3'.
			intResult = pftp.MGetFiles("H*.*", objSettings.strDACOfficePath)
			If intResult > 0 Then
				pstrMessage += "Hot List Files downloaded: " & intResult & vbCrLf
				blnReturn = True
			Else
				Throw New Exception("Couldn't download hot list.")
			End If

continue_sub:
		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Downloads customer history for the main control number and, when strAltSRNos is set, for the
	''' alternate one. Each comes from its own remote subfolder under the DO folder, and the session
	''' steps back with '..' after each.
	''' </summary>
	Public Function DownloadDOCustHistoryReport() As Boolean
		' *********************************************************************************
		'   DownloadDOReport: customer history
		'
		'   Created: 10/29/2011
		' *********************************************************************************

		Dim blnReturn As Boolean
		Dim blnChangedir As Boolean = False
		Dim strCurdir As String = ""

		Try
			Dim strRemoteFolder As String
			Dim strAltRemoteFolder As String
			strCurdir = ""
			If mftp Is Nothing Then mftp = New Chilkat.Ftp2
			mstrDOLog = ""
			If UnlockComponent() = False Then
				mstrDOLog += "FTP Control- invalid license key." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			If ConnectToHost() = True Then
			Else
				mstrDOLog += "Failed to Connect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			strCurdir = mftp.GetCurrentRemoteDir
			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
				'[factor in vb quirk of storing in uppercase]
				If strCurdir.ToUpper = "/QDLS/DACEXP" Then
					blnChangedir = mftp.ChangeRemoteDir("DACOFF")
				Else
					blnChangedir = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
				End If

				strCurdir = mftp.GetCurrentRemoteDir
				If blnChangedir = False Then
					mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
					mstrDOLog += mftp.LastErrorText
					Throw New Exception("")
				End If
				mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf

				' The subfolder name is the control file name without .DOR; for example, S012.DOR
				' gives S012. This change sits inside the If, so it runs only when the session did
				' not already start in the DO folder, and its result is not checked.
				strRemoteFolder = objSettings.strDOSRFilename
				strRemoteFolder = strRemoteFolder.Replace(".DOR", "")
				blnChangedir = mftp.ChangeRemoteDir(strRemoteFolder)
			End If

			' This read does not affect the download, which uses whatever folder the session is in
			' now.
			strCurdir = mftp.GetCurrentRemoteDir
			If DownloadDOCustHistory(mstrDOLog, mftp) = False Then
				mstrDOLog += "*** Failed to download history." & vbCrLf
			Else
				mstrDOLog += "Downloaded history." & vbCrLf
			End If
			' Returns to the DO folder so the alternate subfolder below is opened relative to it.
			blnChangedir = mftp.ChangeRemoteDir("..")

			' Trim makes a whitespace-only setting count as unset, which skips the alternate
			' download.
			If objSettings.strAltSRNos.Trim.Length > 0 Then
				'*get info for the alternate control number, if used.
				strCurdir = mftp.GetCurrentRemoteDir
				strAltRemoteFolder = objSettings.strDOAltSRFilename
				strAltRemoteFolder = strAltRemoteFolder.Replace(".DOR", "")
				blnChangedir = mftp.ChangeRemoteDir(strAltRemoteFolder)

				If DownloadDOAltCustHistory(mstrDOLog, mftp) = False Then
					mstrDOLog += "*** Failed to download history for alt sr." & vbCrLf
				Else
					mstrDOLog += "Downloaded alt sr history." & vbCrLf
				End If
				blnChangedir = mftp.ChangeRemoteDir("..")
			End If
			If DisconnectFromHost() = False Then
				mstrDOLog += "Failed to Disconnect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			mstrDOLog += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Creates the local SR folder if needed and removes old C*.OSH files. It then gets the history
	''' either as a zip, which is extracted and deleted, or as separate C*.OSH files, and at
	''' continue_sub also downloads the control file itself. The return value reflects the history
	''' files; the control file result is only logged.
	''' </summary>
	Public Function DownloadDOCustHistory(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOCustHistory:
		'
		'   Created: 10/29/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strZipFile As String = ""
		Dim strNewZip As String = ""

		Try
			' check new directory to see if exists.
			If System.IO.Directory.Exists(objSettings.strDOSRPath) = False Then
				' CreateDirectory also builds any missing parent folders, so a nested configured
				' path works on first use.
				System.IO.Directory.CreateDirectory(objSettings.strDOSRPath)
			End If
			'delete the old files.
			If RecursiveDelete(objSettings.strDOSRPath, "C*.OSH") = True Then
				pstrMessage += "...deleted old customer history Files." & vbCrLf
			Else
				pstrMessage += "***could not delete old customer history Files." & vbCrLf
			End If

			'***************************************
			intResult = 0
			strZipFile = objSettings.strDOSRFilename.Replace(".DOR", ".ZIP")
			strNewZip = objSettings.strDOSRPath & "\" & strZipFile

			If objSettings.blnZipDOFiles = True Then
				intResult = pftp.GetFile(strZipFile, strNewZip)
				If intResult <> 0 Then
					pstrMessage += "Zipped history File downloaded: " & intResult & vbCrLf
				Else
					pstrMessage += "Could not download zipped history File. " & vbCrLf
					GoTo download_history
				End If

				' Extracts into the SR folder. On success the zip is removed, and in either case
				' control goes to continue_sub for the control file.
				blnReturn = unzipFile(strNewZip, objSettings.strDOSRPath)
				If blnReturn = False Then
					GoTo continue_sub
				Else
					If objSettings.objDatabase.DeleteFile(strNewZip) = True Then
						pstrMessage += "Deleted zipped history file" & vbCrLf
					Else
						pstrMessage += "*** Could not delete zipped history file" & vbCrLf
					End If
					GoTo continue_sub
				End If
				' we now have the files, no need to get them again.

			Else
				pstrMessage += "Zipping not turned on. " & vbCrLf
			End If

download_history:
			' Any count above zero is success. No matching files throws, and the catch then skips
			' the control-file download below.
			intResult = pftp.MGetFiles("C*.OSH", objSettings.strDOSRPath)
			If intResult > 0 Then
				pstrMessage += "history Files downloaded: " & intResult & vbCrLf
				blnReturn = True
			Else
				Throw New Exception("Couldn't download history.")
			End If

continue_sub:
			intResult = 0
			' Both branches make the same GetFile call; intModeIndex only decides whether the log
			' calls it the SR file (mode 0) or the customer file (any other mode).
			Select Case objSettings.intModeIndex
				Case 0
					'*download the sr file
					intResult = pftp.GetFile(objSettings.strDOSRFilename _
					  , objSettings.strDOSRPathFilename)
					If intResult <> 0 Then
						pstrMessage += "DO SR File downloaded: " & intResult & vbCrLf
					Else
						pstrMessage += "Could not download DO SR File. " & vbCrLf
					End If
				Case Else
					'*download the customer file
					intResult = pftp.GetFile(objSettings.strDOSRFilename _
					  , objSettings.strDOSRPathFilename)
					If intResult <> 0 Then
						pstrMessage += "DO Customer File downloaded: " & intResult & vbCrLf
					Else
						pstrMessage += "Could not download DO Customer File. " & vbCrLf
					End If
			End Select

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Mirrors DownloadDOCustHistory for the alternate control number, using strDOAltSRPath and
	''' strDOAltSRFilename. The control file is downloaded only in mode 0; other modes have no
	''' branch here.
	''' </summary>
	Public Function DownloadDOAltCustHistory(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOAltCustHistory:
		'
		'   Created: 10/29/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strZipFile As String = ""
		Dim strNewZip As String = ""

		Try
			' check new directory to see if exists.
			If System.IO.Directory.Exists(objSettings.strDOAltSRPath) = False Then
				System.IO.Directory.CreateDirectory(objSettings.strDOAltSRPath)
			End If
			'delete the old files.
			If RecursiveDelete(objSettings.strDOAltSRPath, "C*.OSH") = True Then
				pstrMessage += "...deleted old customer history Files." & vbCrLf
			Else
				pstrMessage += "***could not delete old customer history Files." & vbCrLf
			End If

			'***************************************
			intResult = 0
			strZipFile = objSettings.strDOAltSRFilename.Replace(".DOR", ".ZIP")
			strNewZip = objSettings.strDOAltSRPath & "\" & strZipFile

			If objSettings.blnZipDOFiles = True Then
				intResult = pftp.GetFile(strZipFile, strNewZip)
				If intResult <> 0 Then
					pstrMessage += "Zipped history File downloaded: " & intResult & vbCrLf
				Else
					pstrMessage += "Could not download zipped history File. " & vbCrLf
					GoTo download_history
				End If

				blnReturn = unzipFile(strNewZip, objSettings.strDOAltSRPath)
				If blnReturn = False Then
					GoTo continue_sub
				Else
					If objSettings.objDatabase.DeleteFile(strNewZip) = True Then
						pstrMessage += "Deleted zipped history file" & vbCrLf
					Else
						pstrMessage += "*** Could not delete zipped history file" & vbCrLf
					End If
					GoTo continue_sub
				End If
				' we now have the files, no need to get them again.

			Else
				pstrMessage += "Zipping not turned on. " & vbCrLf
			End If

download_history:
			intResult = pftp.MGetFiles("C*.OSH", objSettings.strDOAltSRPath)
			If intResult > 0 Then
				pstrMessage += "history Files downloaded: " & intResult & vbCrLf
				blnReturn = True
			Else
				Throw New Exception("Couldn't download history.")
			End If

continue_sub:
			intResult = 0
			Select Case objSettings.intModeIndex
				Case 0
					'*download the sr file
					intResult = pftp.GetFile(objSettings.strDOAltSRFilename _
					  , objSettings.strDOAltSRPathFilename)
					If intResult <> 0 Then
						pstrMessage += "DO SR File downloaded: " & intResult & vbCrLf
					Else
						pstrMessage += "Could not download DO SR File. " & vbCrLf
					End If
			End Select

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Uses the same unlock, connect, folder and disconnect path as the other DO reports, calling
	''' DownloadDOVoids. A failed voids download is only logged.
	''' </summary>
	Public Function DownloadDOVoidsReport() As Boolean
		' *********************************************************************************
		'   DownloadDOVoidsReport
		'
		'   Created: 10/29/2011
		' *********************************************************************************
		Dim blnReturn As Boolean
		Dim blnChangedir As Boolean = False
		Dim strCurdir As String = ""

		Try
			strCurdir = ""
			If mftp Is Nothing Then mftp = New Chilkat.Ftp2
			mstrDOLog = ""
			If UnlockComponent() = False Then
				mstrDOLog += "FTP Control- invalid license key." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			If ConnectToHost() = True Then
			Else
				mstrDOLog += "Failed to Connect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			strCurdir = mftp.GetCurrentRemoteDir
			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
				'[factor in vb quirk of storing in uppercase]
				If strCurdir.ToUpper = "/QDLS/DACEXP" Then
					blnChangedir = mftp.ChangeRemoteDir("DACOFF")
				Else
					blnChangedir = mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper)
				End If

				strCurdir = mftp.GetCurrentRemoteDir
				If blnChangedir = False Then
					mstrDOLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
					mstrDOLog += mftp.LastErrorText
					Throw New Exception("")
				End If
				mstrDOLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
			End If

			If DownloadDOVoids(mstrDOLog, mftp) = False Then
				mstrDOLog += "*** Failed to download voids." & vbCrLf
			Else
				mstrDOLog += "Downloaded voids." & vbCrLf
			End If

			If DisconnectFromHost() = False Then
				mstrDOLog += "Failed to Disconnect." & vbCrLf
				mstrDOLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			mstrDOLog += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Removes old V*.* files, then gets voids as a zip (extracted, then deleted) or as the single
	''' file strDOVoidsFilename saved to strDOVoidsPathFile. Only the zipped path sets the return
	''' value, from unzipFile; the plain download reports its outcome only in the message text.
	''' </summary>
	Public Function DownloadDOVoids(ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOVoids:
		'
		'   Created: 10/29/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strZipFile As String = ""
		Dim strNewZip As String = ""

		Try
			'delete the old files.
			If RecursiveDelete(objSettings.strDACOfficePath, "V*.*") = True Then
				pstrMessage += "...deleted old voids Files." & vbCrLf
			Else
				pstrMessage += "***could not delete old voids Files." & vbCrLf
			End If

			'***************************************
			intResult = 0
			strZipFile = objSettings.strDOVoidsFilename.Replace(".CSV", ".ZIP")
			strNewZip = objSettings.strDACOfficePath & "\" & strZipFile
			If objSettings.blnZipDOFiles = True Then
				intResult = pftp.GetFile(strZipFile, strNewZip)
				If intResult <> 0 Then
					pstrMessage += "Zipped Voids File downloaded: " & intResult & vbCrLf
				Else
					pstrMessage += "Could not download zipped Voids File. " & vbCrLf
					GoTo download_file
				End If

				blnReturn = unzipFile(strNewZip, objSettings.strDACOfficePath)
				If blnReturn = False Then
					GoTo continue_sub
				Else
					If objSettings.objDatabase.DeleteFile(strNewZip) = True Then
						pstrMessage += "Deleted zipped Voids file" & vbCrLf
					Else
						pstrMessage += "*** Could not delete zipped Voids file" & vbCrLf
					End If
					GoTo continue_sub
				End If
				' we now have the files, no need to get them again.

			Else
				pstrMessage += "Zipping not turned on. " & vbCrLf
			End If

download_file:
			intResult = 0
			intResult = pftp.GetFile(objSettings.strDOVoidsFilename _
			  , objSettings.strDOVoidsPathFile)
			If intResult <> 0 Then
				pstrMessage += "Voids File downloaded: " & intResult & vbCrLf
			Else
				' A failed plain download is logged without throwing, unlike the history and hot
				' list helpers.
				pstrMessage += "Could not download Voids File. " & vbCrLf
			End If

continue_sub:


		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

#End Region

#Region "Download Order Status"
	Public ReadOnly Property strDOSRLog() As String
		Get
			Return mstrDOSRLog
		End Get
	End Property

	''' <summary>
	''' Downloads the order-history set for one salesman or customer. After unlock, connect and a
	''' move to the DO folder, it opens a remote subfolder named S plus pstrSRNum (mode 0 and any
	''' mode other than 1 or 2) or C plus strCustNo (modes 1 and 2). It mirrors that subfolder into
	''' a local folder of the same name, then disconnects.
	''' </summary>
	Public Function DownloadDOSRReports(ByVal pstrSRNum As String) As Boolean
		' ************************************************************************************
		'   DownloadDOSRReports:
		'
		'   Created: 11/03/2011
		' ************************************************************************************
		Dim blnReturn As Boolean

		Try
			If mftp Is Nothing Then mftp = New Chilkat.Ftp2
			mstrDOSRLog = ""
			If UnlockComponent() = True Then
				mstrDOSRLog += "FTP Control- unlocked." & vbCrLf
			Else
				mstrDOSRLog += "FTP Control- invalid license key." & vbCrLf
				mstrDOSRLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			If ConnectToHost() = True Then
				mstrDOSRLog += "Connection Success." & vbCrLf
			Else
				mstrDOSRLog += "Failed to Connect." & vbCrLf
				mstrDOSRLog += mftp.LastErrorText
				Throw New Exception("")
			End If
			' There is no /QDLS/DACEXP case here: whenever the current directory differs, the
			' configured folder is used as given, upper-cased.
			If mftp.GetCurrentRemoteDir.ToUpper <> objSettings.strHostDACFolderDO.ToUpper Then
				If mftp.ChangeRemoteDir(objSettings.strHostDACFolderDO.ToUpper) = False Then
					mstrDOSRLog += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
					mstrDOSRLog += mftp.LastErrorText
					Throw New Exception("")
				End If
				mstrDOSRLog += "Changed to remote directory: " & objSettings.strHostDACFolderDO.ToUpper & vbCrLf
			End If

			' *Download the customer order history.
			mftp.GetCurrentRemoteDir()
			Dim strTarget As String = ""
			' Example: mode 0 with pstrSRNum ' 12 ' opens remote S12 and targets the office path
			' plus \S12. The remote name is upper-cased, while the local one keeps the caller's
			' case. The change result is not checked, so if it fails the files are fetched from
			' the DO folder itself.
			Select Case objSettings.intModeIndex
				Case 0
					mftp.ChangeRemoteDir("S" & pstrSRNum.Trim.ToUpper)
					strTarget = objSettings.strDACOfficePath & "\S" & pstrSRNum.Trim
				Case 1
					mftp.ChangeRemoteDir("C" & objSettings.strCustNo.Trim.ToUpper)
					strTarget = objSettings.strDACOfficePath & "\C" & objSettings.strCustNo.Trim
				Case 2
					mftp.ChangeRemoteDir("C" & objSettings.strCustNo.Trim.ToUpper)
					strTarget = objSettings.strDACOfficePath & "\C" & objSettings.strCustNo.Trim
				Case Else
					mftp.ChangeRemoteDir("S" & pstrSRNum.Trim.ToUpper)
					strTarget = objSettings.strDACOfficePath & "\S" & pstrSRNum.Trim
			End Select

			' The local target is created on first use so the downloads below have a folder to
			' write into.
			If System.IO.Directory.Exists(strTarget) = False Then
				System.IO.Directory.CreateDirectory(strTarget)
			End If

			If DownloadDOCustomerHistory(strTarget, mstrDOSRLog, mftp) = False Then
				mstrDOSRLog += "*** Failed to download customer history." & vbCrLf
			Else
				mstrDOSRLog += "Downloaded customer history." & vbCrLf
			End If

			' *Disconnect from host.
			If DisconnectFromHost() = True Then
				mstrDOSRLog += "Disconnect Success." & vbCrLf
			Else
				mstrDOSRLog += "Failed to Disconnect." & vbCrLf
				mstrDOSRLog += mftp.LastErrorText
				Throw New Exception("")
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			mstrDOSRLog += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Refreshes pstrLocalPath by removing old C*.OSH and S* files. It then gets the history either
	''' as a control-named zip, extracted in place, or as the C*.OSH files, and afterwards always
	''' fetches the S*.DOR control files. The control-file step decides the result: a nonzero count
	''' sets True, and zero throws and returns False, even after a successful unzip.
	''' </summary>
	Public Function DownloadDOCustomerHistory(ByVal pstrLocalPath As String _
	  , ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOCustomerHistory:
		'
		'   Created: 11/03/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strZipFile As String = ""
		Dim strNewZip As String = ""

		Try
			'delete the old order history files.
			If RecursiveDelete(pstrLocalPath, "C*.OSH") = True Then
				pstrMessage += "...deleted old order history files." & vbCrLf
			Else
				pstrMessage += "***could not delete old order history files." & vbCrLf
			End If

			'***************************************
			'*srnn.dor
			Dim strControl As String = "S" & objSettings.strSlsmnNo & ".DOR"
			If RecursiveDelete(pstrLocalPath, "S*") = True Then
				pstrMessage += "...deleted old control file." & vbCrLf
			Else
				pstrMessage += "***could not delete old control file." & vbCrLf
			End If

			intResult = 0
			' The zip name comes from the salesman number in settings, not from the folder being
			' downloaded; for example, strSlsmnNo 07 gives S07.DOR and so S07.ZIP.
			strZipFile = strControl.Replace(".DOR", ".ZIP")
			strNewZip = pstrLocalPath & "\" & strZipFile

			If objSettings.blnZipDOFiles = True Then
				intResult = pftp.GetFile(strZipFile, strNewZip)
				If intResult <> 0 Then
					pstrMessage += "Zipped Order Guide File downloaded: " & intResult & vbCrLf
				Else
					pstrMessage += "Could not download zipped Order Guide File. " & vbCrLf
					GoTo download_file
				End If

				' After extracting, the zip is kept and the C*.OSH download is skipped. The unzip
				' result is then overwritten by the control-file step.
				blnReturn = unzipFile(strNewZip, pstrLocalPath)
				GoTo continue_sub
			Else
				pstrMessage += "Zipping not turned on. " & vbCrLf
			End If

download_file:
			intResult = pftp.MGetFiles("C*.OSH", pstrLocalPath)
			If intResult > 0 Then
				pstrMessage += "History Files downloaded: " & intResult & vbCrLf
				blnReturn = True
			Else
				Throw New Exception("Couldn't download history files.")
			End If

continue_sub:
			' Runs after both the zipped and plain paths; it is skipped only when the plain
			' history download threw.
			intResult = pftp.MGetFiles("S*.DOR", pstrLocalPath)
			If intResult <> 0 Then
				pstrMessage += "Control File downloaded: " & intResult _
				  & vbCrLf
				blnReturn = True
			Else
				Throw New Exception("Couldn't download history files.")
			End If

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Fetches one customer's history file from the current remote folder into the office folder.
	''' It returns True on success; a failed GetFile throws and is logged as False.
	''' </summary>
	Public Function DownloadDOOrderHistory(ByVal pstrCustomer As String _
	  , ByRef pstrMessage As String _
	  , ByRef pftp As Chilkat.Ftp2) As Boolean
		' *********************************************************************************
		'   DownloadDOOrderHistory:
		'
		'   Created: 10/29/2011
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim intResult As Integer

		Dim strFile As String = ""
		Dim strNewFile As String = ""

		Try
			intResult = 0
			' The trimmed customer number is padded with zeros to six characters: '123' gives
			' C000123.OSH. PadLeft never cuts, so '1234567' stays whole as C1234567.OSH.
			strFile = "C" & pstrCustomer.Trim.PadLeft(6, "0"c) & ".OSH"
			strNewFile = objSettings.strDACOfficePath & "\" & strFile

			intResult = pftp.GetFile(strFile, strNewFile)
			If intResult <> 0 Then
				pstrMessage += "Order History downloaded: " & intResult & vbCrLf
			Else
				Throw New Exception("Couldn't download order history for customer: " _
			& pstrCustomer)
			End If

			blnReturn = True

		Catch ex As Exception
			mstrError = ex.Message
			pstrMessage += mstrError & vbCrLf
			blnReturn = False

		End Try

		Return blnReturn
	End Function

#End Region

#Region "FTP Functions"
	''' <summary>
	''' Passes the license field to the component and returns its answer. An exception, such as one
	''' raised when mftp is Nothing, is stored in strError and returned as False.
	''' </summary>
	Private Function UnlockComponent() As Boolean
		' *********************************************************************************
		'   Unlock Component: checks to see if the FTP method has been unlocked.
		'
		'		- Stores error message if there is one.
		'   LastUpdate: 7/1/2008 - added boolean return variable
		'			10/29/2011 - moved from class FTPUpload class.
		' *********************************************************************************
		Dim blnReturn As Boolean

		Try
			blnReturn = mftp.UnlockComponent(mstrFTPLicense)
			Return blnReturn

		Catch ex As Exception
			mstrError = ex.Message
			Return False

		End Try

	End Function

	''' <summary>
	''' Copies host name, credentials, passive mode, transfer type, port, timeout and SSL mode from
	''' objSettings onto the session, adding a trace line for each choice to the message text, then
	''' connects. It returns the component's Connect result, and any exception during setup returns
	''' False with its text in strError.
	''' </summary>
	Private Function ConnectToHost() As Boolean
		' *********************************************************************************
		'   ConnectToHost: connects to ftp site.
		'
		'		- Stores error message if there is one.
		'   LastUpdate: 10/29/2011 - moved from class FTPUpload class.
		' *********************************************************************************
		Dim blnReturn As Boolean

		Try
			' blnHostUseInternal selects the internal host name strHostFTPSiteI instead of the
			' external one.
			If objSettings.blnHostUseInternal = True Then
				mftp.Hostname = objSettings.strHostFTPSiteI
			Else
				mftp.Hostname = objSettings.strHostFTPSite
			End If
			mftp.Username = objSettings.strHostUsername
			mftp.Password = objSettings.strHostPassword

			mstrMessage += "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf

			If objSettings.blnHostUsePassive = True Then
				mstrMessage += "...passive mode is on " & vbCrLf
				mftp.Passive = True
				mftp.PassiveUseHostAddr = True
			Else
				mstrMessage += "...passive mode is off " & vbCrLf
				mftp.Passive = False
				mftp.PassiveUseHostAddr = False
			End If

			mftp.KeepSessionLog = True

			If objSettings.blnHostUseBinary = True Then
				mftp.SetTypeBinary()
			Else
				mftp.SetTypeAscii()
			End If

			' Val reads leading digits and gives 0 for blank or non-numeric text, so a blank port
			' picks the default: 990 with SSL, 21 without. A set value such as '2121' is used as
			' is.
			If Val(objSettings.strHostFTPPort) = 0 Then
				If objSettings.blnHostEnableSSL = True Then
					mftp.Port = 990

				Else
					mftp.Port = 21

				End If

			Else
				mftp.Port = CInt(objSettings.strHostFTPPort)

			End If
			mstrMessage += "...on port: " & mftp.Port & vbCrLf

			' strHostCnnTimeout is read as milliseconds and converted to seconds, so '30000' gives
			' 30. CInt rounds halves to even, so '1500' gives 2 and '500' gives 0. The inner Try
			' ignores a conversion failure and leaves the component's existing timeout.
			Try
				'* Set the connection timeout in seconds.
				mftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)

			Catch ex As Exception
			End Try

			If objSettings.blnHostEnableSSL = True Then
				' With SSL enabled, explicit AUTH TLS is turned off and implicit SSL is turned on,
				' which matches the 990 default port chosen above.
				mftp.AuthTls = False
				mstrMessage += "...Auth TLS is " & mftp.AuthTls & vbCrLf
				mftp.Ssl = True
				mstrMessage += "...Implicit SSL is " & mftp.Ssl & vbCrLf
			Else
				mstrMessage += "...Auth TLS is off " & vbCrLf
				mstrMessage += "...Implicit SSL is off" & vbCrLf
				mstrMessage += "...using Standard FTP " & vbCrLf
			End If

			blnReturn = mftp.Connect

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Needs an open connection. Moves to the configured host folder if not already there, then
	''' into pstrRemoteFolder, and puts the local file pstrPathFile under the remote name pstrFile.
	''' The return value is the PutFile result.
	''' </summary>
	Public Function UploadFile(ByVal pstrPathFile As String _
	  , ByVal pstrFile As String _
	  , ByVal pstrRemoteFolder As String) As Boolean
		' *********************************************************************************
		'   Upload function: Performs the actual upload of one file to the server.
		'
		'		- Stores error message if there is one.
		'   LastUpdate: 7/1/2008 - added boolean return variable
		'			10/29/2011 - moved from class FTPUpload class. 
		'			11/01/2011 - sets directory to current remote folder,
		'					then changes to pstrRemoteFolder.
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strCurdir As String

		Try
			strCurdir = mftp.GetCurrentRemoteDir
			mstrMessage += "...current directory: " & strCurdir & vbCrLf
			mstrMessage += "...upload file to: " & pstrPathFile & ": " & pstrFile & vbCrLf

			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
				' A failed change to the host folder is recorded in the message and detail but
				' does not stop the upload.
				blnReturn = mftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
				If blnReturn = False Then
					mstrMessage += "Couldn't Change to Remote Directory: " & _
						objSettings.strHostDACFolder.ToUpper & vbCrLf
					mstrMessageDetail = mftp.LastErrorText
				Else
					mstrMessage += "Changed to remote directory: " & _
						objSettings.strHostDACFolder.ToUpper & vbCrLf
				End If
			End If
			' This result is overwritten by PutFile below, so if the change fails the file goes
			' into whatever folder the session is in.
			blnReturn = mftp.ChangeRemoteDir(pstrRemoteFolder)

			blnReturn = mftp.PutFile(pstrPathFile _
				  , pstrFile)
			If blnReturn = False Then
				mstrMessage += "failed to put file, review message detail for error. "
				mstrMessageDetail += "failed to upload file: " & mftp.LastErrorText _
				  & ". " & vbCrLf
			Else
				mstrMessage += "put file success. "
				mstrMessageDetail += "put file success: " & mftp.LastErrorText _
				  & ". " & vbCrLf
			End If

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Needs an open connection. Moves to the host folder, then into a subfolder chosen from the
	''' file name, and gets pstrFile into the local path pstrPathFile. The return value is the
	''' GetFile result.
	''' </summary>
	Public Function DownloadFile(ByVal pstrPathFile As String _
	  , ByVal pstrFile As String) As Boolean
		' *********************************************************************************
		'   Download function: Performs the actual download of one file from the server.
		'
		'   Created: 10/29/2011 
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strCurdir As String

		Try
			strCurdir = mftp.GetCurrentRemoteDir
			mstrMessage += "...current directory: " & strCurdir & vbCrLf
			mstrMessage += "...download file to: " & pstrPathFile & ": " & pstrFile & vbCrLf

			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
				blnReturn = mftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
				If blnReturn = False Then
					mstrMessage += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
					mstrMessageDetail = mftp.LastErrorText
				Else
					mstrMessage += "Changed to remote directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
				End If
			End If

			' *Select remote folder based on target file.
			Select Case pstrFile.ToUpper
				' Select Case checks cases top to bottom and takes the first match, and the cases
				' built from settings are evaluated at run time. Example: 'customer.ini'
				' upper-cases to CUSTOMER.INI and goes to DEVICES, while a name equal to
				' strImportItemFile plus its extension goes to OUT.
				Case "CUSTOMER.INI"
					blnReturn = mftp.ChangeRemoteDir("DEVICES")
				Case "SALESREP.INI"
					blnReturn = mftp.ChangeRemoteDir("DEVICES")
				Case objSettings.strImportItemFile.ToUpper & objSettings.strImportItemFileExt.ToUpper
					blnReturn = mftp.ChangeRemoteDir("OUT")
				Case objSettings.strImportCustFile.ToUpper & objSettings.strImportCustFileExt.ToUpper
					blnReturn = mftp.ChangeRemoteDir("OUT")
				Case objSettings.strImportScanFile.ToUpper & objSettings.strImportScanFileExt.ToUpper
					blnReturn = mftp.ChangeRemoteDir("OUT")
				Case objSettings.strImportClassFile.ToUpper & objSettings.strImportClassFileExt.ToUpper
					blnReturn = mftp.ChangeRemoteDir("OUT")
				Case objSettings.strPriceFilename.ToUpper
					blnReturn = mftp.ChangeRemoteDir("OUT")
				Case objSettings.strAltPriceFilename.ToUpper
					blnReturn = mftp.ChangeRemoteDir("OUT")
				Case objSettings.strRCVDataFilename.ToUpper
					blnReturn = mftp.ChangeRemoteDir("DEVICES")
				' Matches the receive data name with .DAT swapped for .INI; for example, RCV.DAT
				' becomes RCV.INI, so that companion file also comes from DEVICES.
				Case objSettings.strRCVDataFilename.ToUpper.Replace(".DAT", ".INI")
					blnReturn = mftp.ChangeRemoteDir("DEVICES")
				Case objSettings.strRCVINIFilename.ToUpper
					blnReturn = mftp.ChangeRemoteDir("DEVICES")
				Case objSettings.strRCVDefaultINIFilename.ToUpper
					blnReturn = mftp.ChangeRemoteDir("DEVICES")
				Case Else
					' IndexOf must be above zero, so a name with .XML or .LBL after at least one
					' character goes to OUT; for example, 'A.XML' has index 1. Any other name goes
					' to IN.
					If pstrFile.ToUpper.IndexOf(".XML") > 0 Then
						blnReturn = mftp.ChangeRemoteDir("OUT")
					ElseIf pstrFile.ToUpper.IndexOf(".LBL") > 0 Then
						blnReturn = mftp.ChangeRemoteDir("OUT")
					Else
						blnReturn = mftp.ChangeRemoteDir("IN")
					End If
			End Select

			If blnReturn = False Then
				mstrMessage += "Invalid Remote Directory: DEVICES" & vbCrLf
				mstrMessageDetail = mftp.LastErrorText
			Else
				mstrMessage += "Changed to remote directory: " _
				  & mftp.GetCurrentRemoteDir() & vbCrLf
			End If

			strCurdir = mftp.GetCurrentRemoteDir

			blnReturn = mftp.GetFile(pstrFile _
			  , pstrPathFile)
			If blnReturn = False Then
				mstrMessage += "failed to get file, review message detail for error. "
				mstrMessageDetail = "failed to download file: " & mftp.LastErrorText _
				  & ". " & vbCrLf
			Else
				mstrMessage += "get file success. "
				mstrMessageDetail = "get file success: " & mftp.LastErrorText _
				  & ". " & vbCrLf
			End If

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Needs an open connection. Moves to the host folder, then into its OUT subfolder, and deletes
	''' pstrFile there. The return value is DeleteRemoteFile's result, which overwrites the result
	''' of the OUT change.
	''' </summary>
	Public Function DeleteFile(ByVal pstrFile As String) As Boolean
		' *********************************************************************************
		'   Delete function: Performs the actual delete of one file from the server.
		'
		'   Created: 11/03/2011 
		' *********************************************************************************
		Dim blnReturn As Boolean = False
		Dim strCurdir As String

		Try
			strCurdir = mftp.GetCurrentRemoteDir
			mstrMessage += "...current directory: " & strCurdir & vbCrLf

			'[factor in vb quirk of storing in uppercase]
			If strCurdir.ToUpper <> objSettings.strHostDACFolder.ToUpper Then
				blnReturn = mftp.ChangeRemoteDir(objSettings.strHostDACFolder.ToUpper)
				If blnReturn = False Then
					mstrMessage += "Couldn't Change to Remote Directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
					mstrMessageDetail = mftp.LastErrorText
				Else
					mstrMessage += "Changed to remote directory: " & objSettings.strHostDACFolder.ToUpper & vbCrLf
				End If
			End If
			blnReturn = mftp.ChangeRemoteDir("OUT")

			blnReturn = mftp.DeleteRemoteFile(pstrFile)
			If blnReturn = False Then
				mstrMessage += "failed to delete file, review message detail for error. "
				mstrMessageDetail = "failed to delete file: " & mftp.LastErrorText _
				  & ". " & vbCrLf
			Else
				mstrMessage += "delete file success. "
				mstrMessageDetail = "delete file success: " & mftp.LastErrorText _
				  & ". " & vbCrLf
			End If

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function

	''' <summary>
	''' Returns the component's Disconnect result; an exception is stored in strError and returned
	''' as False.
	''' </summary>
	Private Function DisconnectFromHost() As Boolean
		' *********************************************************************************
		'   DisconnectFromHost: Disconnects from ftp site.
		'
		'   Created: 10/29/2011 
		'		- Stores error message if there is one.
		' *********************************************************************************
		Dim blnReturn As Boolean

		Try
			blnReturn = mftp.Disconnect()

		Catch ex As Exception
			mstrError = ex.Message
			blnReturn = False

		End Try

		Return blnReturn
	End Function
#End Region
End Class
