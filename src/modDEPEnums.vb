Public Module modDEPEnums

    ''' <summary>
    ''' Collection device types, numbered as objSettings.intScanType and the scan type list
    ''' (modDEPGlobals' enumScanType).
    ''' </summary>
    Public Enum ScanType
        DEPFlash = 0
        TextFile = 1
        CSVFile = 2
        Opticon9728 = 6
        Motorola3070 = 7
        inteCount = 9
    End Enum

    ''' <summary>
    ''' Order types, numbered as ORDERS.Type and the order type list (LoadOrderTypesCBO).
    ''' </summary>
    Public Enum Order_Type
        Label = 2
        Inventory = 4
    End Enum

End Module
