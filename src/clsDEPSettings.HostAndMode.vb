' Loads and saves the host, path, import-file and output settings for clsDEPSettings, and exposes
' the operating mode, device code and reason list as properties. LoadHostSettings reads each named
' value through LoadRegistryValue and replaces a field only when a non-empty string comes back.
' SaveHostSettings writes the same fields back under the same key names through
' SetRegistryValueWithEncryption. Both clear mstrMessage first, stop at the first failing key and
' report through mstrError with a False result rather than throwing. The mode properties,
' LoadModeCBO and CreateDeviceRecord all read the single field mintModeIndex, where 0 is salesman,
' 2 is corporate and any other value is customer.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System
Imports System.DateTime
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.IO

Partial Public Class clsDEPSettings

    ''' <summary>
    ''' Each key follows the same pattern: LoadRegistryValue gets the key name, the shared strStored
    ''' and the current field, and the field is overwritten only if strStored is non-empty. A
    ''' missing or empty value therefore keeps whatever the field already held. A False result is
    ''' turned into an exception carrying mstrError. Loading then stops at that key, so fields
    ''' loaded earlier keep their new values and the remaining fields are left unchanged.
    ''' </summary>
    Public Function LoadHostSettings() As Boolean
        Try
            Dim strStored As String = ""

            ' Cleared first so that a failed load does not leave an earlier "Settings loaded."
            ' message in place.
            mstrMessage = ""

            If Not LoadRegistryValue("NewVersion", strStored, mblnNewVersion, mstrError) Then Throw New Exception(mstrError)
            ' Boolean settings come back as text and go through ConvertBoolean, so only a
            ' non-empty stored value can change the flag.
            If strStored <> "" Then mblnNewVersion = ConvertBoolean(strStored)

            If Not LoadRegistryValue("WriteToLog", strStored, mblnWriteToLog, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnWriteToLog = ConvertBoolean(strStored)

            If Not LoadRegistryValue("TestCnnOnStart", strStored, mblnTestCnnOnStart, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnTestCnnOnStart = ConvertBoolean(strStored)

            If Not LoadRegistryValue("HostFTPSite", strStored, mstrHostFTPSite, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostFTPSite = strStored

            If Not LoadRegistryValue("UseInternal", strStored, mblnHostUseInternal, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnHostUseInternal = ConvertBoolean(strStored)

            If Not LoadRegistryValue("HostFTPSiteI", strStored, mstrHostFTPSiteI, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostFTPSiteI = strStored

            If Not LoadRegistryValue("HostFTPPort", strStored, mstrHostFTPPort, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostFTPPort = strStored

            If Not LoadRegistryValue("HostCnnTimeout", strStored, mstrHostCnnTimeout, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostCnnTimeout = strStored

            If Not LoadRegistryValue("HostDACFolder", strStored, mstrHostDACFolder, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostDACFolder = strStored

            If Not LoadRegistryValue("HostUsername", strStored, mstrHostUsername, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostUsername = strStored

            If Not LoadRegistryValue("HostPassword", strStored, mstrHostPassword, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrHostPassword = strStored

            If Not LoadRegistryValue("HostUsePassive", strStored, mblnHostUsePassive, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnHostUsePassive = ConvertBoolean(strStored)

            If Not LoadRegistryValue("HostUseBinary", strStored, mblnHostUseBinary, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnHostUseBinary = ConvertBoolean(strStored)

            If Not LoadRegistryValue("HostKeepAlive", strStored, mblnHostKeepAlive, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnHostKeepAlive = ConvertBoolean(strStored)

            If Not LoadRegistryValue("HostEnableSSL", strStored, mblnHostEnableSSL, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnHostEnableSSL = ConvertBoolean(strStored)

            If Not LoadRegistryValue("AppName", strStored, mstrAppName, mstrError) Then Throw New Exception(mstrError)
            ' AppName is the only key with an explicit fallback. When it is empty, the name
            ' becomes "DAC Express" and the global gstrAppName is set as well. A stored non-empty
            ' name updates only mstrAppName and leaves gstrAppName untouched.
            If strStored <> "" Then
                mstrAppName = strStored
            Else
                mstrAppName = "DAC Express"
                gstrAppName = mstrAppName
            End If

            If Not LoadRegistryValue("LocalImportPath", strStored, mstrLocalImportPath, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrLocalImportPath = strStored

            If Not LoadRegistryValue("LocalExportPath", strStored, mstrLocalExportPath, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrLocalExportPath = strStored

            If Not LoadRegistryValue("LocalSavePath", strStored, mstrLocalSavePath, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrLocalSavePath = strStored

            If Not LoadRegistryValue("ImportItemFile", strStored, mstrImportItemFile, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrImportItemFile = strStored

            If Not LoadRegistryValue("ImportItemFileExt", strStored, mstrImportItemFileExt, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrImportItemFileExt = strStored

            If Not LoadRegistryValue("ImportCustFile", strStored, mstrImportCustFile, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrImportCustFile = strStored

            If Not LoadRegistryValue("ImportCustFileExt", strStored, mstrImportCustFileExt, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrImportCustFileExt = strStored

            ' The "ImportUPC" keys fill the Scan fields. SaveHostSettings uses the same
            ' key-to-field pairing, so a rename must be made in both methods.
            If Not LoadRegistryValue("ImportUPCFile", strStored, mstrImportScanFile, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrImportScanFile = strStored

            If Not LoadRegistryValue("ImportUPCFileExt", strStored, mstrImportScanFileExt, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mstrImportScanFileExt = strStored

            If Not LoadRegistryValue("DistributorName", strStored, mstrDistributorName, mstrError) Then Throw New Exception(mstrError)
            ' The global gstrDistributorName follows the stored value only when one exists. With
            ' an empty value, both the field and the global keep their previous contents.
            If strStored <> "" Then
                mstrDistributorName = strStored
                gstrDistributorName = mstrDistributorName
            End If

            If Not LoadRegistryValue("ZipDACFiles", strStored, mblnZipDACFiles, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnZipDACFiles = ConvertBoolean(strStored)

            If Not LoadRegistryValue("ZipDOFiles", strStored, mblnZipDOFiles, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnZipDOFiles = ConvertBoolean(strStored)

            If Not LoadRegistryValue("JSONFiles", strStored, mblnJSONFiles, mstrError) Then Throw New Exception(mstrError)
            If strStored <> "" Then mblnJSONFiles = ConvertBoolean(strStored)

            mstrMessage = "Settings loaded."

            Return True

        Catch ex As Exception
            ' The text thrown from a failed registry call ends up here unchanged, so callers see
            ' the helper's own message in mstrError.
            mstrError = ex.Message
            Return False
    End Try
    End Function

    ''' <summary>
    ''' Every field is written unconditionally, in the same order and under the same key names that
    ''' LoadHostSettings reads. An empty string is saved as empty, and on the next load that key
    ''' then leaves its field unchanged instead of clearing it. The first failing write stops the
    ''' sequence, so keys written before it are already stored.
    ''' </summary>
    Public Function SaveHostSettings() As Boolean
        Try
            mstrMessage = ""

            If Not SetRegistryValueWithEncryption("NewVersion", mblnNewVersion, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("WriteToLog", mblnWriteToLog, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("TestCnnOnStart", mblnTestCnnOnStart, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostFTPSite", mstrHostFTPSite, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("UseInternal", mblnHostUseInternal, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostFTPSiteI", mstrHostFTPSiteI, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostFTPPort", mstrHostFTPPort, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostCnnTimeout", mstrHostCnnTimeout, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostDACFolder", mstrHostDACFolder, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostUsername", mstrHostUsername, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostPassword", mstrHostPassword, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("HostUsePassive", mblnHostUsePassive, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostUseBinary", mblnHostUseBinary, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostKeepAlive", mblnHostKeepAlive, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostEnableSSL", mblnHostEnableSSL, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("AppName", mstrAppName, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("LocalImportPath", mstrLocalImportPath, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("LocalExportPath", mstrLocalExportPath, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("LocalSavePath", mstrLocalSavePath, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("ImportItemFile", mstrImportItemFile, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportItemFileExt", mstrImportItemFileExt, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("ImportCustFile", mstrImportCustFile, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportCustFileExt", mstrImportCustFileExt, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("ImportUPCFile", mstrImportScanFile, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportUPCFileExt", mstrImportScanFileExt, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("DistributorName", mstrDistributorName, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption("ZipDACFiles", mblnZipDACFiles, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ZipDOFiles", mblnZipDOFiles, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("JSONFiles", mblnJSONFiles, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Settings saved."

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
    End Try
    End Function
    ''' <summary>
    ''' The mode is stored through CStr and read back through CInt, so the field always holds the
    ''' number's text. With Option Strict Off, any non-numeric text in the field makes the getter
    ''' throw.
    ''' </summary>
    Public Property intModeIndex() As Integer
        Get
            intModeIndex = CInt(mintModeIndex)
        End Get
        Set(ByVal intIndex As Integer)
            mintModeIndex = CStr(intIndex)
        End Set
    End Property
    ''' <summary>
    ''' Recomputes the cached flag on every read from the current index; only index 0 counts as
    ''' salesman.
    ''' </summary>
    Public ReadOnly Property blnSalesmanMode() As Boolean
        Get
            If CDbl(mintModeIndex) = 0 Then mblnSalesmanMode = True Else mblnSalesmanMode = False
            blnSalesmanMode = mblnSalesmanMode
        End Get
    End Property
    ''' <summary>
    ''' Only index 2 counts as corporate. Index 1, or any other number, is neither, which strMode
    ''' reports as customer.
    ''' </summary>
    Public ReadOnly Property blnCorporateMode() As Boolean
        Get
            If CDbl(mintModeIndex) = 2 Then mblnCorporateMode = True Else mblnCorporateMode = False
            blnCorporateMode = mblnCorporateMode
        End Get
    End Property
    Public ReadOnly Property strMode() As String
        Get
            ' Example: index 1 or 7 both give "Customer Mode". LoadModeCBO relies on these names
            ' to fill the list in index order 0, 1, 2.
            Select Case intModeIndex
                Case 0
                    mstrMode = "Salesman Mode"
                Case 2
                    mstrMode = "Corporate Mode"
                Case Else
                    mstrMode = "Customer Mode"
            End Select
            strMode = mstrMode
        End Get
    End Property
    Public Property strCustNo() As String
        Get
            strCustNo = mstrCustNo
        End Get
        Set(ByVal strIndex As String)
            mstrCustNo = strIndex
        End Set
    End Property
    Public Property strSlsmnNo() As String
        Get
            strSlsmnNo = mstrSlsmnNo
        End Get
        Set(ByVal strIndex As String)
            mstrSlsmnNo = strIndex
        End Set
    End Property
    Public Property strAltSRNos() As String
        Get
            strAltSRNos = mstrAltSRNos
        End Get
        Set(ByVal strIndex As String)
            mstrAltSRNos = strIndex
        End Set
    End Property
    Public Property strCorpCustNos() As String
        Get
            strCorpCustNos = mstrCorpCustNos
        End Get
        Set(ByVal strIndex As String)
            mstrCorpCustNos = strIndex
        End Set
    End Property
    ''' <summary>
    ''' Out-of-range values are reset to 0 rather than rejected. With a five-character mstrAlphabet,
    ''' for example, -3 and 5 both store 0, and the device code becomes the first character. Setting
    ''' strDeviceCode directly afterwards does not change the index, so the two can differ.
    ''' </summary>
    Public Property intDeviceIndex() As Integer
        Get
            intDeviceIndex = mintDeviceIndex
        End Get
        Set(ByVal intIndex As Integer)

            If intIndex < 0 Then
                intIndex = 0
            ElseIf intIndex >= mstrAlphabet.Length Then
                intIndex = 0
            End If
            mintDeviceIndex = intIndex
            ' The device code is the single character at the chosen position, which needs
            ' mstrAlphabet to hold at least one character.
            mstrDeviceCode = mstrAlphabet.Substring(mintDeviceIndex, 1)
    End Set
    End Property
    Public Property strDeviceCode() As String
        Get
            strDeviceCode = mstrDeviceCode
        End Get
        Set(ByVal strIndex As String)
            mstrDeviceCode = strIndex
        End Set
    End Property
    Public Property strRCVCode() As String
        Get
            strRCVCode = mstrRCVCode
        End Get
        Set(ByVal strIndex As String)


            ' Val reads the leading number of the text, so "1200" is replaced by "100", "998" is
            ' kept, and "abc" (Val 0) is kept as typed. Under Option Strict Off, the integer 100
            ' is stored as the text "100".
            If Val(strIndex) >= 999 Then strIndex = 100

            mstrRCVCode = strIndex

        End Set
    End Property
 
    ''' <summary>
    ''' Fills the combo box with the three mode names so that item n names mode index n. This is
    ''' done by temporarily setting the mode to 0, 1 and 2 and reading strMode each time.
    ''' </summary>
    Public Function LoadModeCBO(ByRef pcbo As System.Windows.Forms.ComboBox) As Boolean
        Dim intIndex As Integer = 0
        Dim strSavedMode As String = mintModeIndex

        Try
            mstrMessage = ""
            ' Cleared first so that repeated calls do not append a second set of names.
            pcbo.Items.Clear()

            ' Load list
            For intIndex = 0 To 2
                ' This goes through the property, so the current mode is saved before the loop
                ' and restored after it.
                intModeIndex = intIndex '0 = Salesman Mode, 1 = Customer Mode, 2 = Corporate Mode
                pcbo.Items.Add(strMode)
            Next
            ' Written to the field directly rather than through intModeIndex, so the saved text is
            ' restored exactly as it was before the loop.
            mintModeIndex = strSavedMode

            mstrMessage = "CBO loaded."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
    End Try
    End Function
    ''' <summary>
    ''' Builds a plain-text block of CrLf-terminated lines describing this device. Only salesman
    ''' mode (index 0) uses the salesman number. Customer and corporate modes both use the customer
    ''' number under the "Customer Mode" label. On an exception, it returns an empty string and
    ''' leaves the message in mstrError.
    ''' </summary>
    Public Function CreateDeviceRecord() As String
        Dim strRecordKey As String = ""
        Dim strData As String

        Try
            strData = "Device Code Data File " & ControlChars.CrLf

            If intModeIndex = 0 Then
                ' PadLeft(6) right-aligns the number in six characters, and the next line appends
                ' a zero-padded copy. For example, "42" becomes "    42" followed by "000042",
                ' giving "    42000042". Longer numbers are not cut: "1234567" gives
                ' "12345671234567".
                strRecordKey = mstrSlsmnNo.PadLeft(6)
                strRecordKey = strRecordKey & strRecordKey.Replace(" ", "0")
                strData = strData & "Salesman Mode: " & strRecordKey & ControlChars.CrLf
            Else
                strRecordKey = mstrCustNo.PadLeft(6)
                strRecordKey = strRecordKey & strRecordKey.Replace(" ", "0")
                strData = strData & "Customer Mode: " & strRecordKey & ControlChars.CrLf
            End If

            strData = strData & "Device Code: " & strDeviceCode & ControlChars.CrLf
            ' Today has a midnight time, so concatenating it with & yields only the short date in
            ' the current culture's format.
            strData = strData & "Setup Date:  " & System.DateTime.Today.Date & ControlChars.CrLf
            ' The time parts are not zero-padded, so 9:05:03.007 appears as "9:5:3.7". Now is also
            ' read four separate times, so the parts can come from different instants when a
            ' second boundary passes between reads.
            strData = strData & "Setup Time:  " & System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute & ":" & System.DateTime.Now.Second & "." & System.DateTime.Now.Millisecond & ControlChars.CrLf
            ' Reading LocalUserAppDataPath makes the framework create that per-user folder if it
            ' does not already exist.
            strData = strData & "Path:        " & Application.LocalUserAppDataPath & ControlChars.CrLf
            strData = strData & ControlChars.CrLf

            Return strData
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function
    Public Property blnAllowCR() As Boolean
        Get
            blnAllowCR = mblnAllowCR
        End Get
        Set(ByVal strIndex As Boolean)
            mblnAllowCR = strIndex
        End Set
    End Property
    Public Property blnDefaultCreditsToUM1() As Boolean
        Get
            blnDefaultCreditsToUM1 = mblnDefaultCreditsToUM1
        End Get
        Set(ByVal strIndex As Boolean)
            mblnDefaultCreditsToUM1 = strIndex
        End Set
    End Property
    ''' <summary>
    ''' Holds the reasons as one comma-separated string, which the default indexer below splits on
    ''' each read.
    ''' </summary>
    Public Property strReasons() As String
        Get
            strReasons = mstrReasons
        End Get
        Set(ByVal strIndex As String)
            mstrReasons = strIndex
        End Set
    End Property
    ''' <summary>
    ''' Default indexer, so settings(i) returns the i-th comma-separated reason, counting from 0.
    ''' Entries are not trimmed: with "Damaged, Expired", index 1 gives " Expired". A negative or
    ''' too-large index, or an unset list, raises inside the Try and yields "" instead.
    ''' </summary>
    Default Public ReadOnly Property strReason(ByVal pintIndex As Integer) As String
        Get
            Dim strReturn As String = ""

            Try
                strReturn = strReasons.Split(","c)(pintIndex)

            Catch ex As Exception
                strReturn = ""

            End Try

            Return strReturn

        End Get
    End Property

End Class
