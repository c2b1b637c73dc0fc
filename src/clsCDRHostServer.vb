' Handles one device's traffic with the host. It tests the FTP link, claims and reports a device
' code through a small data file, downloads settings and reference data files and reloads them
' into local tables, and uploads order files. Every remote transfer in the class goes through the
' single mobjFTP instance, and all paths, filenames and target objects come from the shared
' objSettings. Methods report through the shared mstrError and mstrMessage fields instead of
' throwing: they catch their own exceptions, return False and leave the reason in strError, so a
' caller must read those properties before the next call overwrites them. Import methods add
' per-step problems to strHostLog and raise a matching Update…UI event when they finish.
' ExportOrders depends on CreateLocalRCVFile, SendLocalRCVFile and MoveLocalRCVFile running in
' that order.
Option Explicit On

Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic

Public Class clsCDRHostServer
    ''' <summary>
    ''' Text of the last failure. Many public methods blank it on entry and fill it from a caught
    ''' exception, so it only describes the most recent call that touched it.
    ''' </summary>
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal pstrError As String)
            mstrError = pstrError
        End Set
    End Property
    ''' <summary>
    ''' Status text for display. Nested calls overwrite it, for example TestFTPDownload inside
    ''' CreateLocalDeviceFile, so an outer method sets its own text after the inner call returns.
    ''' </summary>
    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal pstrMessage As String)
            mstrMessage = pstrMessage
        End Set
    End Property
    ''' <summary>
    ''' Local trace that AddToLog builds and ClearLog empties. In this class only the constructor
    ''' and the zipped price path write to it.
    ''' </summary>
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal pstrLog As String)
            mstrLog = pstrLog
        End Set
    End Property
    ''' <summary>
    ''' Extra failure detail copied from mobjFTP.strMessageDetail. Only TestFTPUpload fills it;
    ''' TestFTPUpload and UploadDeviceFile also blank it on entry.
    ''' </summary>
    Private mstrMessageDetail As String = ""
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal pstrMessageDetail As String)
            mstrMessageDetail = pstrMessageDetail
        End Set
    End Property

    ''' <summary>
    ''' Empties only the trace log. strHostLog and strDATLog are separate and are not touched here.
    ''' </summary>
    Public Sub ClearLog()
        Try

            mstrLog = ""

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Adds one line ending in CR LF. The parameter has no declared type, so any value that
    ''' concatenates to a string is accepted.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try

            mstrLog += pstrMessage & vbCrLf

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Sub New()
        Try
            ' Starts the trace afresh so the first entry is the construction line.
            ClearLog()
            AddToLog("clsCDRHostServer : New.")
            ' Each construction raises a counter kept in the shared settings, which counts how
            ' many host-server objects have been created.
            objSettings.intHostServerInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    '************************************************************** Public Events
    Public Event UpdateCustomerUI()
    ''' <summary>
    ''' The Update…UI events are raised from the Finally block of the matching import, so listeners
    ''' refresh even when that import failed or threw.
    ''' </summary>
    Public Event UpdateClassUI()
    Public Event UpdateItemUI()
    Public Event UpdateScanUI()
    Public Event UpdatePriceUI()
    Public Event UpdateAltPriceUI()
    Public Event OnPercentDone(ByVal pint As Integer)

    '************************************************************** FTP Manager Events
    Private WithEvents mobjFTP As New clsFTPUploadV5
    ''' <summary>
    ''' Passes mobjFTP's progress value unchanged to this class's OnPercentDone, so a form can
    ''' subscribe to one object for every transfer's progress.
    ''' </summary>
    Private Sub mobjFTP_OnPercentDone(pint As Integer) Handles mobjFTP.OnPercentDone
        RaiseEvent OnPercentDone(pint)
    End Sub
    ''' <summary>
    ''' Checks only that the host can be reached, using mobjFTP.TestConnect. On failure the helper's
    ''' own strError text is placed after the "Connection failed : " prefix.
    ''' </summary>
    Public Function TestFTPConnection() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.TestConnect Then
                mstrMessage = "Connection success"
                blnNoError = True
            Else
                mstrError = "Connection failed : " & mobjFTP.strError
                blnNoError = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Makes sure a usable local device file exists and, only if that succeeds, copies it to the
    ''' host's COPY target. If CreateLocalDeviceFile returns False, no upload is tried and the
    ''' result stays False.
    ''' </summary>
    Public Function TestRCVConnection() As Boolean
        Dim blnNoError As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If CreateLocalDeviceFile() Then
                If mobjFTP.TestUpload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, "COPY", mstrError, mstrMessage, False) Then
                    blnNoError = True
                Else
                    blnNoError = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Round trip for the upload path: it creates the small local test file if it is missing, then
    ''' sends it to the COPY target on the host.
    ''' </summary>
    Public Function TestFTPUpload() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrMessageDetail = ""
            mstrError = ""
            If Not CreateLocalTestFile() Then
                mstrError = "Could not create local test file."
                ' Throwing here lands in this method's own Catch, which copies the same text back
                ' into mstrError and returns False. The throw serves only as a jump to that exit.
                Throw New Exception(mstrError)
            End If
            If mobjFTP.TestUpload(objSettings.strTestPathFile, objSettings.strTestFile, "COPY", mstrError, mstrMessage, False) Then
                mstrMessage = "Test file was sent."
                blnNoError = True
            Else
                ' Appended rather than assigned, so any text already in mstrError after the upload
                ' attempt stays in front of this phrase.
                mstrError &= "Could not send local test file."
                ' Captured before the throw because the Catch below resets only mstrError and
                ' would not pick up the helper's detail.
                mstrMessageDetail = mobjFTP.strMessageDetail
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Fetches the device data file from the host. Success means a file for this device code
    ''' already exists there, which CreateLocalDeviceFile treats as the code being taken.
    ''' </summary>
    Public Function TestFTPDownload() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.TestDownload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, mstrError, mstrMessage, False) Then
                mstrMessage = "Test file was downloaded."
                blnNoError = True
            Else
                mstrError &= "Could not download test file."
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Idempotent: an existing test file is left as it is, so repeated tests reuse it. mstrMessage
    ''' records the steps that ran, for example "Creating Directory. Creating File. " on a first
    ''' run, or "File already exists so do nothing. " afterwards.
    ''' </summary>
    Public Function CreateLocalTestFile() As Boolean
        Dim blnNoError As Boolean
        Dim strTestLine As String = ""
        Try
            mstrMessage = ""
            If Not System.IO.Directory.Exists(objSettings.strLocalExportPath) Then
                mstrMessage &= "Creating Directory. "
                ' CreateDirectory also creates any missing parent folders along the export path.
                System.IO.Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If
            If System.IO.File.Exists(objSettings.strTestPathFile) Then
                mstrMessage &= "File already exists so do nothing. "
            Else
                strTestLine = "test"
                System.IO.File.WriteAllText(objSettings.strTestPathFile, strTestLine)
                mstrMessage &= "Creating File. "
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' A missing file does not count as an error. The method returns True with a message saying the
    ''' file does not exist.
    ''' </summary>
    Public Function DeleteLocalTestFile() As Boolean
        Dim blnNoError As Boolean
        Try
            mstrMessage = ""
            If System.IO.File.Exists(objSettings.strTestPathFile) Then
                System.IO.File.Delete(objSettings.strTestPathFile)
                mstrMessage = "Local test file deleted."
            Else
                mstrMessage = "Local test file doesn't exist."
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Decides whether the configured device code can be used on this machine. An existing local
    ''' device file means this machine already holds the code. Otherwise, a successful download from
    ''' the host means another machine holds it, so the fetched copy is removed and False is
    ''' returned. Only when neither copy exists is a fresh device record written locally and the
    ''' code accepted.
    ''' </summary>
    Public Function CreateLocalDeviceFile() As Boolean
        Dim blnNoError As Boolean
        Dim strTestLine As String = ""
        Try
            mstrMessage = ""
            If Not System.IO.Directory.Exists(objSettings.strLocalExportPath) Then
                System.IO.Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If
            If System.IO.File.Exists(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename) Then
                mstrMessage = "Device Code test successful"
                blnNoError = True
            Else
                '          --- device code hasn't been used yet - check if it exists on the Host (to be used by another machine)
                If TestFTPDownload() Then
                    ' Removes the copy that was just fetched, so a rejected code leaves no device
                    ' file behind locally.
                    System.IO.File.Delete(objSettings.strRCVDataPathFile)
                    mstrMessage = "This Device Code is not available. Select a different code and test again."
                    blnNoError = False
                Else
                    '              --- device code hasn't been used yet or anywhere - test the ftp transfer process
                    strTestLine = objSettings.CreateDeviceRecord
                    ' The record text comes from objSettings.CreateDeviceRecord. WriteAllText
                    ' replaces any file of that name with this single record.
                    System.IO.File.WriteAllText(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename, strTestLine)
                    mstrMessage = "Device Code test successful"
                    blnNoError = True
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Puts the device into an operating mode and records the activation on the host. The label and
    ''' unit permissions are first turned off and saved, so every branch starts from the same locked
    ''' state. intModeIndex is then chosen from the account numbers, and each branch downloads the
    ''' device file, writes the activation text and deletes the local device file. pblnDebug is not
    ''' read in this method.
    ''' </summary>
    Public Function ActivateAccount(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim blnNoError As Boolean
        Try
            '         --- we need to check result from the test file and compare current size to what 
            '         --- is on the server if they are not the same then we know the user is already 
            '         --- working with the file when it is uploaded and we need to delay the update 
            '         --- the information is saved to the DEP settings for later
            mstrMessage = ""
            objSettings.blnAllowAutoLabels = False
            objSettings.blnLabelPrinting = False
            objSettings.blnAllowUnit1 = False
            objSettings.blnAllowUnit2 = False
            objSettings.blnAllowUnit3 = False
            objSettings.blnAllowUnit4 = False
            ' Saved before any download, so a failed activation still leaves these permissions
            ' off.
            objSettings.SaveModeSettings()
            ' Val reads only leading digits: "0042" gives 42 and counts as a customer account,
            ' while "" or "ABC" gives 0 and falls through to the salesman checks.
            If Val(objSettings.strCustNo) > 0 Then
                'To prevent already activated account form being overwirtten
                If objSettings.blnCorporateMode Then
                    ' A corporate customer gets mode 2; a plain customer gets mode 0.
                    ' ImportDOCustHistoryFiles clears history unconditionally for mode 2 and
                    ' conditionally for modes 0 and 1.
                    objSettings.intModeIndex() = 2
                Else
                    objSettings.intModeIndex() = 0
                End If

                ' The activation text is written only after the device file comes down.
                ' WriteActivateMessageToDAT's result is ignored, and its upload failures are only
                ' event-logged, so this branch still returns True.
                If DownloadDeviceFile() Then
                    WriteActivateMessageToDAT()
                    ' Deleted after the upload inside WriteActivateMessageToDAT has already run.
                    System.IO.File.Delete(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename)
                    blnNoError = True
                Else
                    blnNoError = False
                End If
            Else
                '         --- THIS USER IS A SPOT USER...HAS NO ID
                If objSettings.strSlsmnNo.Trim.Length = 0 Then
                    objSettings.intModeIndex() = 1
                    If DownloadDeviceFile() Then
                        WriteActivateMessageToDAT()
                        System.IO.File.Delete(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename)
                        blnNoError = True
                    Else
                        blnNoError = False
                    End If
                Else
                    'Auto Label Mode
                    objSettings.intModeIndex() = 0
                    If DownloadDeviceFile() Then
                        WriteActivateMessageToDAT()
                        System.IO.File.Delete(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename)
                        blnNoError = True
                    Else
                        blnNoError = False
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Performs the same transfer as TestFTPDownload, with the same messages. On a False result,
    ''' strError holds whatever TestDownload left in mstrError followed by "Could not download test
    ''' file."
    ''' </summary>
    Public Function DownloadDeviceFile() As Boolean
        Dim blnNoError As Boolean = False

        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.TestDownload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, mstrError, mstrMessage, False) Then
                mstrMessage = "Test file was downloaded."
                blnNoError = True
            Else
                mstrError &= "Could not download test file."
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Replaces the local device data file with a short activation record and uploads it to
    ''' DEVICES. The record holds the current time, the per-user app data path and, when they can be
    ''' built, key, type and mode lines. An upload failure is only written to the event log as id
    ''' 333, and the method still returns True, so False means building or writing the local file
    ''' failed.
    ''' </summary>
    Public Function WriteActivateMessageToDAT() As Boolean
        Dim blnNoError As Boolean

        Dim strMessage As String = "Activated on "
        Try
            mstrMessage = ""
            strMessage &= Now & vbCrLf
            strMessage &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf

            ' A failure while building the key and type lines is swallowed, so the record is still
            ' written with just the time and path.
            Try
                Dim strKey As String = ""
                ' The salesman number is left-padded with zeros to six characters, then joined
                ' with the machine and user names. For example, salesman "42" on machine PC1 for
                ' user USER1 gives "000042-PC1-USER1". PadLeft never truncates, so a longer number
                ' is kept whole.
                strKey = objSettings.strSlsmnNo.PadLeft(6, "0"c) & "-" & System.Environment.MachineName & "-" & System.Environment.UserName
                strMessage &= ".....Key: " & strKey & vbCrLf

                strMessage &= ".....Typ: " & objSettings.strDistType & vbCrLf
                strMessage &= ".....Mod: " & objSettings.strLicenseType & vbCrLf
            Catch ex As Exception

            End Try

            ' WriteAllText overwrites, so the downloaded device file's contents are replaced. The
            ' other Write…ToDAT methods append instead.
            File.WriteAllText(objSettings.strRCVDataPathFile, strMessage)
            ' UploadDeviceFile resets mstrError before it sends, so the warning below contains
            ' only the upload's own failure text.
            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(333, "Account is active but upload test failed. " & mstrError, EventLogEntryType.Warning)
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Appends a caller-supplied note, prefixed with "***", to the device data file and uploads the
    ''' file. An upload failure is logged as event 333 and the method still returns True.
    ''' </summary>
    Public Function WriteMessageToDAT(ByVal pstrMessage As String) As Boolean
        Dim blnNoError As Boolean

        Try
            Dim strMessage As String = "Message "
            mstrMessage = ""
            strMessage &= "on " & Now
            strMessage &= "by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf
            strMessage &= "***" & pstrMessage
            File.AppendAllText(objSettings.strRCVDataPathFile, strMessage)
            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(333, "Problem with activation (" & mstrError & ")", EventLogEntryType.Warning)
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Sends strRCVDataPathFile to the host's DEVICES target under the name strRCVDataFilename.
    ''' Each Write…ToDAT method ends with this call and reads mstrError afterwards for its event-log
    ''' entry.
    ''' </summary>
    Public Function UploadDeviceFile() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrMessageDetail = ""
            mstrError = ""
            If mobjFTP.TestUpload(objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, "DEVICES", mstrError, mstrMessage, False) Then
                mstrMessage = "device file sent."
                blnNoError = True
            Else
                mstrError &= "Could not send file."
                Throw New Exception(mstrError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
        Return blnNoError
    End Function

    ''' <summary>
    ''' Resets the settings to their defaults, then fetches a settings file and reads it over them.
    ''' If restoring the defaults fails, that is noted in mstrMessage but the import still goes
    ''' ahead. strPath and strFile start as the customer-specific names. ImportCustomerINIFile
    ''' replaces them by reference with whichever file it actually got, so ReadHostINIFile reads the
    ''' file that was downloaded.
    ''' </summary>
    Public Function InitializeINI(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim blnNoError As Boolean
        Dim strPath As String = objSettings.strRCVINIPathFile
        Dim strFile As String = objSettings.strRCVINIFilename
        Try
            mstrMessage = ""
            If objSettings.RestoreDefaultSettings() Then
                mstrMessage &= "Restored defaults." & vbCrLf
            Else
                mstrMessage &= "Restored defaults failed." & vbCrLf
            End If

            ' Every branch returns directly. blnNoError matters only when an exception reaches the
            ' Catch, and there it stays False.
            If ImportCustomerINIFile(strPath, strFile, pblnDebug) Then
                If Not objSettings.ReadHostINIFile(strPath, strFile) Then
                    mstrMessage &= "Problem reading settings file." & vbCrLf
                    Return False
                Else
                    mstrMessage &= "Updated from settings file." & vbCrLf
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Prefers the customer-specific settings file and falls back to the general default file. On
    ''' success, the ByRef path and name are set to the file that came down. If neither file
    ''' downloads, the thrown message ends up in strError, the method returns False, and the ByRef
    ''' arguments keep the values they were passed.
    ''' </summary>
    Public Function ImportCustomerINIFile(ByRef pstrPath As String, ByRef pstrFile As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim blnNoError As Boolean
        Try
            '          --- default to looking for the open cnn file. 
            If mobjFTP.TestDownload(objSettings.strRCVINIPathFile, objSettings.strRCVINIFilename, mstrError, mstrMessage, False) Then
                '                 --- testing that we were able to get the file
                mstrMessage = "Downloaded customer specific settings. "
                pstrPath = objSettings.strRCVINIPathFile
                pstrFile = objSettings.strRCVINIFilename
            Else
                If mobjFTP.TestDownload(objSettings.strRCVDefaultINIPathFile, objSettings.strRCVDefaultINIFilename, mstrError, mstrMessage, False) Then
                    mstrMessage = "Downloaded general settings. "
                    pstrPath = objSettings.strRCVDefaultINIPathFile
                    pstrFile = objSettings.strRCVDefaultINIFilename
                Else
                    '               --- we cannot connect with the host so we need to warn the user that they should wait until 
                    '               --- they can test the connection
                    Throw New Exception("Could not download settings, check with distributor. ")
                End If
            End If
            ' Reached only after one of the two downloads succeeded; every other path leaves
            ' through the Catch.
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Appends a "settings updated" line to the device data file and uploads it. An upload failure
    ''' is logged as event 343 and the method still returns True.
    ''' </summary>
    Public Function WriteINIMessageToDAT() As Boolean
        Dim blnNoError As Boolean

        Dim strMessage As String = "Settings updated from INI file on "
        Try
            mstrMessage = ""
            strMessage &= " " & Now & vbCrLf
            strMessage &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(objSettings.strRCVDataPathFile, strMessage)
            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(343, "Settings not loaded from INI. " & mstrError, EventLogEntryType.Warning)
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function

    ''' <summary>
    ''' Round trip using the device file: download it, append a test line and upload it, then delete
    ''' the local copy. The result follows the download only; the write and upload outcome is not
    ''' checked here.
    ''' </summary>
    Public Function TestDeviceCnn() As Boolean
        Dim blnNoError As Boolean
        Try
            mstrMessage = ""
            If DownloadDeviceFile() Then
                WriteTestMessageToDAT()
                ' If the download succeeded but this delete throws, the Catch turns the whole
                ' result into False.
                System.IO.File.Delete(objSettings.strRCVDataPathFile)
                blnNoError = True
            Else
                blnNoError = False
            End If
        Catch ex As Exception

            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Appends a line to the file at strLocalExportPath plus strRCVDataFilename, then uploads
    ''' strRCVDataPathFile through UploadDeviceFile. An upload failure is only event-logged as 343.
    ''' </summary>
    Public Function WriteTestMessageToDAT() As Boolean
        Dim blnNoError As Boolean

        Dim strMessage As String = "Test file sent "
        Try

            mstrMessage = ""
            strMessage &= "on " & Now & vbCrLf
            strMessage &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename, strMessage)
            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(343, "Test file could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If

            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function

    ''' <summary>
    ''' Same shape as TestDeviceCnn, except that the appended line records that orders were sent.
    ''' </summary>
    Public Function TestDeviceCnnForSend() As Boolean
        Dim blnNoError As Boolean
        Try
            mstrMessage = ""
            If DownloadDeviceFile() Then
                WriteSendMessageToDAT()
                System.IO.File.Delete(objSettings.strRCVDataPathFile)
                blnNoError = True
            Else
                blnNoError = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Appends an "Orders sent" line with the time and app data path, then uploads through
    ''' UploadDeviceFile. An upload failure is logged as event 343 and does not change the True
    ''' result.
    ''' </summary>
    Public Function WriteSendMessageToDAT() As Boolean
        Dim blnNoError As Boolean

        Dim strMessage As String = "Orders sent "
        Try
            mstrMessage = ""
            strMessage &= "on " & Now & vbCrLf
            strMessage &= ".....by " & System.Windows.Forms.Application.LocalUserAppDataPath & vbCrLf

            File.AppendAllText(objSettings.strLocalExportPath & "\" & objSettings.strRCVDataFilename, strMessage)
            If Not UploadDeviceFile() Then
                objEvents.WriteToLog(343, "Orders could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If

            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Accumulates import problems across calls. Nothing in this class clears it, so it grows for
    ''' the life of the instance.
    ''' </summary>
    Private mstrHostLog As String = ""
    Public ReadOnly Property strHostLog() As String
        Get
            Return mstrHostLog
        End Get
    End Property
    ''' <summary>
    ''' Runs the selected imports in a fixed order: customers, items, classes, scans, then prices.
    ''' Each import's own Boolean is discarded, so True here only means that none of them let an
    ''' exception escape. Individual failures are found in strError and strHostLog.
    ''' </summary>
    Public Function ImportAllDATFiles(ByVal pblnCusts As Boolean, _
                                        ByVal pblnItems As Boolean, _
                                        ByVal pblnClasses As Boolean, _
                                        ByVal pblnScans As Boolean, _
                                        ByVal pblnPrice As Boolean) As Boolean
        Dim blnNoError As Boolean
        Try
            If pblnCusts Then ImportCustomerFile()
            If pblnItems Then ImportItemFile()
            If pblnClasses Then ImportClassFile()
            If pblnScans Then ImportScanFile()
            If pblnPrice Then ImportPriceFile()

            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            ' The only place strDATLog is written; it is appended to and never cleared.
            mstrDATLog &= mstrError & vbCrLf
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Reloads the customer table. It replaces the in-memory customer object, downloads the
    ''' customer file, clears the table and loads it from strCustomerPathFile. The load runs even if
    ''' the download failed, so the table is rebuilt from whatever file is already on disk. Clear
    ''' and load failures go to strHostLog rather than strError, and the method still returns True.
    ''' </summary>
    Public Function ImportCustomerFile() As Boolean
        Dim blnNoError As Boolean = False

        objSettings.objDatabase.IsFileOutOfDate(objSettings.strCustFile)
        Try
            ' If Cleanup throws, the failure is logged and the old object stays in place, because
            ' the lines that create the new one are skipped; the import still continues.
            objSettings.objCusts.Cleanup()
            objSettings.objCusts = Nothing
            objSettings.objCusts = New clsDEPCustomers
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""

            ' Across this class, the six flags select in order: customers, items, classes, scans,
            ' price and alt price. Only the customer flag is set here.
            If mobjFTP.DownloadDATFiles(True, False, False, False, False, False) Then
                '                 --- testing that we were able to get the file
                mstrMessage = "Downloaded customer file. "
            End If
            ' Clearing comes before loading so the table holds only the rows from the current file
            ' rather than old and new together.
            If Not objSettings.objDatabase.ClearCustomers() Then
                mstrHostLog &= "Could not clear customer table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadCustomersFromFile(objSettings.strCustomerPathFile) Then
                mstrHostLog &= "Could not load customer table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            ' Finally always raises the refresh, including after an exception in the steps above.
            RaiseEvent UpdateCustomerUI()
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Does the same reload as ImportCustomerFile without downloading, for a customer file already
    ''' on disk. The status text still reads "Downloaded customer file."
    ''' </summary>
    Public Function ImportCustomerFileNoDL() As Boolean
        Dim blnNoError As Boolean = False

        objSettings.objDatabase.IsFileOutOfDate(objSettings.strCustFile)
        Try
            objSettings.objCusts.Cleanup()
            objSettings.objCusts = Nothing
            objSettings.objCusts = New clsDEPCustomers
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded customer file. "
            If Not objSettings.objDatabase.ClearCustomers() Then
                mstrHostLog &= "Could not clear customer table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadCustomersFromFile(objSettings.strCustomerPathFile) Then
                mstrHostLog &= "Could not load customer table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateCustomerUI()
        End Try
        Return blnNoError
    End Function

    ''' <summary>
    ''' Class table version of the download, clear and load sequence. The load uses strClassPathFile
    ''' whether or not the download worked, and clear and load failures appear only in strHostLog.
    ''' </summary>
    Public Function ImportClassFile() As Boolean
        Dim blnNoError As Boolean = False
        Try
            objSettings.objClasses.Cleanup()
            objSettings.objClasses = Nothing
            objSettings.objClasses = New clsDEPClasses
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.DownloadDATFiles(False, False, True, False, False, False) Then
                '                 --- testing that we were able to get the file
                mstrMessage = "Downloaded Class file. "
            End If

            If Not objSettings.objDatabase.ClearClasses() Then
                mstrHostLog &= "Could not clear Classes table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadClassesFromFile(objSettings.strClassPathFile) Then
                mstrHostLog &= "Could not load Classes table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateClassUI()
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Reloads the class table from the file already on disk, without contacting the host.
    ''' </summary>
    Public Function ImportClassFileNoDL() As Boolean
        Dim blnNoError As Boolean = False
        Try
            objSettings.objClasses.Cleanup()
            objSettings.objClasses = Nothing
            objSettings.objClasses = New clsDEPClasses
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded Class file. "

            If Not objSettings.objDatabase.ClearClasses() Then
                mstrHostLog &= "Could not clear Classes table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadClassesFromFile(objSettings.strClassPathFile) Then
                mstrHostLog &= "Could not load Classes table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateClassUI()
        End Try
        Return blnNoError
    End Function

    ''' <summary>
    ''' Same pattern for items, with one extra step after loading: items in excluded categories are
    ''' removed. objItems is cleaned up and set to Nothing here, and this method does not create a
    ''' new one.
    ''' </summary>
    Public Function ImportItemFile() As Boolean
        Dim blnNoError As Boolean = False
        Try
            objSettings.objItems.Cleanup()
            objSettings.objItems = Nothing
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""


            ' strLocalFile and strFTPTarget are built but not passed on; the download below finds
            ' its own paths through DownloadDATFiles.
            Dim strLocalFile As String = objSettings.strLocalImportPath & "\" & objSettings.strImportItemFile & objSettings.strImportItemFileExt
            Dim strFTPTarget As String = objSettings.strImportItemFile & objSettings.strImportItemFileExt
            '       --- above is used for old ftp method
            If mobjFTP.DownloadDATFiles(False, True, False, False, False, False) Then
                '                 --- testing that we were able to get the file
                mstrMessage = "Downloaded Item file. "
            End If

            If Not objSettings.objDatabase.ClearItems() Then
                mstrHostLog &= "Could not clear items table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadItemsFromFile(objSettings.strItemPathFile) Then
                mstrHostLog &= "Could not load items table. " & vbCrLf
            End If
            ' Runs after the load so the category filter applies to the rows that were just
            ' loaded. Its failure is logged with the same text as a load failure.
            If Not objSettings.objDatabase.RemoveItemsInExcludedCategories() Then
                mstrHostLog &= "Could not load items table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateItemUI()
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Reloads items from the file already on disk, including the excluded-category filter, without
    ''' downloading first.
    ''' </summary>
    Public Function ImportItemFileNoDL() As Boolean
        Dim blnNoError As Boolean = False
        Try
            objSettings.objItems.Cleanup()
            objSettings.objItems = Nothing
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""
            Dim strLocalFile As String = objSettings.strLocalImportPath & "\" & objSettings.strImportItemFile & objSettings.strImportItemFileExt
            Dim strFTPTarget As String = objSettings.strImportItemFile & objSettings.strImportItemFileExt
            '       --- above is used for old ftp method
            mstrMessage = "Downloaded Item file. "

            If Not objSettings.objDatabase.ClearItems() Then
                mstrHostLog &= "Could not clear items table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadItemsFromFile(objSettings.strItemPathFile) Then
                mstrHostLog &= "Could not load items table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.RemoveItemsInExcludedCategories() Then
                mstrHostLog &= "Could not load items table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateItemUI()
        End Try
        Return blnNoError
    End Function


    ''' <summary>
    ''' Scan table version of the download, clear and load sequence, with a new clsDEPUpcs object
    ''' replacing the old one first.
    ''' </summary>
    Public Function ImportScanFile() As Boolean
        Dim blnNoError As Boolean = False
        Try
            objSettings.objScans.Cleanup()
            objSettings.objScans = Nothing
            objSettings.objScans = New clsDEPUpcs
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""
            If mobjFTP.DownloadDATFiles(False, False, False, True, False, False) Then
                '                 --- testing that we were able to get the file
                mstrMessage = "Downloaded Scan file. "
            End If

            If Not objSettings.objDatabase.ClearScans() Then
                mstrHostLog &= "Could not clear Scan table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadScansFromFile(objSettings.strScanPathFile) Then
                mstrHostLog &= "Could not load Scan table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateScanUI()
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Reloads the scan table from strScanPathFile without downloading.
    ''' </summary>
    Public Function ImportScanFileNoDL() As Boolean
        Dim blnNoError As Boolean = False
        Try
            objSettings.objScans.Cleanup()
            objSettings.objScans = Nothing
            objSettings.objScans = New clsDEPUpcs
        Catch ex As Exception
            mstrError = ex.Message
            mstrHostLog &= mstrError & vbCrLf
        End Try
        Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded Scan file. "
            If Not objSettings.objDatabase.ClearScans() Then
                mstrHostLog &= "Could not clear Scan table. " & vbCrLf
            End If
            If Not objSettings.objDatabase.LoadScansFromFile(objSettings.strScanPathFile) Then
                mstrHostLog &= "Could not load Scan table. " & vbCrLf
            End If
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateScanUI()
        End Try
        Return blnNoError

    End Function

    ''' <summary>
    ''' Gets the price file, zipped when blnZipDACFiles is set, with a plain download as the
    ''' fallback. blnNoError also serves as a "file already obtained" flag: it becomes True only
    ''' after a zipped download that unzips, and that skips the second download. The zip name swaps
    ''' ".PRC" for ".ZIP", so "P01.PRC" becomes "P01.ZIP". String.Replace is case-sensitive, so a
    ''' name ending in ".prc" is left unchanged.
    ''' </summary>
    Public Function ImportPriceFile() As Boolean
        Dim blnNoError As Boolean = False
        Try
            Try
                objSettings.objPrice.Cleanup()
                objSettings.objPrice = Nothing
                objSettings.objPrice = New clsDEPPrice
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog &= mstrError & vbCrLf
            End Try
            mstrMessage = ""
            mstrError = ""
            Dim blnZipped As Boolean = objSettings.blnZipDACFiles
            Dim strZipFile As String = objSettings.strPriceFilename
            strZipFile = strZipFile.Replace(".PRC", ".ZIP")
            Dim strZipFullPath As String = objSettings.strLocalImportPath & "\" & strZipFile

            ' When zipping is off, blnNoError is still False, so the plain download below is the
            ' only attempt.
            If blnZipped Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, True, False) Then
                    '                 --- testing that we were able to get the file
                    If unzipFile(strZipFullPath, objSettings.strLocalImportPath) Then
                        mstrHostLog &= "Downloaded and Unzipped Price file. " & vbCrLf

                        ' The zip is removed only after a successful unzip. The outcome of the
                        ' deletion goes to the trace log, not to strHostLog.
                        If objSettings.objDatabase.DeleteFile(strZipFullPath) Then
                            AddToLog("Deleted zipped price file")
                        Else
                            AddToLog("*** Could not delete zipped price file")
                        End If
                        blnNoError = True
                    Else
                        ' The zip downloaded but did not unzip. blnNoError stays False, which
                        ' sends control to the plain download below.
                        mstrHostLog &= "Downloaded Zipped Price file. " & vbCrLf
                        blnNoError = False
                    End If
                Else
                    mstrHostLog &= "Could not download zipped Price file." & mstrError & vbCrLf
                    blnNoError = False
                End If
            End If

            ' Fallback plain download, reached when zipping is off or the zipped route failed. It
            ' passes the same flag set as the zipped attempt.
            If Not blnNoError Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, True, False) Then
                    '                 --- testing that we were able to get the file
                    mstrHostLog &= "Downloaded Price file. " & vbCrLf
                    blnNoError = True
                Else
                    mstrHostLog &= "Could not download Price file. " & vbCrLf
                    blnNoError = False
                End If
            End If

            ' Prices are cleared only when the database entry for the price file reports more than
            ' zero lines. With zero lines, the existing prices are not cleared before the load.
            If objSettings.objDatabase(objSettings.strPriceFilename).intLines > 0 Then
                If Not objSettings.objPrice.ClearPrices() Then
                    mstrHostLog &= "Could not clear price table. " & vbCrLf
                End If
            End If
            If Not objSettings.objPrice.LoadPricesFromFile() Then
                mstrHostLog &= "Could not load price table. " & vbCrLf
            End If
            ' Set True once the load step has run, whatever happened to the downloads. Download
            ' outcomes are recorded only in strHostLog.
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdatePriceUI()
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Reloads prices from the local file with the same line-count guard on clearing. Unlike the
    ''' downloading version, True here requires LoadPricesFromFile to succeed.
    ''' </summary>
    Public Function ImportPriceFileNoDL() As Boolean
        Dim blnNoError As Boolean = False
        Try
            Try
                objSettings.objPrice.Cleanup()
                objSettings.objPrice = Nothing
                objSettings.objPrice = New clsDEPPrice
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog &= mstrError & vbCrLf
            End Try
            mstrMessage = ""
            mstrError = ""
            mstrMessage = "Downloaded Price file. "
            If objSettings.objDatabase(objSettings.strPriceFilename).intLines > 0 Then
                If Not objSettings.objPrice.ClearPrices() Then
                    mstrHostLog &= "Could not clear price table. " & vbCrLf
                End If
            End If
            If Not objSettings.objPrice.LoadPricesFromFile() Then
                mstrHostLog &= "Could not load price table. " & vbCrLf
            Else
                blnNoError = True
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdatePriceUI()
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' The alt price file is optional: a blank name returns False at once, and Finally still raises
    ''' UpdateAltPriceUI. The zip and fallback downloads follow ImportPriceFile, but alt prices are
    ''' loaded without clearing anything first. The result reports the download, not the load.
    ''' </summary>
    Public Function ImportAltPriceFile() As Boolean
        Dim blnZipped As Boolean = False
        Dim blnNoError As Boolean = False
        Try

            mstrMessage = ""
            mstrError = ""
            If objSettings.strAltPriceFilename.Trim.Length = 0 Then
                Return False
            End If
            blnZipped = objSettings.blnZipDACFiles
            Dim strZipFile As String = objSettings.strAltPriceFilename
            strZipFile = strZipFile.Replace(".PRC", ".ZIP")
            Dim strZipFullPath As String = objSettings.strLocalImportPath & "\" & strZipFile

            If blnZipped Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, False, True) Then
                    '                 --- testing that we were able to get the file
                    If unzipFile(strZipFullPath, objSettings.strLocalImportPath) Then
                        mstrMessage = "Downloaded and Unzipped Alt Price file. "
                        mstrHostLog &= "Downloaded and Unzipped Alt Price file. " & vbCrLf
                        blnNoError = True
                    Else
                        mstrMessage = "Downloaded zipped Alt Price file. "
                        mstrHostLog &= "Downloaded Zipped Alt Price file. " & vbCrLf
                        blnNoError = False
                    End If
                Else
                    mstrMessage = "Could not download zipped Alt Price file."
                    mstrHostLog &= "Could not download zipped Alt Price file." & mstrError & vbCrLf
                    blnNoError = False
                End If
            End If
            If Not blnNoError Then
                If mobjFTP.DownloadDATFiles(False, False, False, False, False, True) Then
                    '                 --- testing that we were able to get the file
                    mstrMessage = "Downloaded Alt Price file. "
                    mstrHostLog &= "Downloaded Alt Price file. " & vbCrLf
                    blnNoError = True
                Else
                    mstrMessage = "Could not download Alt Price file. "
                    mstrHostLog &= "Could not download Alt Price file. " & vbCrLf
                    blnNoError = False
                End If
            End If

            ' The load runs even when both downloads failed. Its failure changes only the
            ' messages, not the return value.
            If Not objSettings.objPrice.LoadPricesFromAltFile() Then
                mstrMessage = "Could not load price table. "
                mstrHostLog &= "Could not load price table. " & vbCrLf
            End If
            ' A Return inside Try still runs the Finally block, so the UI event fires on this path
            ' too.
            Return blnNoError
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateAltPriceUI()
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Loads alt prices from the file already on disk. A blank alt filename returns False at once,
    ''' and True requires the load to succeed.
    ''' </summary>
    Public Function ImportAltPriceFileNoDL() As Boolean
        Dim blnNoError As Boolean = False
        Try

            mstrMessage = ""
            mstrError = ""
            If objSettings.strAltPriceFilename.Trim.Length = 0 Then
                Return False
            End If

            mstrMessage = "Downloaded Alt Price file. "

            If Not objSettings.objPrice.LoadPricesFromAltFile() Then
                mstrHostLog &= "Could not load price table. " & vbCrLf
            Else
                blnNoError = True
            End If
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        Finally
            RaiseEvent UpdateAltPriceUI()
        End Try
        Return blnNoError
    End Function
    Private mstrDATLog As String = ""
    Public ReadOnly Property strDATLog() As String
        Get
            Return mstrDATLog
        End Get
    End Property
    ''' <summary>
    ''' Returns False only when the import file exists and was last written today by local date. A
    ''' missing file, an older file or an error all give True. For example, a file last written at
    ''' 23:59 yesterday gives True.
    ''' </summary>
    Private Function IsDATFileOutOfDate(ByVal pstrFile As String) As Boolean
        Dim strFile As String = pstrFile
        Dim strFullPath As String = objSettings.strLocalImportPath
        Dim blnNoError As Boolean = True
        Try
            strFullPath = objSettings.strLocalImportPath & "\" & strFile
            Dim objCurrentFile As New System.IO.FileInfo(strFullPath)

            If objCurrentFile.Exists Then
                If objCurrentFile.LastWriteTime.Date = Today.Date Then
                    blnNoError = False
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Exposes the FTP helper's DO log directly; this class keeps no copy of it.
    ''' </summary>
    Public ReadOnly Property strDOLog() As String
        Get
            Return mobjFTP.strDOLog
        End Get
    End Property
    ''' <summary>
    ''' The result is whatever the report download returned. UpdateFileInfo records the file
    ''' afterwards, whether or not the download succeeded.
    ''' </summary>
    Public Function ImportDOOGFile() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrError = ""
            blnNoError = mobjFTP.DownloadDOOGReport()

            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOOGFilename)
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' The download result sets the return value, but the hot list table is cleared and reloaded
    ''' from the local file either way, so a failed download reloads whatever file is already there.
    ''' An exception during the reload turns the result into False.
    ''' </summary>
    Public Function ImportDOHotListFiles() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrError = ""
            blnNoError = mobjFTP.DownloadDOHotListReport()
            Try
                objSettings.objHotList.Cleanup()
                objSettings.objHotList = Nothing
                objSettings.objHotList = New clsDEPHotList
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog &= mstrError & vbCrLf
            End Try
            If Not objSettings.objHotList.ClearHotListTable() Then
                mstrHostLog &= "Could not clear hot list table. " & vbCrLf
            End If
            If Not objSettings.objHotList.LoadHotListFromFile() Then
                mstrHostLog &= "Could not load hot list table. " & vbCrLf
            End If

            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOHotListFilename)
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Downloads the customer history report, replaces the in-memory history object, then rebuilds
    ''' the table. Whether old history is cleared depends on intModeIndex. The return value follows
    ''' the download unless a later step throws.
    ''' </summary>
    Public Function ImportDOCustHistoryFiles() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrError = ""
            blnNoError = mobjFTP.DownloadDOCustHistoryReport()
            Try
                objSettings.objCustHistory.Cleanup()
                objSettings.objCustHistory = Nothing
                objSettings.objCustHistory = New clsDEPCustHistory
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog &= mstrError & vbCrLf
            End Try


            ' Modes 0 and 1 clear history only when the DOSR file entry reports lines, so an empty
            ' report keeps the existing history. Any other mode, including 2 as set by
            ' ActivateAccount for corporate accounts, always clears first.
            Select Case objSettings.intModeIndex
                Case 0
                    If objSettings.objDatabase.Item(objSettings.strDOSRFilename).intLines > 0 Then
                        If Not objSettings.objCustHistory.ClearCustHistory() Then
                            mstrHostLog &= "Could not clear CustHistory table. " & vbCrLf
                        End If
                    End If
                Case 1
                    If objSettings.objDatabase.Item(objSettings.strDOSRFilename).intLines > 0 Then
                        If Not objSettings.objCustHistory.ClearCustHistory() Then
                            mstrHostLog &= "Could not clear CustHistory table. " & vbCrLf
                        End If
                    End If
                Case Else ' 2 or any other 'corp' mode
                    If Not objSettings.objCustHistory.ClearCustHistory() Then
                        mstrHostLog &= "Could not clear CustHistory table. " & vbCrLf
                    End If
            End Select
            ' The main and alt history loads run before DeleteDiscontinuedItems, so rows from both
            ' loads are pruned.
            If Not objSettings.objCustHistory.LoadCustHistoryFromFile2() Then
                mstrHostLog &= "Could not load CustHistory table. " & vbCrLf
            End If
            If Not objSettings.objCustHistory.LoadAltCustHistoryFromFile() Then
                mstrHostLog &= "Could not load Alt CustHistory table. " & vbCrLf
            End If
            If Not objSettings.objCustHistory.DeleteDiscontinuedItems() Then
                mstrHostLog &= "Could not remove discontinued items from history table. " & vbCrLf
            End If
            ' Recorded after the loads and pruning; it runs even when the download returned False.
            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOSRFilename)
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    ''' <summary>
    ''' Same sequence for voids: download, replace objVoids, clear, load and record the file. The
    ''' return value is the download's unless a later step throws.
    ''' </summary>
    Public Function ImportDOVoidFiles() As Boolean
        Dim blnNoError As Boolean = False
        Try
            mstrMessage = ""
            mstrError = ""
            blnNoError = mobjFTP.DownloadDOVoidsReport()
            Try
                objSettings.objVoids.Cleanup()
                objSettings.objVoids = Nothing
                objSettings.objVoids = New clsDEPVoids
            Catch ex As Exception
                mstrError = ex.Message
                mstrHostLog &= mstrError & vbCrLf
            End Try
            If Not objSettings.objVoids.ClearVoidsTable() Then
                mstrHostLog &= "Could not clear Voids table. " & vbCrLf
            End If
            If Not objSettings.objVoids.LoadVoidsFromFile() Then
                mstrHostLog &= "Could not load Voids table. " & vbCrLf
            End If
            objSettings.objDatabase.UpdateFileInfo(objSettings.strDOVoidsFilename)
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError

    End Function
    Private mstrDOSRLog As String = ""
    Public ReadOnly Property strDOSRLog() As String
        Get
            Return mstrDOSRLog
        End Get
    End Property
    ''' <summary>
    ''' Sends orders in three steps that must run in this order: create a fresh empty RCV file,
    ''' upload it to IN, then move the S*.ORD files into the save folder. Each step resets
    ''' mstrMessage, so the send message is kept in strMessage and put back at the end. Each failure
    ''' is rethrown with text naming the step, placed ahead of mstrError.
    ''' </summary>
    Public Function ExportOrders() As Boolean
        Dim blnNoError As Boolean
        Try
            Dim strMessage As String = ""
            mstrMessage = ""
            '         --- create a local RCV file if one does not exist
            If Not CreateLocalRCVFile() Then
                Throw New Exception("Could not create local RCV file. " & mstrError)
            End If
            '   --- send the local RCV file, which should include previous orders
            If Not SendLocalRCVFile() Then
                Throw New Exception("Could not send file. " & mstrError)
            End If
            ' Keeps the upload's message, which can include a note about a local file that could
            ' not be deleted, before MoveLocalRCVFile blanks mstrMessage.
            If mstrMessage.Length > 0 Then
                strMessage = mstrMessage
            End If
            If Not MoveLocalRCVFile() Then
                Throw New Exception("Sent but could not save to history. " & mstrError)
            End If
            mstrMessage = strMessage
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
    ''' <summary>
    ''' Any existing RCV file is deleted and replaced with an empty one, so every export starts from
    ''' a zero-byte file.
    ''' </summary>
    Public Function CreateLocalRCVFile() As Boolean
        Dim blnNoError As Boolean
        Dim strTestLine As String = ""
        Try
            mstrMessage = ""
            If Not System.IO.Directory.Exists(objSettings.strLocalExportPath) Then
                mstrMessage &= "Creating Directory. "
                System.IO.Directory.CreateDirectory(objSettings.strLocalExportPath)
            End If
            If System.IO.File.Exists(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename) Then
                mstrMessage &= "File exists so delete it. "
                System.IO.File.Delete(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename)
            End If
            strTestLine = ""
            System.IO.File.WriteAllText(objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename, strTestLine)
            mstrMessage &= "Create an empty file. "
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function
#Region "Send Order File"
    ''' <summary>
    ''' The upload is tried once and, if that fails, exactly once more; only a second failure
    ''' raises. After a send the local file is deleted. If the delete fails, the method still
    ''' returns True, with the path and reason in mstrMessage.
    ''' </summary>
    Public Function SendLocalRCVFile() As Boolean
        Dim blnNoError As Boolean
        Try
            mstrMessage = ""
            mstrError = ""
            Dim strLocalFile As String = objSettings.strLocalExportPath & "\" & objSettings.strRCVFilename
            Dim strFTPTarget As String = objSettings.strRCVFilename

            If mobjFTP.TestUpload(strLocalFile, strFTPTarget, "IN", mstrError, mstrMessage, False) Then
                mstrMessage = "Uploaded file. "

            ElseIf Not mobjFTP.TestUpload(strLocalFile, strFTPTarget, "IN", mstrError, mstrMessage, False) Then
                Throw New Exception("Could not send file : " & mstrError)
            End If
            Try
                System.IO.File.Delete(strLocalFile)
            Catch ex As Exception
                mstrMessage = "Order has been sent but couldn't be deleted. file:(" & strLocalFile & ") " & ex.Message
                blnNoError = True
                ' Exit Try leaves only the inner block, so control continues with the success
                ' assignment below it.
                Exit Try
            End Try

            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function

    ''' <summary>
    ''' Moves each S*.ORD file from the export folder into strLocalSavePath. A same-named target is
    ''' deleted first because FileInfo.MoveTo does not overwrite. An error stops the loop and leaves
    ''' later files unmoved, but the method still returns True, with a message saying the order was
    ''' sent but not saved.
    ''' </summary>
    Public Function MoveLocalRCVFile() As Boolean
        Dim blnNoError As Boolean
        Try
            mstrMessage = ""
            If Not System.IO.Directory.Exists(objSettings.strLocalSavePath) Then
                mstrMessage &= "Creating Directory. "
                System.IO.Directory.CreateDirectory(objSettings.strLocalSavePath)
            End If
            Dim strTargetFile As String = ""



            Try
                Dim di As DirectoryInfo = New DirectoryInfo(objSettings.strLocalExportPath)
                Dim aryFi As FileInfo() = di.GetFiles("S*.ORD")

                ' Matches names such as S0001.ORD in the export folder only; subfolders are not
                ' searched.
                aryFi = di.GetFiles("S*.ORD")
                Dim fi As FileInfo

                For Each fi In aryFi
                    strTargetFile = objSettings.strLocalSavePath & "\" & fi.Name
                    If System.IO.File.Exists(strTargetFile) Then
                        System.IO.File.Delete(strTargetFile)
                    End If
                    fi.MoveTo(strTargetFile)
                Next

            Catch ex As Exception
                mstrMessage = "Order has been sent but couldn't be saved. " & ex.Message
                blnNoError = True
                ' Exit Try leaves only the inner block; the outer code then sets True, so a save
                ' problem never fails ExportOrders.
                Exit Try
            End Try
            blnNoError = True
        Catch ex As Exception
            mstrError = ex.Message
            blnNoError = False
        End Try
        Return blnNoError
    End Function

#End Region

End Class
