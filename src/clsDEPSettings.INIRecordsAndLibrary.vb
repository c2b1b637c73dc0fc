' Turns host, device and mode settings into caret-delimited INI text sections, exposes library,
' scanning, admin and collection-device settings as properties over private fields, and stores
' several of them in the Windows registry. Each Load routine reads a value by name through
' LoadRegistryValue, which seeds the registry with the field's current value when nothing is
' stored. Each Save routine writes through SetRegistryValueWithEncryption. Value names and data
' pass through the character substitution in EncryptNumbers before they reach the key named by
' gstrHKEY. The Load, Save and section routines report failure by returning False or an empty
' string, with the reason left in mstrError.
Imports Microsoft.Win32
Imports System.IO.Ports

Partial Public Class clsDEPSettings

#Region "INI Settings"
    ''' <summary>
    ''' Builds the [Host Settings] section: a bracketed header, one Key^Value line per field, and a
    ''' closing line holding a single space. Booleans are written as True or False and strings as
    ''' stored. If building fails, mstrError gets the message and the section comes back empty, so a
    ''' caller joining sections simply loses this one.
    ''' </summary>
    Private Function CreateINIHostRecord() As String
        Try
            CreateINIHostRecord = _
                "[Host Settings]" & vbCrLf & _
                "NewVersion^" & mblnNewVersion & vbCrLf & _
                "EventLog^" & mblnWriteToLog & vbCrLf & _
                "AutoCnn^" & mblnTestCnnOnStart & vbCrLf & _
                "FTP^" & mstrHostFTPSite & vbCrLf & _
                "UseInternal^" & mblnHostUseInternal & vbCrLf & _
                "FTPI^" & mstrHostFTPSiteI & vbCrLf & _
                "FTPPort^" & mstrHostFTPPort & vbCrLf & _
                "HostCnnTimeout^" & mstrHostCnnTimeout & vbCrLf & _
                "DACFolder^" & mstrHostDACFolder & vbCrLf & _
                "Username^" & mstrHostUsername & vbCrLf & _
                "Password^" & mstrHostPassword & vbCrLf & _
                "Passive^" & mblnHostUsePassive & vbCrLf & _
                "Binary^" & mblnHostUseBinary & vbCrLf & _
                "KeepAlive^" & mblnHostKeepAlive & vbCrLf & _
                "EnableSSL^" & mblnHostEnableSSL & vbCrLf & _
                "AppName^" & mstrAppName & vbCrLf & _
                "LocalExportPath^" & mstrLocalExportPath & vbCrLf & _
                "LocalImportPath^" & mstrLocalImportPath & vbCrLf & _
                "LocalSavePath^" & mstrLocalSavePath & vbCrLf & _
                "CustFile^" & mstrImportCustFile & vbCrLf & _
                "CustFileExt^" & mstrImportCustFileExt & vbCrLf & _
                "ItemFile^" & mstrImportItemFile & vbCrLf & _
                "ItemFileExt^" & mstrImportItemFileExt & vbCrLf & _
                "UPCFile^" & mstrImportScanFile & vbCrLf & _
                "UPCFileExt^" & mstrImportScanFileExt & vbCrLf & _
                "ZipDACFiles^" & mblnZipDACFiles & vbCrLf & _
                "ZipDOFiles^" & mblnZipDOFiles & vbCrLf & _
                "JSONFiles^" & mblnJSONFiles & vbCrLf & _
                " " & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            CreateINIHostRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other two section builders, this reads port and scan type from the shared
    ''' modDEPGlobals.objSettings instance rather than this object's own fields, so it reflects that
    ''' global object whichever instance it is called on. ScanType is written as the integer's
    ''' decimal text.
    ''' </summary>
    Private Function CreateINIDeviceRecord() As String
        Try
            CreateINIDeviceRecord = "[Collection Device Settings]" & vbCrLf & _
                "Port^" & modDEPGlobals.objSettings.strColDevPort & vbCrLf & _
                "ScanType^" & modDEPGlobals.objSettings.intScanType & vbCrLf & _
                " " & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            CreateINIDeviceRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the [Mode Settings] section in the same Key^Value layout. The SeqNo key carries
    ''' mstrRCVCode, so here the key name and the field name differ.
    ''' </summary>
    Private Function CreateINIModeRecord() As String
        Try
            CreateINIModeRecord = "[Mode Settings]" & vbCrLf & _
                "Mode^" & mstrMode & vbCrLf & _
                "ModeIndex^" & mintModeIndex & vbCrLf & _
                "CustNo^" & mstrCustNo & vbCrLf & _
                "SlsmnNo^" & mstrSlsmnNo & vbCrLf & _
                "Credits^" & mblnAllowCR & vbCrLf & _
                "DefaultCreditsToUM1^" & mblnDefaultCreditsToUM1 & vbCrLf & _
                "Labels^" & mblnAllowLabels & vbCrLf & _
                "AutoLabels^" & mblnAllowAutoLabels & vbCrLf & _
                "Prebooks^" & mblnAllowPrebooks & vbCrLf & _
                "Price^" & mblnAllowPriceChg & vbCrLf & _
                "Routes^" & mblnAllowRoutes & vbCrLf & _
                "POs^" & mblnAllowPOs & vbCrLf & _
                "RetailInv^" & mblnAllowRetailInv & vbCrLf & _
                "DeviceCode^" & mstrDeviceCode & vbCrLf & _
                "DeviceIndex^" & mintDeviceIndex & vbCrLf & _
                "SeqNo^" & mstrRCVCode & vbCrLf & _
                "DisplayTicker^" & mblnDisplayTicker & vbCrLf & _
                "LabelPrinting^" & mblnLabelPrinting & vbCrLf & _
                "LabelExpires^" & mstrLabelExpires & vbCrLf & _
                " " & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
            CreateINIModeRecord = ""
        End Try
    End Function
