''' <summary>
''' Made by a form with itself when it loads ("Set form fonts"). The forms keep the fonts their
''' designer gives them, so it only holds the form.
''' </summary>
Public Class clsCDRControls
    Private mfrmForm As Form

    Public Sub New(ByVal pfrmForm As Form)
        mfrmForm = pfrmForm
    End Sub
End Class
