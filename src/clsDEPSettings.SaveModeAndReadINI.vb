' Saves the current mode and feature settings to the registry, and loads settings from a host INI
' file that is deleted once it has been read. SaveModeSettings first works out a mode index from
' the salesman number and the corporate customer numbers. It then writes every setting in a fixed
' order through SetRegistryValueWithEncryption and stops at the first write that fails.
' ReadHostINIFile makes sure the DAC directory exists and passes the file to InternalLoadFromFile,
' which tracks the current section header and sends each data line to that section's processor.
' Success comes back as a Boolean, with details left in the shared mstrMessage and mstrError
' fields.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class clsDEPSettings

    'SAMPLE MODES INI FILE:
    '[H]
    'DcVer=9.13
    '[M]
    '0=Admin Mode  				Mode Name
    '0-1=520007				    Slsmn
    '0-2=					    Cust
    '0-2-1=000012345				CorpCustNo
    '0-3=Y					    AllowCR
    '0-4=C					    Mgr PW
    '0-5=					    AltSRNo
    '0-9=Returns					Reason 1
    '0-9=Returns					Reason 2
    '1=Preselect Mode  			Mode Name
    '1-1=520007				    Slsmn
    '1-2=444555434				Cust
    '1-3=Y					    AllowCR
    '1-4=					    mgr pw
    '1-5=4444344				    AltSRNo

    Public Function SaveModeSettings() As Boolean

        ' Every write below turns a False result into an exception, so a single Catch handles all
        ' failures. Writes are not rolled back, so a failure partway through leaves the earlier
        ' values written and the later ones unchanged.
        Try
            ' The message is cleared up front so that after a failure it stays empty and the
            ' caller reads mstrError instead.
            mstrMessage = ""

            'Determine Mode from Slsmn & Cust

            If mstrSlsmnNo.Trim.Length > 0 Then
                ' A salesman number that is not blank wins, whatever the customer fields hold. For
                ' example, Slsmn "520007" gives index 0.
                mintModeIndex = 0
            Else
                ' A blank salesman number gives 1 by default, unless a corporate customer number
                ' is set, which raises it to 2. For example, a blank Slsmn with CorpCustNo
                ' "000012345" gives 2, and both blank gives 1.
                mintModeIndex = 1

                ' This is checked only when the salesman number is blank. Whitespace-only values
                ' count as blank because of Trim.
                If mstrCorpCustNos.Trim.Length > 0 Then
                    mintModeIndex = 2
                End If
            End If

            ' The index is stored before the other values. When a call fails it fills mstrError,
            ' and the thrown exception carries that same text to the Catch, which copies it back.
            If SetRegistryValueWithEncryption(mstrRegNmModeIndex, mintModeIndex, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmMode, strMode, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, mstrSlsmnNo, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmCustNo, mstrCustNo, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, mstrCorpCustNos, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAltSRNos, mstrAltSRNos, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmAllowCR, mblnAllowCR, mstrError) = False Then Throw New Exception(mstrError)
            ' mstrReasons is cleared when a reasons header is read from the INI file, so the value
            ' saved here is whatever the reasons section last built.
            If SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, mblnDefaultCreditsToUM1, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmAllowLabels, mblnAllowLabels, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, mblnAllowAutoLabels, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, mblnAllowRetailInv, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, mblnAllowPrebooks, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, mblnAllowPriceChg, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, mblnAllowRoutes, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowPOs, mblnAllowPOs, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, mblnMultipleWarehouse, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmWarehouses, mstrWarehouses, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDefaultWarehouse, mstrDefaultWarehouse, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmClearScanner, mblnClearScanner, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, mblnAutoUpdateFiles, mstrError) = False Then Throw New Exception(mstrError)

            'allowed unit
            If SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, mblnAllowUnit1, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, mblnAllowUnit2, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, mblnAllowUnit3, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, mblnAllowUnit4, mstrError) = False Then Throw New Exception(mstrError)

            'scanner/generic barcode reader settings
            If SetRegistryValueWithEncryption(mstrRegNmDeviceIndex, mintDeviceIndex, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDeviceCode, mstrDeviceCode, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmRCVCode, mstrRCVCode, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmDspTicker, mblnDisplayTicker, mstrError) = False Then Throw New Exception(mstrError)

            'label printing & server
            If SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, mblnLabelPrinting, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLabelExpires, mstrLabelExpires, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLabelServer, mstrLabelServer, mstrError) = False Then Throw New Exception(mstrError)

            'mp tablet auth
            If SetRegistryValueWithEncryption(mstrRegNmAuthUser, mstrAuthUser, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAuthPass, mstrAuthPass, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmLicenseKey, mstrLicenseKey, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmQtyEntry, mblnQtyEntry, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmAudioFeedback, mblnAudioFeedback, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmScreenRotate, mblnScreenRotate, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmDACConnect, mblnDACConnect, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmShowPricing, mblnShowPricing, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmOrdEntryV2, mblnOrdEntryV2, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDCSite, mstrDCSite, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDCUser, mstrDCUser, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDCPass, mstrDCPass, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDACOffice, mblnDACOffice, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmClasses, mblnDACClasses, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmEnablePrinting, mblnEnablePrinting, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmCompanyWeb, mblnCompanyWeb, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmCompanySite, mstrCompanySite, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmCompanyEmailOn, mblnCompanyEmail, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmCompanyEmail, mstrCompanyEmail, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmCatsToExclude, mstrCatsToExclude, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmInfobate, mblnInfobate, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmInfobateSite, mstrInfobateSite, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmVoidsReport, mblnVoidsReport, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmProdCat, mblnProductCatalog, mstrError) = False Then Throw New Exception(mstrError)

            If SetRegistryValueWithEncryption(mstrRegNmLicenseType, mstrLicenseType, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmDistType, mstrDistType, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLicenseUser, mstrLicenseUser, mstrError) = False Then Throw New Exception(mstrError)
            If SetRegistryValueWithEncryption(mstrRegNmLicenseKey, mstrLicenseKey, mstrError) = False Then Throw New Exception(mstrError)

            ' The success message is set only after every write above has returned True.
            mstrMessage = "Mode settings saved."

            Return True

        Catch ex As Exception
            ' For a failed write this is the text that SetRegistryValueWithEncryption put in
            ' mstrError. For any other exception it is that exception's message.
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the file exists, loads without a line error, and is then deleted. A
    ''' missing file returns False without setting mstrError, so mstrError may still hold text from
    ''' an earlier call.
    ''' </summary>
    Public Function ReadHostINIFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean

        'INI file sections
        'MODE iNDEX
        'HOST
        'DEVICE

        Try
            mstrMessage = ""

            ' The directory comes from objSettings.strDACPath, not from pstrPathFile. It is
            ' created even when no INI file turns out to be present.
            If System.IO.Directory.Exists(objSettings.strDACPath) = False Then
                mstrMessage = mstrMessage & "Creating Directory. "
                System.IO.Directory.CreateDirectory(objSettings.strDACPath)
            End If

            ' A missing file is the normal case when there is nothing to import, so this returns
            ' early without an error message.
            If System.IO.File.Exists(pstrPathFile) = False Then
                'no file found; not considered an error
                Return False
            Else
                ' The file is deleted only after a successful load. A file that fails to load
                ' stays on disk and is read again on the next call, so the settings from lines
                ' before the failing line are applied again.
                If InternalLoadFromFile(pstrPathFile) Then
                    ' If the delete throws, the Catch returns False even though the settings from
                    ' the file have already been applied.
                    System.IO.File.Delete(pstrPathFile)
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the file line by line and passes each data line to the processor for the section it
    ''' sits under. Read errors are recorded in mstrError without changing the result. False comes
    ''' from a data line whose processing throws, or from the outer handler, for example when the
    ''' file cannot be opened.
    ''' </summary>
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean

        Try
            Dim srFile As System.IO.StreamReader

            Dim intSect As Integer
            Dim strLine As String = ""
            Dim strData As String = ""

            ' If the file cannot be opened, the exception skips the inner Try and lands in the
            ' outer handler, so there is no reader to close.
            srFile = System.IO.File.OpenText(pstrPathFile)
            ' No header has been seen yet, so lines before the first header are
            ' skipped.
            intSect = genuINIGroup.inteINIInvalid

            Try
                With srFile
                    ' Peek returns -1 at the end of the stream, so the loop reads until the last
                    ' line, including a last line with no line ending.
                    Do While .Peek <> -1

                        strLine = .ReadLine

                        Try
                            ' Lines with fewer than two non-blank characters, such as empty lines,
                            ' are skipped. The length is measured after Trim, but the
                            ' two-character prefix is taken from the untrimmed line. So " [H]"
                            ' yields " [" and is treated as data, not as a header.
                            If strLine.Trim.Length >= 2 Then
                                strData = strLine.Substring(0, 2)
                                ' A header is recognised by its first two characters only, so
                                ' "[H]" and "[Host]" both select the host section, and the rest of
                                ' the header line is ignored.
                                Select Case strData
                                    Case "[H" 'Host Defaults
                                        intSect = genuINIGroup.inteINIHost
                                    Case "[M" 'Mode
                                        intSect = genuINIGroup.inteINIMode
                                    ' The company section is handled by ProcessDeviceINI.
                                    Case "[C" 'Company
                                        intSect = genuINIGroup.inteINIDevice
                                    Case "[R"
                                        intSect = genuINIGroup.inteINIReasons
                                        ' Clearing here means each reasons header starts an empty
                                        ' list. A second reasons section therefore discards what
                                        ' the first one gathered.
                                        mstrReasons = ""

                                    Case Else
                                        ' Continue Do skips the data lines that come before any
                                        ' known header.
                                        If intSect = genuINIGroup.inteINIInvalid Then Continue Do

                                        ' Any line that is not one of the four headers goes to the
                                        ' current section's processor. That includes lines
                                        ' starting with "[" and another letter: "[X]" under a mode
                                        ' header goes to ProcessModeINI.
                                        Select Case intSect
                                            Case genuINIGroup.inteINIHost 'Host Defaults
                                                Call ProcessHostINI(strLine)
                                            Case genuINIGroup.inteINIDevice 'Device Defaults 
                                                Call ProcessDeviceINI(strLine)
                                            Case genuINIGroup.inteINIMode 'Mode Defaults
                                                Call ProcessModeINI(strLine)
                                            Case genuINIGroup.inteINIReasons
                                                Call ProcessReasonsINI(strLine)

                                        End Select
                                End Select
                            End If

                        Catch ex As Exception
                            ' The first line whose processing throws ends reading, the error is
                            ' recorded and False is returned. Settings from earlier lines stay applied.
                            mstrError = "InternalLoadFromFile" & "-" & ex.Message
                            ' Returning inside the Try still runs the Finally below, so the reader
                            ' is closed on this path too.
                            Return False
                        End Try

                    Loop
                End With

            Catch ex As Exception
                ' Errors from Peek or ReadLine land here. They are recorded, but execution
                ' continues past the Finally to Return True.
                mstrError = ex.Message
            Finally
                ' Close and Dispose run on every path out of the loop: end of file, a line error,
                ' or a read error.
                srFile.Close()
                srFile.Dispose()
                srFile = Nothing
            End Try

            ' True here also covers a read error caught by the inner handler. Only a
            ' line-processing exception or an outer failure produces False.
            Return True

        Catch ex As Exception
            ' This mainly catches a failure to open the file. The function prefix on the message
            ' matches the one used for line errors.
            mstrError = "InternalLoadFromFile" & "-" & ex.Message
            Return False
        End Try

    End Function


End Class
