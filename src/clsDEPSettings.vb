' Holds the application's configuration for one settings object: local folder and file locations,
' host transfer defaults, registry value names with their default values, and feature flags. It
' also keeps a text log and error and message strings, which its methods fill instead of throwing.
' Helper objects for the database, servers and data sets are built lazily by their property
' getters, so the first read creates each one and later reads return the same instance until a
' setter replaces it. LoadAllSettings is the entry point: it tries to initialize a database and
' then runs InternalLoadFromRegistry, which loads authentication, activation, mode, host,
' collection-device and DACord settings in that order. Path fields are computed once by field
' initializers at construction, so their declaration order matters.
Imports System.Data.SQLite
Imports Chilkat


Partial Public Class clsDEPSettings

    ''' <summary>
    ''' Last error text; the Catch blocks below write it instead of rethrowing, so a caller that
    ''' gets False reads strError for the reason.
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
    ''' Status text for the caller; InternalLoadFromRegistry clears it at the start and sets it only
    ''' after every load step has succeeded.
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
    Private mstrMessageDetail As String = ""
    Public Property strMessageDetail() As String
        Get
            strMessageDetail = mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
        End Set
    End Property
    Private mblnCancel As Boolean = False
    Public Property blnCancel() As Boolean
        Get
            blnCancel = mblnCancel
        End Get
        Set(ByVal Value As Boolean)
            mblnCancel = Value
        End Set
    End Property

    ''' <summary>
    ''' Accumulated log text: AddToLog appends one line per call, ClearLog empties it, and the
    ''' constructor clears it before writing its first entry.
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

    ''' <summary>
    ''' Returns True after emptying the log; returns False with strError set only if the assignment
    ''' throws.
    ''' </summary>
    Public Function ClearLog() As Boolean
        Try

            mstrLog = ""

            ClearLog = True
        Catch ex As Exception
            mstrError = ex.Message
            ClearLog = False
        End Try
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so it arrives as Object and &amp; converts it to text;
    ''' each entry ends with vbNewLine, so calls with "A" then "B" leave "A" &amp; vbNewLine &amp;
    ''' "B" &amp; vbNewLine. A failure here is recorded in mstrError, not in the log.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try

            mstrLog += pstrMessage & vbNewLine

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Public counters, one per helper type, all starting at 0; as instance fields they belong to
    ''' this object, so the constructor's increment leaves intSettingsInstance at 1 on each new
    ''' object.
    ''' </summary>
    Public intSettingsInstance As Integer = 0
    Public intDatabaseInstance As Integer = 0
    Public intDBCnnInstance As Integer = 0
    Public strDBCnnLog As String = ""
    Public intAuthServerInstance As Integer = 0
    Public intHostServerInstance As Integer = 0
    Public intFTPInstance As Integer = 0
    Public intCustomersInstance As Integer = 0
    Public intCustomerInstance As Integer = 0
    Public intCustInstance As Integer = 0
    Public intItemsInstance As Integer = 0
    Public intItemInstance As Integer = 0
    Public intScannerInstance As Integer = 0
    Public intClassInstance As Integer = 0
    Public intUPCInstance As Integer = 0
    Public intPriceInstance As Integer = 0
    Public intHotListInstance As Integer = 0
    Public intVoidsInstance As Integer = 0
    Public intCustHistoryInstance As Integer = 0
    Public intEventLogInstance As Integer = 0
    Public intSelItemsInstance As Integer = 0
    Public intSelItemInstance As Integer = 0
    Public intOrdersInstance As Integer = 0
    Public intOrderInstance As Integer = 0
    Public intOrdLinesInstance As Integer = 0
    Public intFrm10KeyInstance As Integer = 0

    ''' <summary>
    ''' VB runs the field initializers, including every path field below, before this body; clearing
    ''' the log first makes "clsDEPSettings: New" the first entry of each new object.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsDEPSettings: New")

            intSettingsInstance += 1
        Catch ex As Exception
            ' Errors are logged with a *** prefix, the same marker used by the other Catch blocks.
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Calls Cleanup on the item, class, customer, scan and price helpers in that order, then
    ''' assigns Nothing through each property setter so that the next read builds a fresh instance.
    ''' The other lazy helpers (alternate price, hot list, voids, history, order, customers list,
    ''' database, servers) are left as they are. An exception from one Cleanup skips the remaining
    ''' ones and is only logged.
    ''' </summary>
    Public Sub Cleanup()
        Try
            AddToLog("clsDEPSettings: Cleanup")

            ' The statement after the colon belongs to the same single-line If, so the reset to
            ' Nothing runs only when the test passed.
            If objItems IsNot Nothing Then objItems.Cleanup() : objItems = Nothing
            If objClasses IsNot Nothing Then objClasses.Cleanup() : objClasses = Nothing
            If objCusts IsNot Nothing Then objCusts.Cleanup() : objCusts = Nothing
            If objScans IsNot Nothing Then objScans.Cleanup() : objScans = Nothing
            If objPrice IsNot Nothing Then objPrice.Cleanup() : objPrice = Nothing
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Created on first read and kept for the life of this object; the property is read-only, so
    ''' outside code cannot replace it.
    ''' </summary>
    Private mobjDatabase As clsSQLDatabase
    Public ReadOnly Property objDatabase() As clsSQLDatabase
        Get
            If mobjDatabase Is Nothing Then mobjDatabase = New clsSQLDatabase()

            objDatabase = mobjDatabase
        End Get
    End Property

    Private mobjAuthServer As clsSELTAVOAuthServer
    ''' <summary>
    ''' The first read builds the server object and loads its authentication settings and then its
    ''' activation settings before returning it; later reads return the same object without
    ''' reloading.
    ''' </summary>
    Public ReadOnly Property objAuthServer() As clsSELTAVOAuthServer
        Get
            If mobjAuthServer Is Nothing Then
                mobjAuthServer = New clsSELTAVOAuthServer()
                mobjAuthServer.LoadAuthenticationSettings()
                mobjAuthServer.LoadActivationSettings()
            End If

            objAuthServer = mobjAuthServer
        End Get
    End Property

    Private mobjHostServer As clsCDRHostServer
    ''' <summary>
    ''' Same lazy, read-only pattern as objDatabase, with no loading step.
    ''' </summary>
    Public ReadOnly Property objHostServer() As clsCDRHostServer
        Get
            If mobjHostServer Is Nothing Then mobjHostServer = New clsCDRHostServer()

            objHostServer = mobjHostServer
        End Get
    End Property


    ''' <summary>
    ''' Read-write lazy helper: the getter creates an instance when the field is Nothing, and the
    ''' setter may store Nothing to force a new instance on the next read, which is how Cleanup
    ''' resets it. The helpers below follow the same pattern.
    ''' </summary>
    Private mobjClasses As clsDEPClasses
    Public Property objClasses() As clsDEPClasses
        Get
            If mobjClasses Is Nothing Then mobjClasses = New clsDEPClasses()

            objClasses = mobjClasses
        End Get
        Set(ByVal Value As clsDEPClasses)
            mobjClasses = Value
        End Set
    End Property

    Private mobjScans As clsDEPUpcs
    Public Property objScans() As clsDEPUpcs
        Get
            If mobjScans Is Nothing Then mobjScans = New clsDEPUpcs()

            objScans = mobjScans
        End Get
        Set(ByVal Value As clsDEPUpcs)
            mobjScans = Value
        End Set
    End Property

    Private mobjCusts As clsDEPCustomers
    Public Property objCusts() As clsDEPCustomers
        Get
            If mobjCusts Is Nothing Then mobjCusts = New clsDEPCustomers()

            objCusts = mobjCusts
        End Get
        Set(ByVal Value As clsDEPCustomers)
            mobjCusts = Value
        End Set
    End Property

    Private mobjPrice As clsDEPPrice
    Public Property objPrice() As clsDEPPrice
        Get
            If mobjPrice Is Nothing Then mobjPrice = New clsDEPPrice()

            objPrice = mobjPrice
        End Get
        Set(ByVal Value As clsDEPPrice)
            mobjPrice = Value
        End Set
    End Property

    ''' <summary>
    ''' Same type as objPrice but a separate field, so the two hold independent instances; Cleanup
    ''' resets only objPrice.
    ''' </summary>
    Private mobjAltPrice As clsDEPPrice
    Public Property objAltPrice() As clsDEPPrice
        Get
            If mobjAltPrice Is Nothing Then mobjAltPrice = New clsDEPPrice()

            objAltPrice = mobjAltPrice
        End Get
        Set(ByVal Value As clsDEPPrice)
            mobjAltPrice = Value
        End Set
    End Property

    Private mobjHotList As clsDEPHotList
    Public Property objHotList() As clsDEPHotList
        Get
            If mobjHotList Is Nothing Then mobjHotList = New clsDEPHotList()

            objHotList = mobjHotList
        End Get
        Set(ByVal Value As clsDEPHotList)
            mobjHotList = Value
        End Set
    End Property

    Private mobjVoids As clsDEPVoids
    Public Property objVoids() As clsDEPVoids
        Get
            If mobjVoids Is Nothing Then mobjVoids = New clsDEPVoids()

            objVoids = mobjVoids
        End Get
        Set(ByVal Value As clsDEPVoids)
            mobjVoids = Value
        End Set
    End Property

    Private mobjCustHistory As clsDEPCustHistory
    Public Property objCustHistory() As clsDEPCustHistory
        Get
            If mobjCustHistory Is Nothing Then mobjCustHistory = New clsDEPCustHistory()

            objCustHistory = mobjCustHistory
        End Get
        Set(ByVal Value As clsDEPCustHistory)
            mobjCustHistory = Value
        End Set
    End Property

    Private mobjSelOrder As ClsSQLOrder

    Public Property objSelOrder() As ClsSQLOrder
        Get
            If mobjSelOrder Is Nothing Then mobjSelOrder = New ClsSQLOrder()

            objSelOrder = mobjSelOrder
        End Get
        Set(ByVal Value As ClsSQLOrder)
            mobjSelOrder = Value
        End Set
    End Property

    Private mobjCustomers As clsSQLCustomers
    Public Property objCustomers() As clsSQLCustomers
        Get
            If mobjCustomers Is Nothing Then mobjCustomers = New clsSQLCustomers()

            objCustomers = mobjCustomers
        End Get
        Set(ByVal Value As clsSQLCustomers)
            mobjCustomers = Value
        End Set
    End Property

    Private mobjItems As clsSQLItems
    Public Property objItems() As clsSQLItems
        Get
            If mobjItems Is Nothing Then mobjItems = New clsSQLItems()

            objItems = mobjItems
        End Get
        Set(ByVal Value As clsSQLItems)
            mobjItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True whenever no exception reaches the outer Catch. A failed database initialization
    ''' is logged and recorded in strError but does not stop loading, and the Boolean from
    ''' InternalLoadFromRegistry is not checked. Callers therefore read strError and strMessage to
    ''' learn whether every step succeeded.
    ''' </summary>
    Public Function LoadAllSettings() As Boolean
        LoadAllSettings = False

        Try
            Try
                ' A local database object is used only to run InitDatabase; it is separate from
                ' the instance behind objDatabase.
                Dim lobjData As New clsSQLDatabase

                If lobjData.InitDatabase() = False Then Throw New System.Exception("Could not initialize the database")
            Catch ex As Exception
                ' Logs with a "***: " prefix and carries on, so the settings still load when the
                ' database cannot be initialized.
                mstrError = "***: " & ex.Message : AddToLog(mstrError)
            End Try

            Call InternalLoadFromRegistry()

            LoadAllSettings = True
        Catch ex As Exception
            LoadAllSettings = False
        End Try

    End Function


    ''' <summary>
    ''' Runs the load steps in a fixed order and stops at the first one that returns False. Throwing
    ''' with the current mstrError as the message carries that text into the Catch, which copies it
    ''' back into mstrError and returns False. For example, if LoadHostSettings fails, the
    ''' collection-device and DACord steps are skipped and strMessage stays empty.
    ''' </summary>
    Private Function InternalLoadFromRegistry() As Boolean

        Try
            mstrMessage = ""

            ' On the first call the objAuthServer getter has already loaded both groups once, so
            ' they load twice then; on later calls these lines refresh them.
            Call objAuthServer.LoadAuthenticationSettings()
            Call objAuthServer.LoadActivationSettings()

            ' Mode and host settings load through the global modDEPGlobals.objSettings, which is
            ' this object only if the global refers to it; the next two steps always run on this
            ' instance.
            If modDEPGlobals.objSettings.LoadModeSettings() = False Then Throw New System.Exception(mstrError)
            If modDEPGlobals.objSettings.LoadHostSettings() = False Then Throw New System.Exception(mstrError)

            If LoadCollectionDeviceSettings() = False Then Throw New System.Exception(mstrError)

            If LoadDACordSettings() = False Then Throw New System.Exception(mstrError)

            mstrMessage = "Settings loaded."

            InternalLoadFromRegistry = True
        Catch ex As Exception
            mstrError = ex.Message
            InternalLoadFromRegistry = False
        End Try
    End Function

    ' Setup Folder Properties
    Private mstrDACPath As String = "C:\DAC".Replace("\"c, IO.Path.DirectorySeparatorChar)
    ''' <summary>
    ''' Root of every local folder and file below. The Replace swaps backslashes for the platform
    ''' separator, so on Windows it stays C:\DAC and where the separator is '/' it becomes C:/DAC.
    ''' Setting this property later does not change the derived paths, which were computed from the
    ''' initial value during construction.
    ''' </summary>
    Public Property strDACPath() As String
        Get
            strDACPath = mstrDACPath
        End Get
        Set(ByVal Value As String)
            mstrDACPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Copied once from modDEPGlobals.gstrInstallPath when this object is created; later changes to
    ''' the global are not seen here.
    ''' </summary>
    Private mstrInstallPath As String = modDEPGlobals.gstrInstallPath
    Public Property strInstallPath() As String
        Get
            strInstallPath = mstrInstallPath
        End Get
        Set(ByVal Value As String)
            mstrInstallPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the strDACPath getter during field initialization; this works only because mstrDACPath
    ''' is declared, and so initialized, above this line.
    ''' </summary>
    Private mstrINIPath As String = strDACPath
    ''' <summary>
    ''' Each Path.Combine below inserts the separator, so C:\DAC with LabelSheets gives
    ''' C:\DAC\LabelSheets on Windows. Moving any of these fields above mstrDACPath would pass
    ''' Nothing as the root, and Path.Combine throws ArgumentNullException on a null part.
    ''' </summary>
    Private mstrLabelSheetPath As String = IO.Path.Combine(mstrDACPath, "LabelSheets")
    Public Property strLabelSheetPath() As String
        Get
            strLabelSheetPath = mstrLabelSheetPath
        End Get
        Set(ByVal Value As String)
            mstrLabelSheetPath = Value
        End Set
    End Property

    Private mstrLabelVersionsPath As String = IO.Path.Combine(mstrDACPath, "LabelVersions")
    Public Property strLabelVersionsPath() As String
        Get
            strLabelVersionsPath = mstrLabelVersionsPath
        End Get
        Set(ByVal Value As String)
            mstrLabelVersionsPath = Value
        End Set
    End Property

    Private mstrLabelAutoBatchesPath As String = IO.Path.Combine(mstrDACPath, "LabelAutoBatches")
    Private mstrLabelAutoBatchesSavePath As String = IO.Path.Combine(mstrDACPath, "LabelSaveBatches")
    Private mstrLibraryPath As String = IO.Path.Combine(mstrDACPath, "Library")
    Private mstrSettingsPath As String = IO.Path.Combine(mstrDACPath, "Settings")
    ''' <summary>
    ''' mstrTempPath and mstrLocalTempPath below resolve to the same Temp folder under the root.
    ''' </summary>
    Private mstrTempPath As String = IO.Path.Combine(mstrDACPath, "Temp")

    Private mstrOrderSheetPath As String = IO.Path.Combine(mstrDACPath, "OrderSheets")

    Private mstrAudioPath As String = IO.Path.Combine(mstrDACPath, "Audio")
    Private mstrLocalImportPath As String = IO.Path.Combine(mstrDACPath, "FilesToImport")
    Private mstrLocalExportPath As String = IO.Path.Combine(mstrDACPath, "OrdersToExport")
    Private mstrLocalSavePath As String = IO.Path.Combine(mstrDACPath, "SavedOrders")
    Private mstrLocalTempPath As String = IO.Path.Combine(mstrDACPath, "Temp")

    Private mstrRetailLabelsPath As String = IO.Path.Combine(mstrDACPath, "RetailLabels")

    ''' <summary>
    ''' Import files are kept as base-name and extension pairs, so ITEMS with .DAT names ITEMS.DAT;
    ''' every pair uses .DAT except the price file, which uses .PRC.
    ''' </summary>
    Private mstrImportItemFile As String = "ITEMS"
    Private mstrImportItemFileExt As String = ".DAT"

    Private mstrImportClassFile As String = "CLASSES"
    Private mstrImportClassFileExt As String = ".DAT"


    Private mstrImportCustFile As String = "CUSTS"
    Private mstrImportCustFileExt As String = ".DAT"

    Private mstrImportScanFile As String = "SCANS"
    Private mstrImportScanFileExt As String = ".DAT"

    Private mstrImportPriceFile As String = "Price"
    Private mstrImportPriceFileExt As String = ".PRC"
    Private mstrTestFile As String = "Test.DAT"
    ''' <summary>
    ''' Relies on mstrLocalExportPath being initialized earlier, giving
    ''' C:\DAC\OrdersToExport\Test.DAT on Windows.
    ''' </summary>
    Private mstrTestPathFile As String = IO.Path.Combine(mstrLocalExportPath, mstrTestFile)

    Private mstrDACOfficePath As String = IO.Path.Combine(mstrDACPath, "DACOffice")
    Private mstrDeviceFile As String = "Device.DAT"
    ''' <summary>
    ''' Also placed in the export folder: C:\DAC\OrdersToExport\Device.DAT on Windows.
    ''' </summary>
    Private mstrDevicePathFile As String = IO.Path.Combine(mstrLocalExportPath, mstrDeviceFile)
    Private mstrDBFilename As String = "DEData.db"
    ''' <summary>
    ''' The database file sits in the import folder, C:\DAC\FilesToImport\DEData.db on Windows, not
    ''' in the root.
    ''' </summary>
    Private mstrDBPathFile As String = IO.Path.Combine(mstrLocalImportPath, mstrDBFilename)

    'Setup Flag Properties
    Private mblnNewVersion As Boolean = False
    Private mblnWriteToLog As Boolean = False
    Private mblnTestCnnOnStart As Boolean = False

    'Setup Properties
    Private mstrHostFTPSite As String = "0.0.0.0"
    Private mblnHostUseInternal As Boolean = False
    Private mstrHostFTPSiteI As String = "0.0.0.0"
    ''' <summary>
    ''' Port and connection timeout are stored as strings, so any numeric use must convert them.
    ''' </summary>
    Private mstrHostFTPPort As String = "0"
    Private mstrHostCnnTimeout As String = "10000"
    ''' <summary>
    ''' Host folders use forward slashes and do not go through DirectorySeparatorChar as the local
    ''' paths do, so they are the same on every platform.
    ''' </summary>
    Private mstrHostDACFolder As String = "/QDLS/DACExp"
    Private mstrHostDACFolderIn As String = "/IN"
    Private mstrHostDACFolderOut As String = "/OUT"
    Private mstrHostDACFolderDevices As String = "/Devices"
    Private mstrHostDACFolderDO As String = "/DACOFF"
    Private mstrHostUsername As String = "dacexp"
    Private mstrHostPassword As String = "<host-password>"
    Private mblnHostUsePassive As Boolean = True
    Private mblnHostUseBinary As Boolean = True
    Private mblnHostKeepAlive As Boolean = False
    Private mblnHostEnableSSL As Boolean = False

    ' Registration properties
    Private mstrAppName As String = modDEPGlobals.gstrAppName
    Private mstrDistributorName As String = "Distributor"

    ' DAC Office Properties
    Private mblnZipDACFiles As Boolean = False
    Private mblnZipDOFiles As Boolean = False
    Private mblnJSONFiles As Boolean = False


    ' Registration Names
    Private mstrRegNmModeIndex As String = "ModeIndex"

    ''' <summary>
    ''' Each mstrRegNm field holds a value name, and its default value is declared further down
    ''' under a matching name; for example, mstrRegNmSlsmnNo pairs with mstrSlsmnNo.
    ''' </summary>
    Private mstrRegNmMode As String = "Mode"

    Private mstrRegNmSlsmnNo As String = "ModeSlsmnNo"
    Private mstrRegNmCustNo As String = "ModeCustNo"
    Private mstrRegNmCorpCustNos As String = "CorpCustNos"
    Private mstrRegNmAltSRNos As String = "AltSRNos"
    Private mstrRegNmAllowCR As String = "ModeAllowCR"
    Private mstrRegNmDefaultCreditsToUM1 As String = "ModeDefaultCreditsToUM1"
    Private mstrRegNmAllowLabels As String = "ModeAllowLabels"
    Private mstrRegNmAllowAutoLabels As String = "ModeAllowAutoLabels"
    Private mstrRegNmAllowRetailInv As String = "ModeAllowRetailInv"
    Private mstrRegNmAllowPrebooks As String = "ModeAllowPrebooks"
    Private mstrRegNmAllowPriceChg As String = "ModeAllowPC"
    Private mstrRegNmAllowRoutes As String = "ModeAllowRoutes"
    Private mstrRegNmAllowPOs As String = "ModeAllowPOs"
    Private mstrRegNmMultipleWarehouse As String = "ModeMultipleWarehouse"
    Private mstrRegNmWarehouses As String = "ModeWarehouses"
    Private mstrRegNmDefaultWarehouse As String = "ModeDefaultWarehouse"
    Private mstrRegNmClearScanner As String = "ModeClearScanner"
    Private mstrRegNmAutoUpdateFiles As String = "ModeAutoUpdateFiles"
    Private mstrRegNmAllowUnit1 As String = "ModeAllowUnit1"
    Private mstrRegNmAllowUnit2 As String = "ModeAllowUnit2"
    Private mstrRegNmAllowUnit3 As String = "ModeAllowUnit3"
    Private mstrRegNmAllowUnit4 As String = "ModeAllowUnit4"
    Private mstrRegNmDeviceIndex As String = "DeviceNumber"
    Private mstrRegNmDeviceCode As String = "DeviceCode"
    Private mstrRegNmRCVCode As String = "RCVCode"
    Private mstrRegNmDspTicker As String = "DisplayTicker"

    Private mstrRegNmLabelPrinting As String = "LabelPrinting"
    Private mstrRegNmLabelExpires As String = "LabelExpires"
    Private mstrRegNmLabelServer As String = "LabelServer"

    Private mstrRegNmAuthUser As String = "AuthUser"
    Private mstrRegNmAuthPass As String = "AuthPass"

    Private mstrRegNmMultipleOpen As String = "MultipleOpen"
    Private mstrRegNmQtyEntry As String = "QtyEntry"
    Private mstrRegNmAudioFeedback As String = "AudioFeedback"
    Private mstrRegNmScreenRotate As String = "ScreenRotate"

    Private mstrRegNmDACOffice As String = "DACOffice"
    Private mstrRegNmDACConnect As String = "DACConnect"
    Private mstrRegNmShowPricing As String = "ShowPricing"
    Private mstrRegNmOrdEntryV2 As String = "OrdEntryV2"
    Private mstrRegNmDCSite As String = "DCSite"
    Private mstrRegNmDCUser As String = "DCUser"
    Private mstrRegNmDCPass As String = "DCPass"

    Private mstrRegNmCompanyWeb As String = "CompanyWeb"
    Private mstrRegNmCompanySite As String = "CompanySite"

    Private mstrRegNmCompanyEmailOn As String = "CompanyEmailOn"
    Private mstrRegNmCompanyEmail As String = "CompanyEmail"

    Private mstrRegNmCatsToExclude As String = "CatsToExclude"

    Private mstrRegNmInfobate As String = "Infobate"
    Private mstrRegNmInfobateSite As String = "InfobateSite"

    Private mstrRegNmVoidsReport As String = "VoidsReport"

    Private mstrRegNmProdCat As String = "ProductCatalog"

    Private mstrRegNmClasses As String = "DACClasses"

    Private mstrRegNmEnablePrinting As String = "EnablePrinting"


    Private mstrRegNmLicenseType As String = "LicenseType"

    Private mstrRegNmLicenseUser As String = "LicenseUser"
    Private mstrRegNmLicenseKey As String = "LicenseKey"

    Private mstrRegNmDistType As String = "DistType"

    Private mstrRegNmReasons As String = "CreditReasons"

    Private mstrAlphabet As String = "0ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789"

    ''' <summary>
    ''' Declared As String but initialized with the integer 1, which VB converts to the text "1";
    ''' mintLicenseTypeIndex and mintDistTypeIndex below are stored the same way, as "3" and "0".
    ''' </summary>
    Private mintModeIndex As String = 1
    Private mstrMode As String = "Customer Mode"

    Private mstrSlsmnNo As String = "None"
    Private mstrCustNo As String = "000000"
    Private mstrCorpCustNos As String = "000000"
    Private mstrAltSRNos As String = ""

    Private mintDeviceIndex As Integer = 1
    Private mstrDeviceCode As String = "A"
    Private mstrRCVCode As String = "100"

    Private mblnSalesmanMode As Boolean = False
    Private mblnCorporateMode As Boolean = False
    Private mblnAllowCR As Boolean = False
    Private mblnDefaultCreditsToUM1 As Boolean = False
    Private mstrReasons As String = ""

    Private mblnAllowLabels As Boolean = False

    Private mblnAllowAutoLabels As Boolean = False

    Private mblnLabelPrinting As Boolean = False

    Private mstrLabelExpires As String = "1120701"
    Private mstrLabelServer As String = ""
    Private mstrLabelKey As String = ""

    Private mblnAllowRetailInv As Boolean = False
    Private mblnAllowPrebooks As Boolean = False
    Private mblnAllowRoutes As Boolean = False
    Private mblnAllowPOs As Boolean = False
    Private mblnAllowPriceChg As Boolean = False

    Private mblnQtyEntry As Boolean = False
    Private mblnAudioFeedback As Boolean = False
    Private mblnDisplayTicker As Boolean = False
    Private mblnEnablePrinting As Boolean = False
    Private mblnEnableOrderPrinting As Boolean = False
    Private mblnClearScanner As Boolean = True

    Private mblnAllowUnit1 As Boolean = False
    Private mblnAllowUnit2 As Boolean = False
    Private mblnAllowUnit3 As Boolean = False
    Private mblnAllowUnit4 As Boolean = False

    Private mblnDACConnect As Boolean = False
    Private mstrDCSite As String = ""
    Private mstrDCUser As String = ""
    Private mstrDCPass As String = ""

    Private mblnDACOffice As Boolean = False
    Private mblnCompanyWeb As Boolean = False
    Private mstrCompanySite As String = ""

    Private mblnCompanyEmail As Boolean = False
    Private mstrCompanyEmail As String = ""

    Private mblnInfobate As Boolean = False
    Private mstrInfobateSite As String = ""

    Private mblnVoidsReport As Boolean = False

    Private mblnProductCatalog As Boolean = False

    Private mblnDACClasses As Boolean = False
    Private mstrCatsToExclude As String = ""

    Private mblnShowPricing As Boolean = False

    Private mblnOrdEntryV2 As Boolean = False
    Private mblnMultipleWarehouse As Boolean = False
    Private mstrWarehouses As String = ""
    Private mstrDefaultWarehouse As String = ""

    Private mintLicenseTypeIndex As String = 3
    Private mstrLicenseType As String = "DEP-DAC Express Pricing for Windows"

    Private mintDistTypeIndex As String = 0
    Private mstrDistType As String = "DAC-DAC User"

    Private mstrLicenseUser As String = ""
    Private mstrLicenseKey As String = ""

    Private mblnAutoUpdateFiles As Boolean = False
    Private mblnMultipleOpen As Boolean = False

    Private mstrAuthUser As String = ""
    Private mstrAuthPass As String = ""

    Private mblnScreenRotate As Boolean = False

    Private mblnOrderTypesChanged As Boolean = False

    ''' <summary>
    ''' Three numbered document and file pairs; each value name matches the field with the same
    ''' number below, and all six values start empty.
    ''' </summary>
    Private mstrRegNmLibDoc1 As String = "LibDoc1"
    Private mstrRegNmLibFile1 As String = "LibFile1"
    Private mstrRegNmLibDoc2 As String = "LibDoc2"
    Private mstrRegNmLibFile2 As String = "LibFile2"
    Private mstrRegNmLibDoc3 As String = "LibDoc3"
    Private mstrRegNmLibFile3 As String = "LibFile3"

    Private mstrLibDoc1 As String = ""
    Private mstrLibFile1 As String = ""
    Private mstrLibDoc2 As String = ""
    Private mstrLibFile2 As String = ""
    Private mstrLibDoc3 As String = ""
    Private mstrLibFile3 As String = ""


    ''' <summary>
    ''' Declared without As, so these fields are typed Object and hold strings. The first three sit
    ''' under the DAC root, while the CS3070 path is a fixed drive path that strDACPath and the
    ''' separator Replace do not affect.
    ''' </summary>
    Private mstrPathFileLoadText = IO.Path.Combine(mstrDACPath, "DEItems.txt")
    Private mstrPathFileLoadCSV = IO.Path.Combine(mstrDACPath, "DEItems.csv")

    Private mstrPathFileLoadOPL9728CSV = IO.Path.Combine(mstrDACPath, "DATA.TXT")

    Private mstrPathFileLoadCS3070 = "I:\Scanned Barcodes\Barcodes.txt"
    ''' <summary>
    ''' Holds the text "True", not a Boolean value.
    ''' </summary>
    Private mstrMultItemAdd = "True"

    ''' <summary>
    ''' Joined with &amp; rather than Path.Combine, so the install path must already end with a
    ''' separator: X:\App\ gives X:\App\RedDot.png, but X:\App gives X:\AppRedDot.png. The getter
    ''' works here because mstrInstallPath is initialized above.
    ''' </summary>
    Private mstrRedDot As String = strInstallPath & "RedDot.png"
    Private mstrGreenDot As String = strInstallPath & "GreenDot.png"

    Private mblnSuperAdmin As Boolean = False
    Private mblnAdminMode As Boolean = False

    Private mstrColDevPort As String = "0"
    Private mintScanType As Integer = 0 '0=Barcode_Scanner,1=Imager_Scanner

    Private mstrRegNmSheets As String = "RSLSheets"
    Private mstrSheets As String = ""

    Private mstrRegNmVersions As String = "RSLVersions"
    Private mstrVersions As String = ""

    Private mintLastOrderNumber As Integer = -1
    Private mintCustomerCBOIndex As Integer = -1
    Private mstrOrderRoute As String = ""
    Private mstrOrderMessage As String = ""

    ''' <summary>
    ''' Declared without a type, so it is an Object holding the key path under HKEY_CURRENT_USER;
    ''' because of the trailing backslash, a name appended with &amp; needs no separator of its own.
    ''' </summary>
    Private gstrHKEY = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\DACExpress\"

    ''' <summary>
    ''' The PDF output files are placed directly in the DAC root, for example C:\DAC\Item.pdf on
    ''' Windows.
    ''' </summary>
    Private mstrPDFOrder As String = IO.Path.Combine(mstrDACPath, "DACExpressOrder.pdf")
    Private mstrPDFFilename As String = IO.Path.Combine(mstrDACPath, "DACExpressQtyScans.pdf")
    Private mstrPDFLabel As String = IO.Path.Combine(mstrDACPath, "Item.pdf")

    ''' <summary>
    ''' Unlike the lazy helpers above, these two are created with New during field initialization,
    ''' so every settings object builds them at construction whether or not they are used.
    ''' </summary>
    Private mobjPDF As New ClsPDFSharp
    Private mobjPDFData As New clsPDFData2

End Class
