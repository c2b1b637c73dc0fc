' Adds to clsDEPSettings a queued PDF builder, a character-substitution decoder, folder
' preparation for file paths and two primary-screen queries. Callers pick a font and brush, then
' call SetText, SetImage, SetLine or SetBox, and each appends a clsPDFDataItem2 tagged with a page
' and position to the shared mobjPDFData queue. Nothing is drawn until ExportToPDF walks the
' pages, draws each page's items through the shared mobjPDF, saves the document and starts the
' saved file. The queueing, export, font and brush methods catch their own exceptions and return
' False with the message in mstrError, while the path checks hand their message back through
' pstrError.
Imports System
Imports System.IO
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports System.Math
Imports PdfSharp
Imports PdfSharp.Drawing

Partial Public Class clsDEPSettings

    ''' <summary>
    ''' License types start at 1, so inteCount (5) is one past the last type rather than the number
    ''' of types (4), and a loop over them runs 1 To inteCount - 1.
    ''' </summary>
    Public Enum enumLicenseType
        inteZALVERIA = 1
        inteDEA = 2
        inteDEP = 3
        inteDEPi = 4
        inteCount = 5
    End Enum
    ''' <summary>
    ''' These values start at 0, so inteCount (2) equals the number of types, as it does for
    ''' enumMode with 3.
    ''' </summary>
    Public Enum enumDistType
        inteDAC = 0
        inteSL = 1
        inteCount = 2
    End Enum
    ''' <summary>
    ''' Zero, the default of any unset field of this type, falls on inteINIInvalid rather than on a
    ''' real group.
    ''' </summary>
    Public Enum genuINIGroup
        inteINIInvalid = 0
        inteINIHost = 1
        inteINIDevice = 2
        inteINIMode = 3
        inteINILibrary = 4
        inteINISheet = 5
        inteINIVersion = 6
        inteINIReasons = 7
    End Enum
    Public Enum enumMode
        inteSalesman = 0
        inteCustomer = 1
        inteCorporate = 2
        inteCount = 3
    End Enum

    ''' <summary>
    ''' Builds the result one character at a time through a fixed table, in which each listed
    ''' character is replaced by its partner: "1" becomes "A" and "R" becomes "1". Each Case appends
    ''' exactly one character, so the output has the same length as the input. An empty string gives
    ''' an empty string, and a Nothing argument makes ToCharArray throw, which sets mstrError and
    ''' returns the argument as given.
    ''' </summary>
    Private Function DecryptNumbers(ByVal pstr As String) As String
        'Purpose : When we got the Picture path / file name, the digits got replaced by characters. 
        '           Therefore we have to remap all digits to their original charactors
        Dim strBuild As String = ""
        Try

            For Each cDecrypt As Char In pstr.ToCharArray
                ' Every Case key is a different character, so the order of the Cases does not
                ' change the result.
                Select Case cDecrypt
                    Case "1"
                        strBuild = strBuild & "A"
                    Case "2"
                        strBuild = strBuild & "B"
                    Case "3"
                        strBuild = strBuild & "C"
                    Case "4"
                        strBuild = strBuild & "D"
                    Case "5"
                        strBuild = strBuild & "E"
                    Case "6"
                        strBuild = strBuild & "F"
                    Case "7"
                        strBuild = strBuild & "G"
                    Case "8"
                        strBuild = strBuild & "H"
                    Case "9"
                        strBuild = strBuild & "I"
                    Case "A"
                        strBuild = strBuild & "J"
                    Case "S"
                        strBuild = strBuild & "K"
                    Case "D"
                        strBuild = strBuild & "L"
                    Case "F"
                        strBuild = strBuild & "M"
                    Case "G"
                        strBuild = strBuild & "N"
                    Case "H"
                        strBuild = strBuild & "O"
                    Case "J"
                        strBuild = strBuild & "P"
                    Case "K"
                        strBuild = strBuild & "Q"
                    Case "L"
                        strBuild = strBuild & "R"
                    Case "Z"
                        strBuild = strBuild & "S"
                    Case "X"
                        strBuild = strBuild & "T"
                    Case "C"
                        strBuild = strBuild & "U"
                    Case "V"
                        strBuild = strBuild & "V"
                    Case "B"
                        strBuild = strBuild & "W"
                    Case "N"
                        strBuild = strBuild & "X"
                    Case "M"
                        strBuild = strBuild & "Y"
                    Case "Q"
                        strBuild = strBuild & "Z"
                    Case "z"
                        strBuild = strBuild & "a"
                    Case "x"
                        strBuild = strBuild & "b"
                    Case "c"
                        strBuild = strBuild & "c"
                    Case "v"
                        strBuild = strBuild & "d"
                    Case "b"
                        strBuild = strBuild & "e"
                    Case "n"
                        strBuild = strBuild & "f"
                    Case "m"
                        strBuild = strBuild & "g"
                    Case "a"
                        strBuild = strBuild & "h"
                    Case "s"
                        strBuild = strBuild & "i"
                    Case "d"
                        strBuild = strBuild & "j"
                    Case "f"
                        strBuild = strBuild & "k"
                    Case "g"
                        strBuild = strBuild & "l"
                    Case "h"
                        strBuild = strBuild & "m"
                    Case "j"
                        strBuild = strBuild & "n"
                    Case "k"
                        strBuild = strBuild & "o"
                    Case "l"
                        strBuild = strBuild & "p"
                    Case "q"
                        strBuild = strBuild & "q"
                    Case "w"
                        strBuild = strBuild & "r"
                    Case "e"
                        strBuild = strBuild & "s"
                    Case "r"
                        strBuild = strBuild & "t"
                    Case "t"
                        strBuild = strBuild & "u"
                    Case "y"
                        strBuild = strBuild & "v"
                    Case "u"
                        strBuild = strBuild & "w"
                    Case "i"
                        strBuild = strBuild & "x"
                    Case "o"
                        strBuild = strBuild & "y"
                    Case "p"
                        strBuild = strBuild & "z"
                    Case "W"
                        strBuild = strBuild & " " 'SPACE
                    Case "E"
                        strBuild = strBuild & "."

                    ' Digits in the result come only from these keys and from "0", because input
                    ' digits 1 to 9 are remapped to letters above.
                    Case "R"
                        strBuild = strBuild & "1"
                    Case "T"
                        strBuild = strBuild & "2"
                    Case "Y"
                        strBuild = strBuild & "3"
                    Case "U"
                        strBuild = strBuild & "4"
                    Case "I"
                        strBuild = strBuild & "5"
                    Case "O"
                        strBuild = strBuild & "6"
                    Case "P"
                        strBuild = strBuild & "7"
                    Case "!"
                        strBuild = strBuild & "8"
                    Case "@"
                        strBuild = strBuild & "9"
                    Case "#"
                        strBuild = strBuild & "0"


                    ' These keys yield the path characters "/", "\" and ":", so a decoded value
                    ' can hold a drive-and-folder path.
                    Case "$"
                        strBuild = strBuild & "/"
                    Case "%"
                        strBuild = strBuild & "\"
                    Case "^"
                        strBuild = strBuild & ":"
                    Case "["
                        strBuild = strBuild & "!"
                    Case "]"
                        strBuild = strBuild & "@"
                    Case "{"
                        strBuild = strBuild & "#"
                    Case "}"
                        strBuild = strBuild & "$"
                    Case "|"
                        strBuild = strBuild & "%"
                    Case ";"
                        strBuild = strBuild & "^"

                    ' "0" has no Case of its own, so it passes through unchanged here, as do "-",
                    ' "_" and any other unlisted character.
                    Case Else
                        strBuild = strBuild & cDecrypt
                End Select
            Next
            DecryptNumbers = strBuild
        Catch ex As Exception
            mstrError = ex.Message
            ' On failure the input comes back rather than a partial result, so only mstrError
            ' tells a failed decode from one that needed no mapping.
            DecryptNumbers = pstr
        End Try
    End Function

    ''' <summary>
    ''' There is no setter, and ExportToPDF takes its target file as a parameter and does not read
    ''' this value.
    ''' </summary>
    ReadOnly Property strPDFFilename As String
        Get
            strPDFFilename = mstrPDFFilename
        End Get
    End Property
    ReadOnly Property strPDFOrder As String
        Get
            strPDFOrder = mstrPDFOrder
        End Get
    End Property

    Property strPDFLabel As String
        Get
            strPDFLabel = mstrPDFLabel
        End Get
        Set(ByVal value As String)
            mstrPDFLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first read, so SetFont, SetBrush and the Set methods can use it without setup.
    ''' Assigning Nothing makes the next read create a new ClsPDFSharp.
    ''' </summary>
    Property objPDF As ClsPDFSharp
        Get
            If mobjPDF Is Nothing Then
                mobjPDF = New ClsPDFSharp
            End If
            objPDF = mobjPDF
        End Get
        Set(ByVal value As ClsPDFSharp)
            mobjPDF = value
        End Set
    End Property

    ''' <summary>
    ''' Also created on first read. The Set methods and ExportToPDF use the field mobjPDFData
    ''' directly, so this property must be read or set before the first item is queued; until then
    ''' they hit Nothing and return False.
    ''' </summary>
    Property objPDFData() As clsPDFData2
        Get
            If mobjPDFData Is Nothing Then
                mobjPDFData = New clsPDFData2
            End If
            objPDFData = mobjPDFData
        End Get
        Set(ByVal value As clsPDFData2)
            mobjPDFData = value
        End Set
    End Property

    ''' <summary>
    ''' Assigns a new Font to objPDF.ObjFont, either bold or regular, with the integer size as the
    ''' em size in points. Text, line and box items queued afterwards capture this new object, while
    ''' items already queued keep the one they stored. A size of 0 or less makes the Font
    ''' constructor throw, so False is returned and the previous font stays in place.
    ''' </summary>
    Public Function SetFont(ByVal pstrFontName As String, ByVal pintFontSize As Integer, ByVal pblnBold As Boolean) As Boolean
        'Purpose : Set the font to be used for subsequent calls
        Try
            If pblnBold = True Then
                objPDF.ObjFont = New System.Drawing.Font(pstrFontName, pintFontSize, System.Drawing.FontStyle.Bold)
            Else
                objPDF.ObjFont = New System.Drawing.Font(pstrFontName, pintFontSize)
            End If
            SetFont = True
        Catch ex As Exception
            mstrError = ex.Message
            SetFont = False
        End Try
    End Function

    ''' <summary>
    ''' The brush is stored as given, without any check. Like the font, it is picked up only by
    ''' text, line and box items queued after this call.
    ''' </summary>
    Public Function SetBrush(ByVal pbrush As XBrush) As Boolean
        'Purpose : Set the brush to be used for subsequent calls
        '           can be used to change backgroudn color etc
        Try
            objPDF.ObjBrush = pbrush
            SetBrush = True
        Catch ex As Exception
            mstrError = ex.Message
            SetBrush = False
        End Try
    End Function

    ''' <summary>
    ''' Queues an image on page pintPage at (psngX, psngY); no width or height is stored, so only
    ''' the position reaches PrintGraphicFromImage. No font or brush is stored either, so when
    ''' export reaches this item objPDF takes the item's unset font and brush values.
    ''' </summary>
    Public Function SetImage(ByVal pimage As XImage, _
                              ByVal pintPage As Integer, _
                              ByVal psngX As Single, _
                              ByVal psngY As Single) As Boolean
        'Purpose - Print an image 
        '          Save for future printing                          

        Dim objData As clsPDFDataItem2
        Try

            objData = New clsPDFDataItem2
            ' Indexes run from 1 in queue order: with three items queued, the new one gets 4,
            ' matching the 1 To Count loop in ExportToPDF. The other Set methods number their
            ' items the same way.
            objData.intIndex = mobjPDFData.Count + 1
            objData.inteType = enumPDFType2.inteTypeImage
            objData.imgImage = pimage
            objData.intPage = pintPage
            objData.sngPosX = psngX
            objData.sngPosY = psngY
            mobjPDFData.Add(objData)
            SetImage = True
        Catch ex As Exception
            mstrError = ex.Message
            SetImage = False
        End Try
    End Function

    ''' <summary>
    ''' Queues text for the box at (psngX, psngY) sized psngWidth by psngHeight, and pstrAlign is
    ''' passed unchanged to PrintText at export. The font and brush current on objPDF are stored
    ''' with the item, so a later SetFont does not alter it.
    ''' </summary>
    Public Function SetText(ByVal pstr As String, _
                              ByVal pintPage As Integer, _
                              ByVal psngX As Single, _
                              ByVal psngY As Single, _
                              ByVal psngWidth As Single, _
                              ByVal psngHeight As Single, _
                              ByVal pstrAlign As String) As Boolean
        'Purpose - Print text in a box 
        '          Save for future printing

        Dim objData As clsPDFDataItem2
        Try

            objData = New clsPDFDataItem2
            objData.intIndex = mobjPDFData.Count + 1
            objData.inteType = enumPDFType2.inteTypeText
            objData.strText = pstr
            objData.intPage = pintPage
            objData.sngPosX = psngX
            objData.sngPosY = psngY
            objData.sngWidth = psngWidth
            objData.sngHeight = psngHeight
            objData.strAlign = pstrAlign
            objData.objFont = objPDF.ObjFont
            objData.objBrush = objPDF.ObjBrush
            mobjPDFData.Add(objData)
            SetText = True
        Catch ex As Exception
            mstrError = ex.Message
            SetText = False
        End Try
    End Function

    ''' <summary>
    ''' Queues a line whose four numbers reach PrintLine in the same order at export. The fixed text
    ''' is only a label, since the Line case calls PrintLine rather than PrintText; SetBox below
    ''' does the same for PrintBox.
    ''' </summary>
    Public Function SetLine(ByVal pintPage As Integer, _
                              ByVal psngX As Single, _
                              ByVal psngY As Single, _
                              ByVal psngWidth As Single, _
                              ByVal psngHeight As Single) As Boolean
        'Purpose - Print a line 
        '          Save for future printing

        Dim objData As clsPDFDataItem2
        Try

            objData = New clsPDFDataItem2
            objData.intIndex = mobjPDFData.Count + 1
            objData.inteType = enumPDFType2.inteTypeLine
            objData.strText = "Draw a Line"
            objData.intPage = pintPage
            objData.sngPosX = psngX
            objData.sngPosY = psngY
            objData.sngWidth = psngWidth
            objData.sngHeight = psngHeight
            objData.objFont = objPDF.ObjFont
            objData.objBrush = objPDF.ObjBrush
            mobjPDFData.Add(objData)
            SetLine = True
        Catch ex As Exception
            mstrError = ex.Message
            SetLine = False
        End Try
    End Function

    Public Function SetBox(ByVal pintPage As Integer, _
                              ByVal psngX As Single, _
                              ByVal psngY As Single, _
                              ByVal psngWidth As Single, _
                              ByVal psngHeight As Single) As Boolean
        'Purpose - Print a boxed graphic 
        '          Save for future printing

        Dim objData As clsPDFDataItem2
        Try

            objData = New clsPDFDataItem2
            objData.intIndex = mobjPDFData.Count + 1
            objData.inteType = enumPDFType2.inteTypeBox
            objData.strText = "Draw a Box"
            objData.intPage = pintPage
            objData.sngPosX = psngX
            objData.sngPosY = psngY
            objData.sngWidth = psngWidth
            objData.sngHeight = psngHeight
            objData.objFont = objPDF.ObjFont
            objData.objBrush = objPDF.ObjBrush
            mobjPDFData.Add(objData)
            SetBox = True
        Catch ex As Exception
            mstrError = ex.Message
            SetBox = False
        End Try
    End Function

    ''' <summary>
    ''' For each page from 1 to mobjPDFData.intPages, scans the whole queue and draws the items
    ''' tagged with that page in queue order, then draws a closing line from mobjPDF's margin
    ''' values. It then saves the document to pstrPDFFilename and starts that file, and a failure
    ''' anywhere returns False with the message in mstrError. The queue is not cleared, so a second
    ''' call draws the same items again.
    ''' </summary>
    Public Function ExportToPDF(ByVal pstrPDFFilename As String) As Boolean
        'Purpose : Export to a PDF and show the document

        Dim objData As clsPDFDataItem2
        Dim intPageCount As Integer
        Dim i As Integer
        Dim ii As Integer
        Try

            ' With zero pages the loop body never runs, yet the document is still saved and
            ' started.
            intPageCount = mobjPDFData.intPages

            mobjPDF.PrintDocmentInfo()

            For i = 1 To intPageCount
                ' Page 1 is whatever page mobjPDF holds when export begins, and NewPage is called
                ' only from the second page on.
                If i > 1 Then
                    mobjPDF.NewPage()
                End If

                'Print the rest of the items on the page
                For ii = 1 To mobjPDFData.Count
                    ' Each page rescans the full queue, so the work is pages times items: 3 pages
                    ' with 10 items means 30 inspections.
                    objData = mobjPDFData.Item(ii)
                    ' Font and brush are switched before the page test, for every item on every
                    ' pass. As a result, the closing line after the item loop is drawn with the
                    ' last queued item's brush.
                    mobjPDF.ObjFont = objData.objFont
                    mobjPDF.ObjBrush = objData.objBrush

                    ' An item whose page lies outside 1 to intPageCount never matches and is never
                    ' drawn.
                    If i = objData.intPage Then

                        Select Case objData.inteType

                            Case enumPDFType2.inteTypeText
                                mobjPDF.PrintText(objData.strText, objData.sngPosX, objData.sngPosY, objData.sngWidth, objData.sngHeight, objData.strAlign)
                            Case enumPDFType2.inteTypeImage
                                mobjPDF.PrintGraphicFromImage(objData.imgImage, objData.sngPosX, objData.sngPosY)
                            Case enumPDFType2.inteTypeLine
                                mobjPDF.PrintLine(objData.sngPosX, objData.sngPosY, objData.sngWidth, objData.sngHeight)
                            Case enumPDFType2.inteTypeBox
                                mobjPDF.PrintBox(objData.sngPosX, objData.sngPosY, objData.sngWidth, objData.sngHeight)
                            ' Any other item type is drawn as text from the item's text, box and
                            ' alignment fields.
                            Case Else
                                mobjPDF.PrintText(objData.strText, objData.sngPosX, objData.sngPosY, objData.sngWidth, objData.sngHeight, objData.strAlign)
                        End Select
                    End If
                Next

                mobjPDF.BlnFooterPageOf = False
                ' This line is drawn on every page, including pages with no queued items.
                mobjPDF.PrintLine(mobjPDF.sngPageLeftMargin, mobjPDF.sngPageBotMargin, mobjPDF.sngPageWidthAdj, mobjPDF.sngPageBotMargin)

            Next

            'Save the PDF, must be done before displaying
            mobjPDF.ObjDoc.Save(pstrPDFFilename)
            System.Diagnostics.Process.Start(pstrPDFFilename)

            ExportToPDF = True
        Catch ex As Exception
            mstrError = ex.Message
            ExportToPDF = False
        End Try
    End Function


    ''' <summary>
    ''' Returns True once pstrPath exists, creating it and any missing parent folders; the result
    ''' does not depend on whether pstrPathFile exists. An empty or invalid path, or a refused
    ''' create, returns False and sets pstrError to the method name plus the message. On success,
    ''' pstrError keeps the caller's value.
    ''' </summary>
    Public Function PerformPathFileValidation(ByVal pstrPath As String, ByVal pstrPathFile As String, ByRef pstrError As String) As Boolean
        'Purpose:   To make sure that the Path to be used does exist 
        '           and name the file being accessed does exist to be manipulated.
        Dim strError As String = ""       'to store the error messsage 
        Try

            'Check if Path exists
            If Not System.IO.Directory.Exists(pstrPath) Then
                'Create the folder if it doesn't exist
                System.IO.Directory.CreateDirectory(pstrPath)
            End If

            'check if file exists
            If Not System.IO.File.Exists(pstrPathFile) Then
            End If
            PerformPathFileValidation = True
        Catch ex As Exception
            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            PerformPathFileValidation = False
        End Try
    End Function

    ''' <summary>
    ''' The folder is everything before the last directory separator. For example, "C:\Orders\a.pdf"
    ''' on Windows gives i = 9 and the folder "C:\Orders".
    ''' </summary>
    Public Function PerformPathFileValidation(ByVal pstrPathFilename As String, ByRef pstrError As String) As Boolean
        'Purpose:   To make sure that the Path of the Filename 
        '           to be used does exist and name the file being accessed does exist to be manipulated.
        Dim strError As String = ""       'to store the error messsage 
        Try
            ' With no separator, LastIndexOf gives -1 and Substring throws. The outer Catch then
            ' returns False with the message.
            Dim i As Integer = pstrPathFilename.LastIndexOf(IO.Path.DirectorySeparatorChar)
            ' Only DirectorySeparatorChar is searched, so on Windows "C:/Orders/a.pdf" finds no
            ' match and takes the -1 path.
            Dim strPath As String = pstrPathFilename.Substring(0, i)

            'Check if Path exists
            Try
                If Not System.IO.Directory.Exists(strPath) Then
                    'Create the folder if it doesn't exist
                    System.IO.Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception
                ' Rethrown as is, so a folder failure reaches the outer Catch and is reported
                ' through pstrError like any other error.
                Throw
            End Try

            'check if file exists
            If Not System.IO.File.Exists(pstrPathFilename) Then
            End If
            ' As in the first overload, True depends only on the folder, not on the file.
            PerformPathFileValidation = True
        Catch ex As Exception
            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            PerformPathFileValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Gives the primary screen's full bounds in pixels, taskbar included, for example "1920 X
    ''' 1080"; other monitors are ignored.
    ''' </summary>
    Public Function ScreenResolution() As String
        Dim intWidth As Integer = Screen.PrimaryScreen.Bounds.Width()
        Dim intHeight As Integer = Screen.PrimaryScreen.Bounds.Height()
        Return (CStr(intWidth) & " X " & CStr(intHeight))

    End Function

    ''' <summary>
    ''' Gives Portrait only when the screen is strictly taller than wide: 1080 by 1920 gives
    ''' Portrait, and a square 1024 by 1024 gives Landscape.
    ''' </summary>
    Public Function Orientation() As String
        Dim intHeight As Integer = Screen.PrimaryScreen.Bounds.Height()
        Dim intWidth As Integer = Screen.PrimaryScreen.Bounds.Width()
        If intHeight > intWidth Then
            Orientation = "Portrait"
        Else : Orientation = "Landscape"
        End If

    End Function

End Class
