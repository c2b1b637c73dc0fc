' Collects each distinct bracketed token in a template, such as "[Name]", as a FieldList key with
' an empty value. Callers then set the values and read Output, which replaces every token,
' brackets included, with its value, so a field left empty removes its token.
Imports System.Text.RegularExpressions

Public Class ZPLTemplate

    Private Template As String
    ''' <summary>
    ''' The match is lazy, so "[a] and [b]" gives two tokens rather than one span.
    ''' </summary>
    Private Const RegExPattern As String = "\[(.*?)\]"

    Public Property FieldList As Dictionary(Of String, String)

    Public ReadOnly Property Output As String
        Get
            Dim s As String = Template
            For Each key As String In FieldList.Keys
                s = s.Replace(key, FieldList(key))
            Next
            Return s
        End Get
    End Property

    Private Sub New()
        FieldList = New Dictionary(Of String, String)
    End Sub

    ' required constructor
    Public Sub New(ByVal inputTemplate As String)
        FieldList = New Dictionary(Of String, String)
        Template = inputTemplate
        FindFields()
    End Sub

    Private Sub FindFields()
        Dim r As New Text.RegularExpressions.Regex(RegExPattern)
        FieldList = New Dictionary(Of String, String)

        For Each m As Match In r.Matches(Template)
            If Not FieldList.ContainsKey(m.ToString) Then
                FieldList.Add(m.ToString, String.Empty)
            End If
        Next
    End Sub

End Class
