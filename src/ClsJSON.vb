''' <summary>
''' Base of ClsCDRProductImages: keeps its log.
''' </summary>
Public Class ClsJSON
    Private mstrLog As String = ""

    ''' <summary>
    ''' pblnClear empties the log first; a blank message is not logged.
    ''' </summary>
    Protected Sub AddToLog(ByVal pstrMessage As String, Optional ByVal pblnClear As Boolean = False)
        If pblnClear Then mstrLog = ""
        If pstrMessage.Trim.Length > 0 Then mstrLog &= pstrMessage & vbNewLine
    End Sub
End Class
