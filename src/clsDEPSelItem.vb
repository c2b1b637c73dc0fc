''' <summary>
''' One line of a pass-through order built from scans. Text fields start as strNull and the
''' quantity as "0".
''' </summary>
Public Class clsDEPSelItem
    Public strItemNum As String = strNull
    Public strItemDesc As String = strNull
    Public strQty As String = "0"
    Public strUnit As String = strNull
End Class