#End Region

#Region " Library Settings "

    ''' <summary>
    ''' The library document/file pairs are in-memory accessors only; a value set here reaches the
    ''' registry when SaveLibrarySettings runs, directly or through SaveSettings, and
    ''' LoadLibrarySettings can replace it.
    ''' </summary>
    Public Property strLibDoc1 As String
        Get
            strLibDoc1 = mstrLibDoc1
        End Get
        Set(value As String)
            mstrLibDoc1 = value
        End Set
    End Property

    Public Property strLibFile1 As String
        Get
            strLibFile1 = mstrLibFile1
        End Get
        Set(value As String)
            mstrLibFile1 = value
        End Set
    End Property

    Public Property strLibDoc2 As String
        Get
            strLibDoc2 = mstrLibDoc2
        End Get
        Set(value As String)
            mstrLibDoc2 = value
        End Set
    End Property

    Public Property strLibFile2 As String
        Get
            strLibFile2 = mstrLibFile2
        End Get
        Set(value As String)
            mstrLibFile2 = value
        End Set
    End Property

    Public Property strLibDoc3 As String
        Get
            strLibDoc3 = mstrLibDoc3
        End Get
        Set(value As String)
            mstrLibDoc3 = value
        End Set
    End Property

    Public Property strLibFile3 As String
        Get
            strLibFile3 = mstrLibFile3
        End Get
        Set(value As String)
            mstrLibFile3 = value
        End Set
    End Property

#Region " Library File Loading "
    ''' <summary>
    ''' Reads the three document/file pairs in order, passing each field's current value as the
    ''' default. When the registry holds nothing, LoadRegistryValue writes that default back, and
    ''' the If strTemp &lt;&gt; "" guard keeps the field whenever the returned text is empty. The
    ''' first failing read throws, so later pairs keep their previous values.
    ''' </summary>
    Public Function LoadLibrarySettings() As Boolean
        Try
            ' strTemp is shared by every read; each LoadRegistryValue call overwrites it through
            ' ByRef, so it needs no reset between reads.
            Dim strTemp As String = ""

            ' Cleared first so that a failure leaves no stale success message behind.
            mstrMessage = ""

            If Not LoadRegistryValue(mstrRegNmLibDoc1, strTemp, mstrLibDoc1, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrLibDoc1 = strTemp
            If Not LoadRegistryValue(mstrRegNmLibFile1, strTemp, mstrLibFile1, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrLibFile1 = strTemp

            If Not LoadRegistryValue(mstrRegNmLibDoc2, strTemp, mstrLibDoc2, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrLibDoc2 = strTemp
            If Not LoadRegistryValue(mstrRegNmLibFile2, strTemp, mstrLibFile2, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrLibFile2 = strTemp

            If Not LoadRegistryValue(mstrRegNmLibDoc3, strTemp, mstrLibDoc3, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrLibDoc3 = strTemp
            If Not LoadRegistryValue(mstrRegNmLibFile3, strTemp, mstrLibFile3, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrLibFile3 = strTemp

            mstrMessage = "Settings loaded."

            LoadLibrarySettings = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadLibrarySettings = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the six library values in the order they are read. A failure stops at that value, the
    ''' values before it are already written, and the wrapped message goes back into mstrError.
    ''' </summary>
    Public Function SaveLibrarySettings() As Boolean
        Try
            mstrMessage = ""

            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc1, mstrLibDoc1, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile1, mstrLibFile1, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc2, mstrLibDoc2, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile2, mstrLibFile2, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc3, mstrLibDoc3, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile3, mstrLibFile3, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Library settings saved."

            SaveLibrarySettings = True
        Catch ex As Exception
            mstrError = ex.Message
            SaveLibrarySettings = False
        End Try
    End Function
#End Region

#End Region

#Region " Load / Save Settings "
#Region " Scanning Settings "
    ''' <summary>
    ''' CStr returns the backing field as a String. These load paths have no setter, so they change
    ''' only through their backing fields.
    ''' </summary>
    Public ReadOnly Property strPathFileLoadText As String
        Get
            strPathFileLoadText = CStr(mstrPathFileLoadText)
        End Get
    End Property

    Public ReadOnly Property strPathFileLoadCSV As String
        Get
            strPathFileLoadCSV = CStr(mstrPathFileLoadCSV)
        End Get
    End Property

    Public ReadOnly Property strPathFileLoadOPL9728CSV As String
        Get
            strPathFileLoadOPL9728CSV = CStr(mstrPathFileLoadOPL9728CSV)
        End Get
    End Property

    ''' <summary>
    ''' Stored by the collection-device load and save routines under the value name CS3070PathFile.
    ''' </summary>
    Public Property strPathFileLoadCS3070 As String
        Get
            strPathFileLoadCS3070 = CStr(mstrPathFileLoadCS3070)
        End Get

        Set(value As String)
            mstrPathFileLoadCS3070 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored next to the CS3070 path under the value name MultItemAdd.
    ''' </summary>
    Public Property strMultItemAdd As String
        Get
            strMultItemAdd = CStr(mstrMultItemAdd)
        End Get

        Set(value As String)
            mstrMultItemAdd = value
        End Set
    End Property

#Region " Admin "
    Public Property strRedDot As String
        Get
            strRedDot = mstrRedDot
        End Get
        Set(value As String)
            mstrRedDot = value
        End Set
    End Property

    Public Property strGreenDot As String
        Get
            strGreenDot = mstrGreenDot
        End Get
        Set(value As String)
            mstrGreenDot = value
        End Set
    End Property


#Region "Super Admin"
    ''' <summary>
    ''' Accessor over mblnSuperAdmin; unlike the registry-backed settings, its setter writes nothing
    ''' to storage.
    ''' </summary>
    Public Property blnSuperAdmin As Boolean
        Get
            blnSuperAdmin = mblnSuperAdmin
        End Get
        Set(value As Boolean)
            mblnSuperAdmin = value
        End Set
    End Property
#End Region

    Public Property blnAdminMode As Boolean
        Get
            blnAdminMode = mblnAdminMode
        End Get
        Set(value As Boolean)
            mblnAdminMode = value
        End Set
    End Property
#End Region

#Region " Save "
    ''' <summary>
    ''' Saves the settings groups in a fixed order. Host and mode go through the shared
    ''' modDEPGlobals.objSettings, while device, library and order-number settings use this
    ''' instance. The first group that fails stops the chain and the groups before it stay saved.
    ''' Each failure is rethrown carrying mstrError, so the catch stores that text again and returns
    ''' False.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Try
            mstrMessage = ""

            If Not modDEPGlobals.objSettings.SaveHostSettings Then Throw New Exception(mstrError)
            If Not SaveCollectionDeviceSettings() Then Throw New Exception(mstrError)
            If Not modDEPGlobals.objSettings.SaveModeSettings Then Throw New Exception(mstrError)
            If Not SaveLibrarySettings() Then Throw New Exception(mstrError)
            If Not SaveDACordSettings() Then Throw New Exception(mstrError)

            mstrMessage = "Settings saved."

            SaveSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            SaveSettings = False
        End Try
    End Function
#End Region
#End Region
#End Region

#Region "Collection Device Settings"
    ''' <summary>
    ''' Port and scan type are stored by Load/SaveCollectionDeviceSettings. The INI device section
    ''' reads them from the global objSettings instance.
    ''' </summary>
    Public Property strColDevPort() As String
        Get
            strColDevPort = mstrColDevPort
        End Get
        Set(value As String)
            mstrColDevPort = value
        End Set
    End Property

    Public Property intScanType() As Integer
        Get
            intScanType = mintScanType
        End Get
        Set(value As Integer)
            mintScanType = value
        End Set
    End Property

#Region "Scan Setting Toggles"
    ''' <summary>
    ''' Uses the VB SaveSetting store under the "ZALVERIA" application name, which is separate from
    ''' gstrHKEY and not scrambled. An absent value reads as True. Stored text that is not a Boolean
    ''' makes CBool throw.
    ''' </summary>
    Public Property blnCDREAN8enabled() As Boolean
        Get
            blnCDREAN8enabled = CBool(GetSetting("ZALVERIA", "ScanSettings", "CDREAN8enabled", CStr(True)))
        End Get
        Set(ByVal BoolValue As Boolean)
            SaveSetting("ZALVERIA", "ScanSettings", "CDREAN8enabled", CStr(BoolValue))
        End Set
    End Property

    ''' <summary>
    ''' Uses the same SaveSetting store as the EAN-8 toggle, but an absent value reads as False
    ''' here.
    ''' </summary>
    Public Property blnAddItemsNotInFile() As Boolean
        Get
            blnAddItemsNotInFile = CBool(GetSetting("ZALVERIA", "ScanSettings", "AddItemsNotInFile", CStr(False)))
        End Get
        Set(ByVal BoolValue As Boolean)
            SaveSetting("ZALVERIA", "ScanSettings", "AddItemsNotInFile", CStr(BoolValue))
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Loads port, scan type, CS3070 path and multi-item setting, each seeded with its field's
    ''' current value when nothing is stored. mintScanType is an Integer passed to a ByRef String
    ''' parameter, so VB converts it to text on the way in and back on return.
    ''' </summary>
    Public Function LoadCollectionDeviceSettings() As Boolean
        Try
            Dim strTemp As String = ""

            mstrMessage = ""

            If Not LoadRegistryValue("ColDevPort", strTemp, mstrColDevPort, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrColDevPort = strTemp
            If Not LoadRegistryValue("ScanType", strTemp, mintScanType, mstrError) Then Throw New Exception(mstrError)
            ' For example, stored text "2" sets mintScanType to 2, while empty text keeps the
            ' current scan type. Text that is not numeric makes CInt throw, and the values after
            ' it stay unloaded.
            If strTemp <> "" Then mintScanType = CInt(strTemp)
            If Not LoadRegistryValue("CS3070PathFile", strTemp, mstrPathFileLoadCS3070, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrPathFileLoadCS3070 = strTemp
            If Not LoadRegistryValue("MultItemAdd", strTemp, mstrMultItemAdd, mstrError) Then Throw New Exception(mstrError)
            If strTemp <> "" Then mstrMultItemAdd = strTemp

            mstrMessage = "Settings loaded."
            LoadCollectionDeviceSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadCollectionDeviceSettings = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the same four values in the order they are loaded; mintScanType reaches the ByRef
    ''' String parameter as its decimal text before being scrambled.
    ''' </summary>
    Public Function SaveCollectionDeviceSettings() As Boolean
        Try
            mstrMessage = ""

            If Not SetRegistryValueWithEncryption("ColDevPort", mstrColDevPort, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ScanType", mintScanType, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("CS3070PathFile", mstrPathFileLoadCS3070, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("MultItemAdd", mstrMultItemAdd, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Settings saved."
            SaveCollectionDeviceSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            SaveCollectionDeviceSettings = False
        End Try
    End Function
#End Region

#Region " Load Settings "

    Public Property strSheets As String
        Get
            strSheets = mstrSheets
        End Get
        Set(value As String)
            mstrSheets = value
        End Set
    End Property

    Public Property strVersions As String
        Get
            strVersions = mstrVersions
        End Get
        Set(value As String)
            mstrVersions = value
        End Set
    End Property

    ''' <summary>
    ''' The getter loads the last order number lazily, whenever the field reads zero or less. If
    ''' that load fails, the number falls back to 111111 in memory only. A load that succeeds but
    ''' yields zero or less keeps that value, so the next read tries again. The setter only changes
    ''' memory; SaveDACordSettings stores the value.
    ''' </summary>
    Public Property intLastOrderNumber As Integer
        Get
            If mintLastOrderNumber <= 0 Then
                If Not LoadDACordSettings() Then
                    mintLastOrderNumber = 111111
                End If
            End If

            intLastOrderNumber = mintLastOrderNumber
        End Get
        Set(value As Integer)
            mintLastOrderNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other loaders, this converts strTemp with no empty check. intLastOrderNumber
    ''' relies on the resulting failure to apply its 111111 fallback.
    ''' </summary>
    Public Function LoadDACordSettings() As Boolean
        Try
            Dim strTemp As String = ""

            mstrMessage = ""

            If Not LoadRegistryValue("LastOrderNumber", strTemp, mintLastOrderNumber, mstrError) Then Throw New Exception(mstrError)
            ' An empty or non-numeric strTemp makes CInt throw here, so the method returns False
            ' instead of keeping the current value.
            mintLastOrderNumber = CInt(strTemp)

            mstrMessage = "Settings loaded."
            LoadDACordSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadDACordSettings = False
        End Try
    End Function

    ''' <summary>
    ''' Stores only the last order number; mintLastOrderNumber becomes decimal text through the
    ''' ByRef String parameter before scrambling.
    ''' </summary>
    Public Function SaveDACordSettings() As Boolean
        Try
            mstrMessage = ""

            If Not SetRegistryValueWithEncryption("LastOrderNumber", mintLastOrderNumber, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Settings saved."
            SaveDACordSettings = True
        Catch ex As Exception
            mstrError = ex.Message
            SaveDACordSettings = False
        End Try
    End Function
#End Region

#Region " Registry Functions "
    ''' <summary>
    ''' Looks up a scrambled value name under gstrHKEY and returns the unscrambled stored text in
    ''' pstrVD. Name and default are scrambled first. When the key is missing or the value is empty,
    ''' the scrambled default is written with SetRegistryValue, which adds no second scrambling.
    ''' pstrVD is assigned before that check, so for a missing value it carries the unscrambled
    ''' lookup result, not the default; callers therefore test it for empty.
    ''' </summary>
    Public Function LoadRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrDD As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""

        Try
            Dim strVN As String = RegistryEncrypt(pstrVN)
            Dim strVD As String = RegistryEncrypt(pstrVD)
            Dim strDD As String = RegistryEncrypt(pstrDD)

            ' Registry.GetValue returns Nothing when the key itself is absent and the "" default
            ' when only the name is absent. CStr keeps Nothing as Nothing, which is why both cases
            ' are checked below.
            strVD = CStr(Registry.GetValue(CStr(gstrHKEY), strVN, ""))

            pstrVD = RegistryDecrypt(strVD)

            ' Both the missing-key and the empty-value case seed the registry with the default, so
            ' the next read finds stored text.
            If strVD Is Nothing Then
                If Not SetRegistryValue(strVN, strDD, strError) Then Throw New Exception(strError)
                strVD = strDD
            Else
                If strVD = "" Then
                    If Not SetRegistryValue(strVN, strDD, strError) Then Throw New Exception(strError)
                    strVD = strDD
                Else
                    strDD = strVD
                End If
            End If

            LoadRegistryValue = True
        Catch ex As Exception
            ' The prefix marks the failure as coming from the lookup; callers receive the message
            ' only through pstrError.
            strError = "LoadRegistryValue: " & ex.Message
            pstrError = strError
            LoadRegistryValue = False
        End Try

    End Function

    ''' <summary>
    ''' Writes name and data exactly as given, with no scrambling, so callers must pass text that is
    ''' already scrambled, as LoadRegistryValue does. Registry.SetValue creates the key under
    ''' gstrHKEY if it does not exist.
    ''' </summary>
    Public Function SetRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""

        Try
            Registry.SetValue(CStr(gstrHKEY), pstrVN, pstrVD)

            SetRegistryValue = True
        Catch ex As Exception
            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            SetRegistryValue = False
        End Try
    End Function

    ''' <summary>
    ''' Scrambles both the name and the data, then writes them. Integer arguments arrive in the
    ''' ByRef String parameters as decimal text. The error prefix matches SetRegistryValue's, so a
    ''' message alone does not show which of the two failed.
    ''' </summary>
    Public Function SetRegistryValueWithEncryption(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""

        Try
            Dim strVN As String = RegistryEncrypt(pstrVN)
            Dim strVD As String = RegistryEncrypt(pstrVD)

            Registry.SetValue(CStr(gstrHKEY), strVN, strVD)

            SetRegistryValueWithEncryption = True
        Catch ex As Exception
            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            SetRegistryValueWithEncryption = False
        End Try
    End Function

    ''' <summary>
    ''' Converts the value to text and runs it through EncryptNumbers. If the call throws, the catch
    ''' returns the input as plain text and records the reason in mstrError.
    ''' </summary>
    Private Function RegistryEncrypt(ByVal pstrValueName As Object) As String
        Try
            Dim strValueName As String = CStr(pstrValueName)

            RegistryEncrypt = EncryptNumbers(CStr(pstrValueName))
        Catch ex As Exception
            mstrError = ex.Message
            RegistryEncrypt = CStr(pstrValueName)
        End Try
    End Function

    ''' <summary>
    ''' The reading counterpart of RegistryEncrypt: the stored value goes through DecryptNumbers,
    ''' and if that throws, the input comes back as plain text with mstrError set.
    ''' </summary>
    Private Function RegistryDecrypt(ByVal pstrValueName As Object) As String
        Try
            Dim strValueName As String = CStr(pstrValueName)

            RegistryDecrypt = DecryptNumbers(CStr(pstrValueName))
        Catch ex As Exception
            mstrError = ex.Message
            RegistryDecrypt = CStr(pstrValueName)
        End Try
    End Function

    ''' <summary>
    ''' Substitutes one character at a time: each upper- and lower-case letter, digit, space, period
    ''' and listed punctuation mark maps to a fixed replacement, so the output has the input's
    ''' length. For example, "A" becomes "1" and "1" becomes "R". Upper and lower case use separate
    ''' mappings. On failure the input comes back unchanged.
    ''' </summary>
    Private Function EncryptNumbers(ByVal pstr As String) As String
        Try
            Dim strScrap As String = ""

            For Each c As Char In pstr.ToCharArray
                Select Case c
                    Case "A"c : strScrap &= "1"
                    Case "B"c : strScrap &= "2"
                    Case "C"c : strScrap &= "3"
                    Case "D"c : strScrap &= "4"
                    Case "E"c : strScrap &= "5"
                    Case "F"c : strScrap &= "6"
                    Case "G"c : strScrap &= "7"
                    Case "H"c : strScrap &= "8"
                    Case "I"c : strScrap &= "9"
                    Case "J"c : strScrap &= "A"
                    Case "K"c : strScrap &= "S"
                    Case "L"c : strScrap &= "D"
                    Case "M"c : strScrap &= "F"
                    Case "N"c : strScrap &= "G"
                    Case "O"c : strScrap &= "H"
                    Case "P"c : strScrap &= "J"
                    Case "Q"c : strScrap &= "K"
                    Case "R"c : strScrap &= "L"
                    Case "S"c : strScrap &= "Z"
                    Case "T"c : strScrap &= "X"
                    Case "U"c : strScrap &= "C"
                    Case "V"c : strScrap &= "V"
                    Case "W"c : strScrap &= "B"
                    Case "X"c : strScrap &= "N"
                    Case "Y"c : strScrap &= "M"
                    Case "Z"c : strScrap &= "Q"

                    Case "a"c : strScrap &= "z"
                    Case "b"c : strScrap &= "x"
                    Case "c"c : strScrap &= "c"
                    Case "d"c : strScrap &= "v"
                    Case "e"c : strScrap &= "b"
                    Case "f"c : strScrap &= "n"
                    Case "g"c : strScrap &= "m"
                    Case "h"c : strScrap &= "a"
                    Case "i"c : strScrap &= "s"
                    Case "j"c : strScrap &= "d"
                    Case "k"c : strScrap &= "f"
                    Case "l"c : strScrap &= "g"
                    Case "m"c : strScrap &= "h"
                    Case "n"c : strScrap &= "j"
                    Case "o"c : strScrap &= "k"
                    Case "p"c : strScrap &= "l"
                    Case "q"c : strScrap &= "q"
                    Case "r"c : strScrap &= "w"
                    Case "s"c : strScrap &= "e"
                    Case "t"c : strScrap &= "r"
                    Case "u"c : strScrap &= "t"
                    Case "v"c : strScrap &= "y"
                    Case "w"c : strScrap &= "u"
                    Case "x"c : strScrap &= "i"
                    Case "y"c : strScrap &= "o"
                    Case "z"c : strScrap &= "p"

                    Case " "c : strScrap &= "W"
                    Case "."c : strScrap &= "E"
                    Case "1"c : strScrap &= "R"
                    Case "2"c : strScrap &= "T"
                    Case "3"c : strScrap &= "Y"
                    Case "4"c : strScrap &= "U"
                    Case "5"c : strScrap &= "I"
                    Case "6"c : strScrap &= "O"
                    Case "7"c : strScrap &= "P"
                    Case "8"c : strScrap &= "!"
                    Case "9"c : strScrap &= "@"
                    Case "0"c : strScrap &= "#"
                    Case "/"c : strScrap &= "$"
                    Case "\"c : strScrap &= "%"
                    Case ":"c : strScrap &= "^"
                    Case "!"c : strScrap &= "["
                    Case "@"c : strScrap &= "]"
                    Case "#"c : strScrap &= "{"
                    Case "$"c : strScrap &= "}"
                    Case "%"c : strScrap &= "|"
                    Case "^"c : strScrap &= ";"

                    ' Any character that is not listed, such as "_" or "-", is copied as it is.
                    Case Else : strScrap &= c
                End Select
            Next

            EncryptNumbers = strScrap
        Catch ex As Exception
            mstrError = ex.Message
            EncryptNumbers = pstr
        End Try
    End Function
#End Region

End Class
