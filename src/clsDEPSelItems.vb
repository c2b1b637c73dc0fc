''' <summary>
''' The lines of a pass-through order, indexed from 1.
''' </summary>
Public Class clsDEPSelItems
    Private mcolItems As New Collection
    Public ReadOnly Property intCount() As Integer
        Get
            Return mcolItems.Count
        End Get
    End Property
    Public Function Item(ByVal pintIndex As Integer) As clsDEPSelItem
        Return mcolItems.Item(pintIndex)
    End Function
    Public Sub Add(ByVal pobjItem As clsDEPSelItem)
        mcolItems.Add(pobjItem)
    End Sub
End Class
