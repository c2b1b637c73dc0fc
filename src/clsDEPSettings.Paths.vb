' Holds the folder and file-name settings, plus the host transfer settings, for one settings
' object. Most properties just read or write a backing field. The derived properties join a local
' import, export, office or DAC folder with a file name. That name is built from the mode
' (intModeIndex), the salesman or customer number, the device code and the JSON switch. Reading
' strPriceFilename or strRCVDataFilename can rewrite intModeIndex, so reading one of them changes
' what later mode-based names return. RestoreDefaultSettings resets the feature flags and licence
' fields but leaves the paths and host settings untouched.
Imports System.Data.SQLite
Imports Newtonsoft.Json

Partial Public Class clsDEPSettings

    Public Property strLabelAutoBatchesPath As String
        Get
            Return mstrLabelAutoBatchesPath
        End Get
        Set(value As String)
            mstrLabelAutoBatchesPath = value
        End Set
    End Property
    Public Property strLabelAutoBatchesSavePath As String
        Get
            Return mstrLabelAutoBatchesSavePath
        End Get
        Set(value As String)
            mstrLabelAutoBatchesSavePath = value
        End Set
    End Property
    Public Property strLibraryPath As String
        Get
            Return mstrLibraryPath
        End Get
        Set(value As String)
            mstrLibraryPath = value
        End Set
    End Property
    Public Property strSettingsPath As String
        Get
            Return mstrSettingsPath
        End Get
        Set(value As String)
            mstrSettingsPath = value
        End Set
    End Property
    Public Property strTempPath As String
        Get
            Return mstrTempPath
        End Get
        Set(value As String)
            mstrTempPath = value
        End Set
    End Property
    Public Property strOrderSheetPath As String
        Get
            Return mstrOrderSheetPath
        End Get
        Set(value As String)
            mstrOrderSheetPath = value
        End Set
    End Property
    Public Property strAudioPath As String
        Get
            Return mstrAudioPath
        End Get
        Set(value As String)
            mstrAudioPath = value
        End Set
    End Property

    ''' <summary>
    ''' Joins the local import folder with the item file name and its extension, so it gives
    ''' ITEMS.DAT, or ITEMS.JS once blnJSONFiles is on. The class, customer and scan paths below
    ''' follow the same pattern.
    ''' </summary>
    Public ReadOnly Property strItemPathFile As String
        Get
            Return IO.Path.Combine(strLocalImportPath, strImportItemFile & strImportItemFileExt)
        End Get
    End Property
    Public ReadOnly Property strClassPathFile As String
        Get
            Return IO.Path.Combine(strLocalImportPath, strImportClassFile & strImportClassFileExt)
        End Get
    End Property
    Public ReadOnly Property strCustomerPathFile As String
        Get
            Return IO.Path.Combine(strLocalImportPath, strImportCustFile & strImportCustFileExt)
        End Get
    End Property
    Public ReadOnly Property strScanPathFile As String
        Get
            Return IO.Path.Combine(strLocalImportPath, strImportScanFile & strImportScanFileExt)
        End Get
    End Property
    ''' <summary>
    ''' The name comes from strPriceFilename, so reading this path can also switch intModeIndex to 1
    ''' or 2 before the name is built.
    ''' </summary>
    Public ReadOnly Property strPricePathFile As String
        Get
            Return IO.Path.Combine(strLocalImportPath, strPriceFilename)
        End Get
    End Property
    ''' <summary>
    ''' Outside mode 0, or when strAltSRNos is blank, strAltPriceFilename is "", so Path.Combine
    ''' returns the bare import folder rather than a file path.
    ''' </summary>
    Public ReadOnly Property strAltPricePathFile As String
        Get
            Return IO.Path.Combine(strLocalImportPath, strAltPriceFilename)
        End Get
    End Property

    ''' <summary>
    ''' Unlike the import files, the test file lives in the local export folder.
    ''' </summary>
    Public ReadOnly Property strTestPathFile As String
        Get
            Return IO.Path.Combine(strLocalExportPath, mstrTestFile)
        End Get
    End Property

    Public ReadOnly Property strTestFile As String
        Get
            Return mstrTestFile
        End Get
    End Property

    Public Property strDACOfficePath As String
        Get
            Return mstrDACOfficePath
        End Get
        Set(value As String)
            mstrDACOfficePath = value
        End Set
    End Property
    ''' <summary>
    ''' The three office files have fixed upper-case names that sit directly in strDACOfficePath,
    ''' not in a per-rep or per-customer subfolder.
    ''' </summary>
    Public ReadOnly Property strDOOGFilename As String
        Get
            Return "DOOG.PDF"
        End Get
    End Property
    Public ReadOnly Property strDOOGPathFile As String
        Get
            Return IO.Path.Combine(strDACOfficePath, strDOOGFilename)
        End Get
    End Property
    Public ReadOnly Property strDOHotListFilename As String
        Get
            Return "HOTLST.CSV"
        End Get
    End Property
    Public ReadOnly Property strDOHotListPathFile As String
        Get
            Return IO.Path.Combine(strDACOfficePath, strDOHotListFilename)
        End Get
    End Property
    Public ReadOnly Property strDOVoidsFilename As String
        Get
            Return "VOIDS.CSV"
        End Get
    End Property
    Public ReadOnly Property strDOVoidsPathFile As String
        Get
            Return IO.Path.Combine(strDACOfficePath, strDOVoidsFilename)
        End Get
    End Property
    Public Property strRetailLabelsPath As String
        Get
            Return mstrRetailLabelsPath
        End Get
        Set(value As String)
            mstrRetailLabelsPath = value
        End Set
    End Property

    ''' <summary>
    ''' Mode 0 uses a salesman folder and every other mode uses a customer folder, both with trimmed
    ''' numbers. For example, mode 0 with strSlsmnNo " 12 " gives &lt;office&gt;\S12.
    ''' </summary>
    Public ReadOnly Property strDOSRPath As String
        Get
            Select Case intModeIndex
                Case 0
                    Return IO.Path.Combine(strDACOfficePath, "S" & strSlsmnNo.Trim)
                Case Else
                    Return IO.Path.Combine(strDACOfficePath, "C" & strCustNo.Trim)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Uses the same trimmed prefix as strDOSRPath, so strDOSRPathFilename repeats it: mode 0 with
    ''' salesman "12" gives &lt;office&gt;\S12\S12.DOR.
    ''' </summary>
    Public ReadOnly Property strDOSRFilename As String
        Get
            Dim strFilename As String = ""
            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo.Trim
                Case Else
                    strFilename = "C" & strCustNo.Trim
            End Select
            strFilename &= ".DOR"
            Return strFilename
        End Get
    End Property
    Public ReadOnly Property strDOSRPathFilename As String
        Get
            Return IO.Path.Combine(strDOSRPath, strDOSRFilename)
        End Get
    End Property
    ''' <summary>
    ''' Unlike the DO names, the number is not trimmed here. With mode 1, strCustNo "123456",
    ''' strDeviceCode "A" and strRCVCode "X", the result is "C123456A.X".
    ''' </summary>
    Public ReadOnly Property strExampleRCVFilename As String
        Get
            Dim strRCVFilename As String = ""
            Select Case intModeIndex
                Case 0
                    strRCVFilename = "S" & strSlsmnNo
                Case Else
                    strRCVFilename = "C" & strCustNo
            End Select
            strRCVFilename &= strDeviceCode & "." & strRCVCode
            Return strRCVFilename
        End Get
    End Property
    ''' <summary>
    ''' Builds the same name as strExampleRCVFilename: a mode prefix, the untrimmed number, the
    ''' device code, a dot, then strRCVCode.
    ''' </summary>
    Public ReadOnly Property strRCVFilename As String
        Get
            Dim strFilename As String = ""
            intModeIndex = intModeIndex

            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select
            strFilename &= strDeviceCode & "." & strRCVCode
            Return strFilename
        End Get
    End Property
    ''' <summary>
    ''' When the salesman number is exactly "None" or empty, this getter sets intModeIndex to 2 in
    ''' corporate mode and 1 otherwise, and the new mode stays set for later reads. The match is
    ''' case-sensitive and untrimmed, unlike the "NONE" test in strPriceFilename. Modes 1 and 2 both
    ''' fall into Case Else, so either gives a "C" name. For example, salesman "None", customer
    ''' "123456" and device "A" give "C123456A.DAT".
    ''' </summary>
    Public ReadOnly Property strRCVDataFilename As String
        Get
            Dim strFilename As String = ""
            intModeIndex = intModeIndex
            If strSlsmnNo = "None" Or strSlsmnNo = "" Then
                If blnCorporateMode Then
                    intModeIndex = 2
                Else
                    intModeIndex = 1
                End If
            End If
            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select
            strFilename &= strDeviceCode
            strFilename &= ".DAT"

            Return strFilename
        End Get
    End Property
    Public ReadOnly Property strRCVDataPathFile As String
        Get
            ' Reads the export folder field directly; this is the same value strLocalExportPath
            ' returns.
            Return IO.Path.Combine(mstrLocalExportPath, strRCVDataFilename)
        End Get
    End Property
    ''' <summary>
    ''' Same prefix rule as the RCV names, then the device code and ".INI". The number is not
    ''' trimmed.
    ''' </summary>
    Public ReadOnly Property strRCVINIFilename As String
        Get
            Dim strFilename As String = ""
            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select
            strFilename &= strDeviceCode
            strFilename &= ".INI"
            Return strFilename
        End Get
    End Property
    Public ReadOnly Property strPriceFilename As String
        Get
            Dim strFilename As String = ""

            ' The mode is forced only when all three hold: the trimmed, case-insensitive salesman
            ' is NONE, the trimmed customer number has 6 characters, and strCorpCustNos is not
            ' blank. Otherwise the current intModeIndex is used unchanged.
            If strSlsmnNo.Trim.ToUpper = "NONE" _
               AndAlso strCustNo.Trim.Length = 6 _
               AndAlso strCorpCustNos.Trim.Length > 0 Then
                intModeIndex = 1 'customer mode
                ' "000000" is the default that RestoreDefaultSettings writes, and it keeps mode 1.
                ' Any other corporate list sets mode 2. Both modes still produce "C" & strCustNo &
                ' ".PRC", for example "C123456.PRC", but the changed mode affects every later
                ' mode-based property.
                If Not strCorpCustNos.Trim = "000000" Then intModeIndex = 2
            End If
            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select
            strFilename &= ".PRC"
            Return strFilename
        End Get
    End Property
    ''' <summary>
    ''' Only mode 0 has an alternate rep folder. In every other mode this returns "", and
    ''' strDOAltSRFilename returns ".DOR", so strDOAltSRPathFilename comes out as ".DOR".
    ''' </summary>
    Public ReadOnly Property strDOAltSRPath As String
        Get
            Select Case intModeIndex
                Case 0
                    Return IO.Path.Combine(strDACOfficePath, "S" & strAltSRNos.Trim)
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property strDOAltSRFilename As String
        Get
            Dim strDOSRFilename As String = ""
            Select Case intModeIndex
                Case 0
                    strDOSRFilename = "S" & strAltSRNos.Trim
                Case Else
                    strDOSRFilename = ""
            End Select
            strDOSRFilename &= ".DOR"
            Return strDOSRFilename
        End Get
    End Property
    Public ReadOnly Property strDOAltSRPathFilename As String
        Get
            Return IO.Path.Combine(strDOAltSRPath, strDOAltSRFilename)
        End Get
    End Property
    ''' <summary>
    ''' Only mode 0 with a non-blank alternate rep number gets a file name; every other case returns
    ''' "". The blank test trims, but the name uses strAltSRNos as stored.
    ''' </summary>
    Public ReadOnly Property strAltPriceFilename As String
        Get
            Dim strPriceFilename As String = ""
            Select Case intModeIndex
                Case 0
                    If Not strAltSRNos.Trim = "" Then
                        strPriceFilename = "S" & strAltSRNos
                        strPriceFilename &= ".PRC"
                    End If
            End Select
            Return strPriceFilename
        End Get
    End Property
    Public ReadOnly Property strRCVINIPathFile As String
        Get
            ' Takes its folder from objSettings.strDACPath rather than from a path property of
            ' this instance, and its name from strRCVINIFilename.
            Return IO.Path.Combine(objSettings.strDACPath, strRCVINIFilename)
        End Get
    End Property
    ''' <summary>
    ''' Picks a shared per-mode INI: "Salesrep.INI" in mode 0 and "Customer.INI" in any other mode,
    ''' with no number or device code.
    ''' </summary>
    Public ReadOnly Property strRCVDefaultINIFilename As String
        Get
            Dim strRCVINIFilename As String = ""
            Select Case intModeIndex
                Case 0
                    strRCVINIFilename = "Salesrep"
                Case Else
                    strRCVINIFilename = "Customer"
            End Select
            strRCVINIFilename &= ".INI"
            Return strRCVINIFilename
        End Get
    End Property
    Public ReadOnly Property strRCVDefaultINIPathFile As String
        Get
            Return IO.Path.Combine(objSettings.strDACPath, strRCVDefaultINIFilename)
        End Get
    End Property

    ''' <summary>
    ''' Neither the database name nor its path has a setter in this class; both only return their
    ''' backing fields.
    ''' </summary>
    Public ReadOnly Property strDBFilename As String
        Get
            Return mstrDBFilename
        End Get
    End Property
    Public ReadOnly Property strDBPathFile As String
        Get
            Return mstrDBPathFile
        End Get
    End Property

    ''' <summary>
    ''' Resets feature switches, lists, site settings and licence fields to fixed defaults and
    ''' returns True. If any assignment throws, the exception message goes into mstrError and the
    ''' result is False. Paths, host FTP settings and the other import file names are not reset.
    ''' </summary>
    Public Function RestoreDefaultSettings() As Boolean
        Dim blnReturn As Boolean
        Try
            ' This value matters to strPriceFilename, where "000000" keeps customer mode 1 instead
            ' of switching to mode 2.
            mstrCorpCustNos = "000000"
            mstrAltSRNos = ""

            mblnAllowCR = False
            mstrReasons = ""
            mblnDefaultCreditsToUM1 = False
            mblnAllowLabels = False
            mblnAllowAutoLabels = False
            mblnAllowRetailInv = False
            mblnAllowPrebooks = False
            mblnAllowPriceChg = False
            mblnAllowRoutes = False
            mblnAllowPOs = False
            mblnMultipleWarehouse = False
            mstrWarehouses = ""
            mstrDefaultWarehouse = ""
            ' This is one of only two flags reset here to True rather than False, the other being
            ' the closing blnReturn.
            mblnClearScanner = True
            mblnAutoUpdateFiles = False

            mblnAllowUnit1 = False
            mblnAllowUnit2 = False
            mblnAllowUnit3 = False
            mblnAllowUnit4 = False
            mblnDisplayTicker = False
            mblnMultipleOpen = False
            mblnLabelPrinting = False
            mblnScreenRotate = False
            mblnDACConnect = False
            mblnShowPricing = False
            mblnOrdEntryV2 = False

            mstrDCSite = ""
            mstrDCUser = ""
            mstrDCPass = ""

            mblnDACClasses = False
            mblnDACOffice = False

            mblnCompanyWeb = False
            mstrCompanySite = ""

            mblnCompanyEmail = False
            mstrCompanyEmail = ""

            mstrCatsToExclude = ""

            mblnInfobate = False
            mstrInfobateSite = ""

            mblnVoidsReport = False
            mblnProductCatalog = False

            mblnEnablePrinting = False

            mintLicenseTypeIndex = CStr(3)
            mintDistTypeIndex = CStr(0)
            mstrLicenseUser = ""
            mstrLicenseKey = ""

            ' Resets the item file to ITEMS. Because mblnJSONFiles is also turned off below,
            ' strItemFile then reads ITEMS.DAT.
            mstrImportItemFile = "ITEMS"
            mstrImportItemFileExt = ".DAT"

            mblnJSONFiles = False

            ' Reached only when no assignment above has thrown.
            blnReturn = True
        Catch ex As Exception
            mstrError = ex.Message
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    Public Property blnNewVersion As Boolean
        Get
            Return mblnNewVersion
        End Get
        Set(value As Boolean)
            mblnNewVersion = value
        End Set
    End Property

    Public Property blnWriteToLog As Boolean
        Get
            Return mblnWriteToLog
        End Get
        Set(value As Boolean)
            mblnWriteToLog = value
        End Set
    End Property

    Public Property blnTestCnnOnStart As Boolean
        Get
            Return mblnTestCnnOnStart
        End Get
        Set(value As Boolean)
            mblnTestCnnOnStart = value
        End Set
    End Property

    Public Property strHostFTPSite As String
        Get
            Return mstrHostFTPSite
        End Get
        Set(value As String)
            mstrHostFTPSite = value
        End Set
    End Property
    Public Property blnHostUseInternal As Boolean
        Get
            Return mblnHostUseInternal
        End Get
        Set(value As Boolean)
            mblnHostUseInternal = value
        End Set
    End Property
    Public Property strHostFTPSiteI As String
        Get
            Return mstrHostFTPSiteI
        End Get
        Set(value As String)
            mstrHostFTPSiteI = value
        End Set
    End Property
    Public Property strHostFTPPort As String
        Get
            Return mstrHostFTPPort
        End Get
        Set(value As String)
            mstrHostFTPPort = value
        End Set
    End Property
    Public Property strHostCnnTimeout As String
        Get
            ' A blank or whitespace timeout is replaced by "10000" and stored, so the default
            ' persists after the first read. Trim is called on the field, so it must not be
            ' Nothing.
            If mstrHostCnnTimeout.Trim.Length = 0 Then
                mstrHostCnnTimeout = "10000"
            End If
            Return mstrHostCnnTimeout
        End Get
        Set(value As String)
            mstrHostCnnTimeout = value
        End Set
    End Property
    Public Property strHostDACFolder As String
        Get
            Return mstrHostDACFolder
        End Get
        Set(value As String)
            mstrHostDACFolder = value
        End Set
    End Property
    Public ReadOnly Property strHostDACFolderIn As String
        Get
            ' The base folder and the sub-folder are joined by plain concatenation with no
            ' separator added. For example, "/DAC/" & "IN" gives "/DAC/IN", so one of the two
            ' parts must carry the separator. The Out, Devices and DO variants below work the same
            ' way.
            Return mstrHostDACFolder & mstrHostDACFolderIn
        End Get
    End Property
    Public ReadOnly Property strHostDACFolderOut As String
        Get
            Return mstrHostDACFolder & mstrHostDACFolderOut
        End Get
    End Property
    Public ReadOnly Property strHostDACFolderDevices As String
        Get
            Return mstrHostDACFolder & mstrHostDACFolderDevices
        End Get
    End Property
    Public ReadOnly Property strHostDACFolderDO As String
        Get
            Return mstrHostDACFolder & mstrHostDACFolderDO
        End Get
    End Property

    Public Property blnHostUsePassive As Boolean
        Get
            Return mblnHostUsePassive
        End Get
        Set(value As Boolean)
            mblnHostUsePassive = value
        End Set
    End Property
    Public Property blnHostUseBinary As Boolean
        Get
            Return mblnHostUseBinary
        End Get
        Set(value As Boolean)
            mblnHostUseBinary = value
        End Set
    End Property
    Public Property blnHostKeepAlive As Boolean
        Get
            Return mblnHostKeepAlive
        End Get
        Set(value As Boolean)
            mblnHostKeepAlive = value
        End Set
    End Property
    Public Property blnHostEnableSSL As Boolean
        Get
            Return mblnHostEnableSSL
        End Get
        Set(value As Boolean)
            mblnHostEnableSSL = value
        End Set
    End Property
    Public Property strHostUsername() As String
        Get
            Return mstrHostUsername
        End Get
        Set(ByVal Value As String)
            mstrHostUsername = Value
        End Set
    End Property
    Public Property strHostPassword() As String
        Get
            Return mstrHostPassword
        End Get
        Set(ByVal Value As String)
            mstrHostPassword = Value
        End Set
    End Property
    Public Property strAppName() As String
        Get
            Return mstrAppName
        End Get
        Set(ByVal Value As String)
            mstrAppName = Value
        End Set
    End Property
    Public Property strLocalExportPath As String
        Get
            Return mstrLocalExportPath
        End Get
        Set(value As String)
            mstrLocalExportPath = value
        End Set
    End Property
    Public Property strLocalImportPath As String
        Get
            Return mstrLocalImportPath
        End Get
        Set(value As String)
            mstrLocalImportPath = value
        End Set
    End Property
    Public Property strLocalSavePath As String
        Get
            Return mstrLocalSavePath
        End Get
        Set(value As String)
            mstrLocalSavePath = value
        End Set
    End Property
    Public Property strLocalTempPath As String
        Get
            Return mstrLocalTempPath
        End Get
        Set(value As String)
            mstrLocalTempPath = value
        End Set
    End Property
    Public Property strImportItemFile As String
        Get
            Return mstrImportItemFile
        End Get
        Set(value As String)
            mstrImportItemFile = value
        End Set
    End Property
    Public Property strImportItemFileExt As String
        Get
            ' The extension returned depends only on blnJSONFiles: ".JS" when it is on and ".DAT"
            ' when it is off. The class, customer and scan extensions follow the same rule.
            If blnJSONFiles Then
                Return ".JS"
            Else
                Return ".DAT"
            End If

        End Get
        Set(value As String)
            If blnJSONFiles Then
                mstrImportItemFileExt = value
            Else
                mstrImportItemFileExt = value
            End If

        End Set
    End Property
    Public ReadOnly Property strItemFile As String
        Get
            ' Name and extension together without a folder, for example "ITEMS.JS" once JSON files
            ' are on. strItemPathFile adds the import folder.
            Return strImportItemFile & strImportItemFileExt
        End Get
    End Property
    Public Property strImportClassFile As String
        Get
            Return mstrImportClassFile
        End Get
        Set(value As String)
            mstrImportClassFile = value
        End Set
    End Property
    Public Property strImportClassFileExt As String
        Get
            If blnJSONFiles Then
                Return ".JS"
            Else
                Return ".DAT"
            End If

        End Get
        Set(value As String)
            If blnJSONFiles Then
                mstrImportClassFileExt = value
            Else
                mstrImportClassFileExt = value
            End If

        End Set
    End Property
    Public ReadOnly Property strClassFile As String
        Get
            Return strImportClassFile & strImportClassFileExt
        End Get
    End Property
    Public Property strImportCustFile As String
        Get
            Return mstrImportCustFile
        End Get
        Set(value As String)
            mstrImportCustFile = value
        End Set
    End Property
    Public Property strImportCustFileExt As String
        Get
            ' Reads the field mblnJSONFiles directly instead of the blnJSONFiles property, which
            ' returns the same value.
            If mblnJSONFiles Then
                Return ".JS"
            Else
                Return ".DAT"
            End If

        End Get
        Set(value As String)
            If mblnJSONFiles Then
                mstrImportCustFileExt = value
            Else
                mstrImportCustFileExt = value
            End If
        End Set
    End Property
    Public ReadOnly Property strCustFile As String
        Get
            Return strImportCustFile & strImportCustFileExt
        End Get
    End Property
    Public Property strImportScanFile As String
        Get
            Return mstrImportScanFile
        End Get
        Set(value As String)
            mstrImportScanFile = value
        End Set
    End Property
    Public Property strImportScanFileExt As String
        Get
            If blnJSONFiles Then
                Return ".JS"
            Else
                Return ".DAT"
            End If

        End Get
        Set(value As String)
            If blnJSONFiles Then
                mstrImportScanFileExt = value
            Else
                mstrImportScanFileExt = value
            End If
        End Set
    End Property
    Public ReadOnly Property strScanFile As String
        Get
            ' Same composition as strItemFile, using the scan file name and the JSON-dependent
            ' extension.
            Return strImportScanFile & strImportScanFileExt
        End Get
    End Property
    Public ReadOnly Property strDistributorName As String
        Get
            Return mstrDistributorName
        End Get
    End Property

    Public Property blnZipDACFiles As Boolean
        Get
            Return mblnZipDACFiles
        End Get
        Set(value As Boolean)
            mblnZipDACFiles = value
        End Set
    End Property
    Public Property blnZipDOFiles As Boolean
        Get
            Return mblnZipDOFiles
        End Get
        Set(value As Boolean)
            mblnZipDOFiles = value
        End Set
    End Property
    ''' <summary>
    ''' This one switch changes the extension of the item, class, customer and scan import files at
    ''' once, and so changes each of their full paths.
    ''' </summary>
    Public Property blnJSONFiles As Boolean
        Get
            Return mblnJSONFiles
        End Get
        Set(value As Boolean)
            mblnJSONFiles = value
        End Set
    End Property

End Class
