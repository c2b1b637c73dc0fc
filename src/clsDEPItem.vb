''' <summary>
''' An item from the items file. strItemNum stays strNull until an item is found.
''' </summary>
Public Class clsDEPItem
    Public strItemNum As String = strNull
End Class
