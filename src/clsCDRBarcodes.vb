''' <summary>
''' Holds a Collection for barcode entries and defines one entry's symbology, code and time fields.
''' </summary>
Public Class clsCDRBarcodes
    Public barCodes As New Collection

End Class

Public Class clsCDRBarCode
    Public barCodeSymbology As Long
    Public readableSymbology As String
    Public barCode As String
    Public dateTime As String

End Class
