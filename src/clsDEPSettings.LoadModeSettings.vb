Partial Public Class clsDEPSettings
    'load settings - default settings in the registry on this PC
    Function LoadModeSettings() As Boolean
        ' Stays False until the last step, so callers see True only when every setting was read
        ' without error; on failure mstrError holds the reason.
        LoadModeSettings = False
        Try
            Dim strValue As String = ""

            ' Cleared up front so a failed load leaves no earlier "Settings loaded." text behind;
            ' the message is only set again on success.
            mstrMessage = ""

            'if there's no mode index setting (for switching modes), set it to 0 (DataCollector)
            If Not LoadRegistryValue(mstrRegNmModeIndex, strValue, mintModeIndex, mstrError) Then Throw New Exception(mstrError)

            'if setting was found there, use it (3/18/2024)
            If strValue <> "" Then mintModeIndex = strValue

            'get the value from the registry:
            If Not LoadRegistryValue(mstrRegNmMode, strValue, strMode, mstrError) Then Throw New Exception(mstrError)

            'get the registry values specific to the mode, or use the defaults in DEP.exe.config:
            '******************************************************************************
            'mod (3/18/2024): add UDC salesman # and cust. # if a value was saved for the mode:
            'get the salesman # to use for invoices:
            If Not LoadRegistryValue(mstrRegNmSlsmnNo, strValue, mstrSlsmnNo, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrSlsmnNo = strValue

            'get the customer #:
            If Not LoadRegistryValue(mstrRegNmCustNo, strValue, mstrCustNo, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrCustNo = strValue

            'get the value that determines if credits are allowed (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowCR, strValue, mblnAllowCR, mstrError) Then Throw New Exception(mstrError)
            ' Every setting below follows the same rule: a non-empty stored value replaces the
            ' field, and an empty one leaves the field as it already was. Because strValue is
            ' reused from one read to the next, this depends on LoadRegistryValue handing back an
            ' empty strValue when nothing is stored for that name.
            If strValue <> "" Then mblnAllowCR = ConvertBoolean(strValue)

            'get the credit reasons if they're allowed:
            If Not LoadRegistryValue(mstrRegNmReasons, strValue, mstrReasons, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrReasons = strValue

            'get the credit UM default (1-cases, 0-each):
            If Not LoadRegistryValue(mstrRegNmDefaultCreditsToUM1, strValue, mblnDefaultCreditsToUM1, mstrError) Then Throw New Exception(mstrError)
            ' ConvertBoolean decides how the stored text maps to True or False; an empty value
            ' never reaches it and the default is kept.
            If strValue <> "" Then mblnDefaultCreditsToUM1 = ConvertBoolean(strValue)

            '**************************************************************************************

            'get the customer #s that corporate office will enter orders for (comma-delimited list),
            'device-specific:
            If Not LoadRegistryValue(mstrRegNmCorpCustNos, strValue, mstrCorpCustNos, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrCorpCustNos = strValue

            'get the setting that determines if this PC is allowed to print labels (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowLabels, strValue, mblnAllowLabels, mstrError) Then Throw New Exception(mstrError)
            ' Loaded independently of the auto-label flag below; nothing in this method keeps the
            ' two label flags consistent with each other.
            If strValue <> "" Then mblnAllowLabels = ConvertBoolean(strValue)

            'get the setting that determines if this PC will automatically print labels (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowAutoLabels, strValue, mblnAllowAutoLabels, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowAutoLabels = ConvertBoolean(strValue)

            'get the setting that determines if this PC is to allow retail inventories (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowRetailInv, strValue, mblnAllowRetailInv, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mblnAllowRetailInv = ConvertBoolean(strValue)

            'get the setting that determines if this PC is allowed to do prebooks (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowPrebooks, strValue, mblnAllowPrebooks, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowPrebooks = ConvertBoolean(strValue)

            'get the setting that determines if this PC is allowed to change prices (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowPriceChg, strValue, mblnAllowPriceChg, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowPriceChg = ConvertBoolean(strValue)

            'get the setting that determines if this PC allows routes (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowRoutes, strValue, mblnAllowRoutes, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowRoutes = ConvertBoolean(strValue)

            'get the setting that determines if this PC allows POs (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmAllowPOs, strValue, mblnAllowPOs, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowPOs = ConvertBoolean(strValue)

            'get the setting that determines if this PC can transact across warehouses under the same group
            '(device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmMultipleWarehouse, strValue, mblnMultipleWarehouse, mstrError) Then Throw New Exception(mstrError)
            ' The warehouse list and default warehouse below are loaded whatever this flag ends up
            ' as; nothing here ties them to it.
            If strValue <> "" Then mblnMultipleWarehouse = ConvertBoolean(strValue)

            'get the comma-separated list of warehouses if multiple warehouse functionality is on:
            If Not LoadRegistryValue(mstrRegNmWarehouses, strValue, mstrWarehouses, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrWarehouses = strValue

            'Get the default warehouse used when multiple warehouse functionality is on (not required)
            If Not LoadRegistryValue(mstrRegNmDefaultWarehouse, strValue, mstrDefaultWarehouse, mstrError) Then Throw New Exception(mstrError)
            ' Only non-empty values override, so a blank entry stored for this PC cannot clear a
            ' non-empty default; the default stays in force. The same holds for every string
            ' setting here.
            If strValue <> "" Then mstrDefaultWarehouse = strValue

            'get the setting that determines if this PC uses Clear Scanner functionality (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmClearScanner, strValue, mblnClearScanner, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnClearScanner = ConvertBoolean(strValue)

            'get the setting that determines if this PC will automatically update files on download from the server (device-specific in 1.5):
            'new below 1/3/2023:
            If Not LoadRegistryValue(mstrRegNmAutoUpdateFiles, strValue, mblnAutoUpdateFiles, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAutoUpdateFiles = ConvertBoolean(strValue)

            'get the settings that determines what Units of Measure this PC will allow:
            If Not LoadRegistryValue(mstrRegNmAllowUnit1, strValue, mblnAllowUnit1, mstrError) Then Throw New Exception(mstrError)
            ' Each of the four unit-of-measure flags is read and overridden on its own, so any mix
            ' of them may end up allowed, including none.
            If strValue <> "" Then mblnAllowUnit1 = ConvertBoolean(strValue)
            If Not LoadRegistryValue(mstrRegNmAllowUnit2, strValue, mblnAllowUnit2, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowUnit2 = ConvertBoolean(strValue)
            If Not LoadRegistryValue(mstrRegNmAllowUnit3, strValue, mblnAllowUnit3, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowUnit3 = ConvertBoolean(strValue)
            If Not LoadRegistryValue(mstrRegNmAllowUnit4, strValue, mblnAllowUnit4, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAllowUnit4 = ConvertBoolean(strValue)

            'load the index first to check if PC has been linked to a Device:
            If Not LoadRegistryValue(mstrRegNmDeviceIndex, strValue, mintDeviceIndex, mstrError) Then Throw New Exception(mstrError)
            ' CInt raises on a non-numeric stored value, which fails the whole load rather than
            ' falling back to the default index.
            If strValue <> "" Then mintDeviceIndex = CInt(strValue)
            'load the code for the ICE connection:
            If Not LoadRegistryValue(mstrRegNmDeviceCode, strValue, mstrDeviceCode, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrDeviceCode = strValue

            'get the Receiver ID for ICE connection:
            If Not LoadRegistryValue(mstrRegNmRCVCode, strValue, mstrRCVCode, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrRCVCode = strValue

            'get the setting that determines if this PC displays the ticker (device-specific in 1.5):
            If Not LoadRegistryValue(mstrRegNmDspTicker, strValue, mblnDisplayTicker, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnDisplayTicker = ConvertBoolean(strValue)

            'get the setting that determines if this PC can print labels:
            If Not LoadRegistryValue(mstrRegNmLabelPrinting, strValue, mblnLabelPrinting, mstrError) Then Throw New Exception(mstrError)
            ' The label expiration, server and service credentials below are loaded whether or not
            ' this flag is on.
            If strValue <> "" Then mblnLabelPrinting = ConvertBoolean(strValue)

            'get the expiration value if labeling is turned on:
            If Not LoadRegistryValue(mstrRegNmLabelExpires, strValue, mstrLabelExpires, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspending to the current mode, use it for the current operation:
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrLabelExpires = strValue

            'get the path to the labeling server if labeling is turned on:
            If Not LoadRegistryValue(mstrRegNmLabelServer, strValue, mstrLabelServer, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspending to the current mode, use it for the current operation:
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrLabelServer = strValue

            'Get the values for the username and password for etiquette label service (LAN only)
            If Not LoadRegistryValue(mstrRegNmAuthUser, strValue, mstrAuthUser, mstrError) Then Throw New Exception(mstrError)
            ' User and password are overridden separately, so one may come from the registry while
            ' the other keeps its default.
            If strValue <> "" Then mstrAuthUser = strValue
            If Not LoadRegistryValue(mstrRegNmAuthPass, strValue, mstrAuthPass, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrAuthPass = strValue

            'get the license key (regular license key since 7/25/2024):
            If Not LoadRegistryValue(mstrRegNmLicenseKey, strValue, mstrLicenseKey, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrLicenseKey = strValue

            'Get the setting for allowing manual entry of quantities (SCR 35067:
            If Not LoadRegistryValue(mstrRegNmQtyEntry, strValue, mblnQtyEntry, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnQtyEntry = ConvertBoolean(strValue)

            'Get the setting for allowing audio feedback (SCR 35067:
            If Not LoadRegistryValue(mstrRegNmAudioFeedback, strValue, mblnAudioFeedback, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnAudioFeedback = ConvertBoolean(strValue)

            'get the alternate SR #'s:
            If Not LoadRegistryValue(mstrRegNmAltSRNos, strValue, mstrAltSRNos, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC correspendent to the current mode, use it for the current operation (3/18/2024):
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrAltSRNos = strValue

            'get the setting that determines if this PC utilizes the DAC:
            If Not LoadRegistryValue(mstrRegNmDACConnect, strValue, mblnDACConnect, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnDACConnect = ConvertBoolean(strValue)

            'get the setting that determines if this PC will display retail prices:
            If Not LoadRegistryValue(mstrRegNmShowPricing, strValue, mblnShowPricing, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnShowPricing = ConvertBoolean(strValue)

            'get the setting that determines if this PC is using order entry V2
            'this is used as a switch statement when introducing new development into ZALVERIA
            'this setting needs to default to False in the Windows Registry despite the DEP.exe.config setting and
            ' once modifications and ZALVERIA version is deployed and stable, THEN AND ONLY THEN will the default setting be set to True
            If Not LoadRegistryValue(mstrRegNmOrdEntryV2, strValue, mblnOrdEntryV2, mstrError) Then Throw New Exception(mstrError)
            ' A stored value takes precedence over the config default in either direction, so
            ' whether this PC uses order entry V2 is decided by what the registry holds for it.
            If strValue <> "" Then mblnOrdEntryV2 = ConvertBoolean(strValue)

            'get the contents of the DCSite string:
            If Not LoadRegistryValue(mstrRegNmDCSite, strValue, mstrDCSite, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC, use it for the current operation:
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrDCSite = strValue

            'get the contents of the DC User ID string:
            If Not LoadRegistryValue(mstrRegNmDCUser, strValue, mstrDCUser, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC, use it for the current operation:
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrDCUser = strValue

            'get the contents of the DC Password string:
            If Not LoadRegistryValue(mstrRegNmDCPass, strValue, mstrDCPass, mstrError) Then Throw New Exception(mstrError)
            'if a setting exists for the PC, use it for the current operation:
            'otherwise, keep the default one from the .config file:
            If strValue <> "" Then mstrDCPass = strValue

            'get the setting that determines if this PC works for the OFFICE or not:
            If Not LoadRegistryValue(mstrRegNmDACOffice, strValue, mblnDACOffice, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnDACOffice = ConvertBoolean(strValue)

            'get the setting that determines if Classes can be used or not:
            If Not LoadRegistryValue(mstrRegNmClasses, strValue, mblnDACClasses, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnDACClasses = ConvertBoolean(strValue)

            'get the setting that determines if this PC prints with DAC or not:
            If Not LoadRegistryValue(mstrRegNmEnablePrinting, strValue, mblnEnablePrinting, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnEnablePrinting = ConvertBoolean(strValue)

            'get the setting that determines if the Company URL is used
            If Not LoadRegistryValue(mstrRegNmCompanyWeb, strValue, mblnCompanyWeb, mstrError) Then Throw New Exception(mstrError)
            ' The company URL below is loaded whether or not this flag is on.
            If strValue <> "" Then mblnCompanyWeb = ConvertBoolean(strValue)

            'get the Company URL from the UDCR file if not administrator
            If Not LoadRegistryValue(mstrRegNmCompanySite, strValue, mstrCompanySite, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrCompanySite = strValue

            'get the Company e-mail from the UDCR file if not administrator
            If Not LoadRegistryValue(mstrRegNmCompanyEmail, strValue, mstrCompanyEmail, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrCompanyEmail = strValue

            'get the setting that determines if the Company e-mail is used
            If Not LoadRegistryValue(mstrRegNmCompanyEmailOn, strValue, mblnCompanyEmail, mstrError) Then Throw New Exception(mstrError)
            ' Read after the e-mail address above; the address is loaded whatever this flag ends
            ' up as.
            If strValue <> "" Then mblnCompanyEmail = ConvertBoolean(strValue)

            'get the excluded categories
            If Not LoadRegistryValue(mstrRegNmCatsToExclude, strValue, mstrCatsToExclude, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrCatsToExclude = strValue

            'get if Infobate/LT System is enabled
            If Not LoadRegistryValue(mstrRegNmInfobate, strValue, mblnInfobate, mstrError) Then Throw New Exception(mstrError)
            ' The Infobate/LT URL below is loaded whether or not this flag is on.
            If strValue <> "" Then mblnInfobate = ConvertBoolean(strValue)

            'get the Infobate/LT url if not administrator
            If Not LoadRegistryValue(mstrRegNmInfobateSite, strValue, mstrInfobateSite, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrInfobateSite = strValue

            'get the setting that determines if this PC displays the voids report or not:
            If Not LoadRegistryValue(mstrRegNmVoidsReport, strValue, mblnVoidsReport, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnVoidsReport = ConvertBoolean(strValue)

            'Get the license type
            If Not LoadRegistryValue(mstrRegNmLicenseType, strValue, mstrLicenseType, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrLicenseType = strValue

            'Get the distributor type (JD or PG)
            If Not LoadRegistryValue(mstrRegNmDistType, strValue, mstrDistType, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrDistType = strValue

            'switched back to regular license key (for now) 7/25/2024:
            'Get the username
            If Not LoadRegistryValue(mstrRegNmLicenseUser, strValue, mstrLicenseUser, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrLicenseUser = strValue
            'Get the license key
            If Not LoadRegistryValue(mstrRegNmLicenseKey, strValue, mstrLicenseKey, mstrError) Then Throw New Exception(mstrError)
            ' Reads the same registry name into the same field as the license key read earlier;
            ' whatever this read returns is the value that stands when the method ends.
            If strValue <> "" Then mstrLicenseKey = strValue

            'Get the setting for product catalog:
            If Not LoadRegistryValue(mstrRegNmProdCat, strValue, mblnProductCatalog, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnProductCatalog = ConvertBoolean(strValue)

            ' Reached only after every read above has succeeded.
            mstrMessage = "Settings loaded."
            LoadModeSettings = True
        Catch ex As Exception
            ' Any failed read or conversion lands here, so one bad value stops every setting after
            ' it from loading. Fields assigned before the failure keep their new values and are
            ' not rolled back. A failing LoadRegistryValue throws with mstrError as its text, so
            ' that same text is put back here; a conversion failure puts the conversion's own
            ' message here instead.
            mstrError = ex.Message
            ' Already False from the start; set again so the failure result is explicit after a
            ' partial load.
            LoadModeSettings = False
        End Try
    End Function

End Class
