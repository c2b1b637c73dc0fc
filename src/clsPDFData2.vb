''' <summary>
''' Keeps the elements to draw into a PDF. clsPDFData2 holds clsPDFDataItem2 objects in a VB
''' Collection in the order they were added, plus a page counter that NewPage advances. Each item
''' carries its own type, page, position, size, text or image, alignment, font and brush. Items are
''' fetched either by collection position with Item or by their own intIndex with getObject. List
''' failures are caught and collected in a private error string instead of being thrown.
''' </summary>
Public Class clsPDFData2
    Private mcol As Collection
    Private mblnError As Boolean = False
    Private mstrError As String = ""
    ''' <summary>
    ''' Starts at 1, so with no NewPage call there is one page.
    ''' </summary>
    Private mintPages As Integer = 1

    Public Sub New()
        mcol = New Collection
    End Sub

    Public ReadOnly Property intPages As Integer
        Get
            Return mintPages
        End Get
    End Property

    ''' <summary>
    ''' Returns the new page count: the first call gives 2, the next 3. Items pick their page
    ''' through intPage; this counter neither checks nor moves them.
    ''' </summary>
    Public Function NewPage() As Integer
        Try
            mintPages += 1
            Return mintPages
        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the object passed in, even when the add fails.
    ''' </summary>
    Public Function Add(ByVal pobj As clsPDFDataItem2) As clsPDFDataItem2
        Try
            mcol.Add(pobj)
            Return pobj
        Catch ex As Exception
            ' The first failure sets the flag and starts the text; later ones append, giving for
            ' example "Add-<reason>::Item-<reason>". Remove, Item and getObject build the text the
            ' same way.
            If mblnError = True Then
                mstrError &= "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Return pobj
        End Try
    End Function

    Public Function Count() As Long
        Return mcol.Count
    End Function

    ''' <summary>
    ''' Position is 1-based, as in any VB Collection. Later items shift down one place, and 0 or a
    ''' value past Count fails and returns False.
    ''' </summary>
    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            mcol.Remove(pintIndex)
            Return True
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lookup is by 1-based position, not by intIndex. A bad position records the error and returns
    ''' a new default item instead of Nothing.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsPDFDataItem2
        Try
            Return mcol.Item(pintIndex)
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::Item-" & ex.Message
            Else
                mblnError = True
                mstrError = "Item-" & ex.Message
            End If
            Return New clsPDFDataItem2
        End Try
    End Function

    ''' <summary>
    ''' Scans for the first item whose intIndex matches, so with duplicate indexes the earliest
    ''' added wins. With no match a new default item is returned, and its intIndex is 1.
    ''' </summary>
    Public Function getObject(ByVal pintIndex As Integer) As clsPDFDataItem2
        Try
            For Each xobj As clsPDFDataItem2 In mcol
                If xobj.intIndex = pintIndex Then
                    Return xobj
                End If
            Next
            Return New clsPDFDataItem2
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsPDFDataItem2
        End Try
    End Function

End Class

''' <summary>
''' One element to draw. Image, font and brush start as Nothing; every other field has a default.
''' </summary>
Public Class clsPDFDataItem2

    Private mintIndex As Integer = 1
    Private minteType As enumPDFType2 = enumPDFType2.inteTypeText
    Private mimgImage As PdfSharp.Drawing.XImage
    Private mstrBCType As String = ""
    Private mstrText As String = ""
    Private mintPage As Integer = 1
    Private msngPosX As Single = 0.0
    Private msngPosY As Single = 0.0
    Private msngWidth As Single = 0.0
    Private msngHeight As Single = 0.0
    Private mstrAlign As String = "L"
    Private mobjFont As PdfSharp.Drawing.XFont
    Private mobjBrush As PdfSharp.Drawing.XBrush

    Public Property intIndex() As Integer
        Get
            Return mintIndex
        End Get
        Set(ByVal value As Integer)
            mintIndex = value
        End Set
    End Property

    Public Property inteType() As Integer
        Get
            Return minteType
        End Get
        Set(ByVal value As Integer)
            minteType = value
        End Set
    End Property

    Public Property imgImage() As PdfSharp.Drawing.XImage
        Get
            Return mimgImage
        End Get
        Set(ByVal value As PdfSharp.Drawing.XImage)
            mimgImage = value
        End Set
    End Property

    Public Property strBCType() As String
        Get
            Return mstrBCType
        End Get
        Set(ByVal value As String)
            mstrBCType = value
        End Set
    End Property

    Public Property strText() As String
        Get
            Return mstrText
        End Get
        Set(ByVal value As String)
            mstrText = value
        End Set
    End Property

    Public Property intPage() As Integer
        Get
            Return mintPage
        End Get
        Set(ByVal value As Integer)
            mintPage = value
        End Set
    End Property

    Public Property sngPosX() As Single
        Get
            Return msngPosX
        End Get
        Set(ByVal value As Single)
            msngPosX = value
        End Set
    End Property

    Public Property sngPosY() As Single
        Get
            Return msngPosY
        End Get
        Set(ByVal value As Single)
            msngPosY = value
        End Set
    End Property

    Public Property sngWidth() As Single
        Get
            Return msngWidth
        End Get
        Set(ByVal value As Single)
            msngWidth = value
        End Set
    End Property

    Public Property sngHeight() As Single
        Get
            Return msngHeight
        End Get
        Set(ByVal value As Single)
            msngHeight = value
        End Set
    End Property

    Public Property strAlign() As String
        Get
            Return mstrAlign
        End Get
        Set(ByVal value As String)
            mstrAlign = value
        End Set
    End Property

    Public Property objFont() As PdfSharp.Drawing.XFont
        Get
            Return mobjFont
        End Get
        Set(ByVal value As PdfSharp.Drawing.XFont)
            mobjFont = value
        End Set
    End Property

    Public Property objBrush() As PdfSharp.Drawing.XBrush
        Get
            Return mobjBrush
        End Get
        Set(ByVal value As PdfSharp.Drawing.XBrush)
            mobjBrush = value
        End Set
    End Property

End Class

''' <summary>
''' The kind of a page item, read and written through clsPDFDataItem2.inteType as a plain Integer:
''' 0 text, 1 image, 2 line, 3 box. inteCount is 4.
''' </summary>
Public Enum enumPDFType2
    inteTypeText
    inteTypeImage
    inteTypeLine
    inteTypeBox
    inteCount
End Enum
