' Applies configuration lines of the form key^value, one line per call, to this settings class,
' with one method for host settings and one for device settings. For a recognised key, the value
' is first written to the registry through SetRegistryValueWithEncryption and then copied into the
' matching field. Lines without a caret are skipped as successful. Unknown keys are appended to
' mstrMessage and still count as success. A failed registry write is thrown, caught, stored in
' mstrError and reported by returning False.
Option Explicit On

Partial Public Class clsDEPSettings

#Region "Variables"

	'Path variables

	'File variables

	'Web File Server Connection Info

	'Distributor Settings

#End Region ' Variables

#Region ""

#Region "Methods Load/Save"

	''' <summary>
	''' Returns True for skipped, applied or unknown lines, and False only when an exception is
	''' raised. The caller reads mstrError for the reason and mstrMessage for any rejected commands.
	''' </summary>
	Private Function ProcessHostINI(pstrCmdLine As String) As Boolean

		Dim strTemp As String
		Dim strConfigField As String
		Dim strConfigValue As String

		Try

			'Check to see if this is a key = value command line or not
			If pstrCmdLine.IndexOf("^") < 0 Then
				' A line without a caret has no key/value pair, so it is passed over and does not
				' count as an error.
				Return True
			End If

			' Only the first two caret-separated parts are used, so "FTP^a^b" sets the FTP value
			' to "a" and drops "b".
			strTemp = pstrCmdLine.Split("^"c)(0)
			strConfigValue = pstrCmdLine.Split("^"c)(1)

			Select Case strTemp

				Case "NewVersion"
					strConfigField = "NewVersion"
					' The registry name can differ from the key in the line; for example, EventLog
					' is stored as WriteToLog. The field is assigned only after a successful
					' write, so a failed write leaves the field unchanged.
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					' ConvertBoolean turns the text value into the flag. The registry keeps the
					' text exactly as it was received.
					mblnNewVersion = ConvertBoolean(strConfigValue)


				Case "EventLog"
					strConfigField = "WriteToLog"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnWriteToLog = ConvertBoolean(strConfigValue)

				Case "AutoCnn"
					strConfigField = "TestCnnOnStart"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnTestCnnOnStart = ConvertBoolean(strConfigValue)


				Case "FTP"
					strConfigField = "HostFTPSite"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrHostFTPSite = strConfigValue

				Case "UseInternal"
					strConfigField = "UseInternal"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnHostUseInternal = ConvertBoolean(strConfigValue)

				Case "FTPI"
					strConfigField = "HostFTPSiteI"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrHostFTPSiteI = strConfigValue

				Case "FTPPort"
					strConfigField = "HostFTPPort"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrHostFTPPort = strConfigValue

				Case "HostCnnTimeout"
					strConfigField = "HostCnnTimeout"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					' The timeout is kept as text, just as received, and is not checked as a
					' number here.
					mstrHostCnnTimeout = strConfigValue

				Case "DACFolder"
					strConfigField = "HostDACFolder"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrHostDACFolder = strConfigValue

				Case "Username"
					strConfigField = "HostUsername"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrHostUsername = strConfigValue

				Case "Password"
					strConfigField = "HostPassword"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrHostPassword = strConfigValue

				' In Visual Basic a Case with no statements does not fall through to the next
				' Case. Passive is therefore accepted and does nothing, and it produces no "not
				' valid" message.
				Case "Passive"
				Case "Binary"
					strConfigField = "HostUseBinary"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnHostUseBinary = ConvertBoolean(strConfigValue)

				Case "KeepAlive"
					strConfigField = "HostKeepAlive"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnHostKeepAlive = ConvertBoolean(strConfigValue)

				Case "EnableSSL"
					strConfigField = "HostEnableSSL"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnHostEnableSSL = ConvertBoolean(strConfigValue)

				' DownloadMethod and UploadMethod are accepted in the same way but have no effect.
				' Only LocalExportPath below writes a value.
				Case "DownloadMethod"
				Case "UploadMethod"
				Case "LocalExportPath"
					strConfigField = "LocalExportPath"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrLocalExportPath = strConfigValue

				Case "AppName"
					strConfigField = "AppName"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrAppName = strConfigValue
					' The name is also copied to the global gstrAppName, so code outside this
					' class sees the new value.
					gstrAppName = mstrAppName

				Case "LocalImportPath"
					strConfigField = "LocalImportPath"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrLocalImportPath = strConfigValue

				Case "LocalSavePath"
					strConfigField = "LocalSavePath"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrLocalSavePath = strConfigValue

				Case "CustFile"
					strConfigField = "ImportCustFile"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrImportCustFile = strConfigValue

				Case "CustFileExt"
					strConfigField = "ImportCustFileExt"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrImportCustFileExt = strConfigValue

				Case "ItemFile"
					strConfigField = "ImportItemFile"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrImportItemFile = strConfigValue

				Case "ItemFileExt"
					strConfigField = "ImportItemFileExt"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrImportItemFileExt = strConfigValue

				Case "UPCFile"
					strConfigField = "ImportUPCFile"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					' The UPCFile key is stored under the registry name ImportUPCFile, but it is
					' held in the scan-file field.
					mstrImportScanFile = strConfigValue

				Case "UPCFileExt"
					strConfigField = "ImportUPCFileExt"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrImportScanFileExt = strConfigValue

				Case "DistributorName"
					strConfigField = "DistributorName"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mstrDistributorName = strConfigValue
					' As with AppName, the distributor name is copied to the global
					' gstrDistributorName as well.
					gstrDistributorName = mstrDistributorName

				Case "ZipDACFiles"
					strConfigField = "ZipDACFiles"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnZipDACFiles = ConvertBoolean(strConfigValue)

				Case "ZipDOFiles"
					strConfigField = "ZipDOFiles"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnZipDOFiles = ConvertBoolean(strConfigValue)

				Case "JSONFiles"
					strConfigField = "JSONFiles"
					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					mblnJSONFiles = ConvertBoolean(strConfigValue)

				Case Else
					' Unknown keys build up in mstrMessage across calls, and the method still
					' returns True.
					mstrMessage += "Command not valid : " & pstrCmdLine & vbNewLine

			End Select

			'Every thing is so good..............................
			Return True

		Catch ex As Exception
			' The message thrown from the failed call is stored again in mstrError, so the caller
			' sees it after the False result.
			mstrError = ex.Message
			Return False

		End Try

	End Function

	''' <summary>
	''' The parameter has no declared type, so it is an Object, and IndexOf and Split are resolved
	''' on it at run time. Device values go to objSettings instead of to fields of this class.
	''' </summary>
	Private Function ProcessDeviceINI(pstrCmdLine) As Boolean

		Dim strTemp As String
		Dim strConfigField As String
		Dim strConfigValue As String

		Try


			'Check to see if this is a key = value command line or not
			If pstrCmdLine.IndexOf("^") < 0 Then
				Return True
			End If

			' As in ProcessHostINI, any text after a second caret is dropped.
			strTemp = pstrCmdLine.Split("^")(0)
			strConfigValue = pstrCmdLine.Split("^")(1)

			Select Case strTemp
				Case "Port"
					strConfigField = "ColDevPort"

					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					objSettings.strColDevPort = strConfigValue

				Case "ScanType"
					strConfigField = "ScanType"

					If (SetRegistryValueWithEncryption(strConfigField, strConfigValue, mstrError) = False) Then Throw New Exception(mstrError)

					' CInt runs after the registry write. For "ScanType^x" the text "x" is already
					' stored in the registry when CInt throws, and the method then returns False.
					objSettings.intScanType = CInt(strConfigValue)

				Case Else
					mstrMessage += "Command not valid : " & pstrCmdLine & vbNewLine

			End Select

			' Reaching this point means the line was skipped, applied or recorded as not valid.
			Return True

		Catch ex As Exception
			mstrError = ex.Message
			Return False

		End Try

	End Function


#End Region

#End Region

End Class
