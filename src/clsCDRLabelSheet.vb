' Holds the geometry of one label sheet, all in inches: page size, four margins, a grid of equal
' labels in rows and columns, and the gaps between them. That geometry is moved between an XML
' file (Load/Save), a LabelSheets row in a SQLite database (LoadSheetFromDB) and many hard-coded
' presets. Each loader writes the same private fields, so the most recent call decides what the
' properties report, including a call that failed partway. The pixel properties scale inches by 72
' dots per inch, while ShowPage draws its own preview GIF at 25 pixels per inch. The loading,
' saving and drawing methods catch their own exceptions, return False or a path, and leave the
' message in strError.
Imports ZALVERIA.modDEPGlobals
Imports System.Xml.Linq
Imports System.IO

Public Class ClsCDRLabelSheet
    Inherits clsSQLDatabase

    Private ReadOnly mstrDialog As String = "CDRLabelSheet"
    ''' <summary>
    ''' Only the property setter and LoadSheetFromDB change this. The XML reader and the presets
    ''' leave the previous ID in place.
    ''' </summary>
    Private mintSheetID As Integer = 0
    Private mstrPathFile As String = ""
    Private mstrName As String = ""
    Private mstrDescription As String = ""
    ''' <summary>
    ''' The defaults describe an 8.5 by 11 page with 13 rows by 4 columns of 0.75 by 1.8125 labels
    ''' and quarter-inch margins. A new instance reports this sheet until a loader overwrites it.
    ''' </summary>
    Private msngPgHeight As Single = 11
    Private msngPgWidth As Single = 8.5
    Private mintRows As Integer = 13
    Private mintCols As Integer = 4
    Private msngRowSpace As Single = 0
    Private msngColSpace As Single = 0.0625
    Private msngLabHeight As Single = 0.75
    Private msngLabWidth As Single = 1.8125
    Private msngMarRight As Single = 0.25
    Private msngMarLeft As Single = 0.25
    Private msngMarTop As Single = 0.25
    Private msngMarBottom As Single = 0.25
    ''' <summary>
    ''' These flags are stored, loaded and saved, but ShowPage draws the margin box and every label
    ''' outline without reading them.
    ''' </summary>
    Private mblnPrintPageMargin As Boolean = False
    Private mblnPrintLabelMargin As Boolean = False
    ''' <summary>
    ''' Only ConvertToPixels reads this factor. ShowPage uses its own fixed 25 pixels per inch.
    ''' </summary>
    Private mintDotsPerInch As Integer = 72
    Public Sub New()
    End Sub

    Public Property IntSheetID As Integer
        Get
            ' In VB, assigning to the property name inside Get sets the value returned. Every
            ' getter in this class works that way.
            IntSheetID = mintSheetID
        End Get
        Set(value As Integer)
            mintSheetID = value
        End Set
    End Property
    Public Property StrPathFile As String
        Get
            StrPathFile = mstrPathFile
        End Get
        Set(value As String)
            mstrPathFile = value
        End Set
    End Property
    Public Property StrName As String
        Get
            StrName = mstrName
        End Get
        Set(value As String)
            mstrName = value
        End Set
    End Property
    Public Property StrDescription As String
        Get
            StrDescription = mstrDescription
        End Get
        Set(value As String)
            mstrDescription = value
        End Set
    End Property
    Public Property SngPgHeight As Single
        Get
            SngPgHeight = msngPgHeight
        End Get
        Set(value As Single)
            msngPgHeight = value
        End Set
    End Property
    Public Property SngPgWidth As Single
        Get
            SngPgWidth = msngPgWidth
        End Get
        Set(value As Single)
            msngPgWidth = value
        End Set
    End Property
    Public Property IntRows As Integer
        Get
            IntRows = mintRows
        End Get
        Set(value As Integer)
            mintRows = value
        End Set
    End Property
    Public Property IntCols As Integer
        Get
            IntCols = mintCols
        End Get
        Set(value As Integer)
            mintCols = value
        End Set
    End Property
    Public Property SngRowSpace As Single
        Get
            SngRowSpace = msngRowSpace
        End Get
        Set(value As Single)
            msngRowSpace = value
        End Set
    End Property
    Public Property SngColSpace As Single
        Get
            SngColSpace = msngColSpace
        End Get
        Set(value As Single)
            msngColSpace = value
        End Set
    End Property
    Public Property SngLabHeight As Single
        Get
            SngLabHeight = msngLabHeight
        End Get
        Set(value As Single)
            msngLabHeight = value
        End Set
    End Property
    Public Property SngLabWidth As Single
        Get
            SngLabWidth = msngLabWidth
        End Get
        Set(value As Single)
            msngLabWidth = value
        End Set
    End Property
    Public Property SngMarTop As Single
        Get
            SngMarTop = msngMarTop
        End Get
        Set(value As Single)
            msngMarTop = value
        End Set
    End Property
    Public Property SngMarBottom As Single
        Get
            SngMarBottom = msngMarBottom
        End Get
        Set(value As Single)
            msngMarBottom = value
        End Set
    End Property
    Public Property SngMarLeft As Single
        Get
            SngMarLeft = msngMarLeft
        End Get
        Set(value As Single)
            msngMarLeft = value
        End Set
    End Property
    Public Property SngMarRight As Single
        Get
            SngMarRight = msngMarRight
        End Get
        Set(value As Single)
            msngMarRight = value
        End Set
    End Property
    Public Property BlnPrintPageMargin As Boolean
        Get
            BlnPrintPageMargin = mblnPrintPageMargin
        End Get
        Set(value As Boolean)
            mblnPrintPageMargin = value
        End Set
    End Property
    Public Property BlnPrintLabelMargin As Boolean
        Get
            BlnPrintLabelMargin = mblnPrintLabelMargin
        End Get
        Set(value As Boolean)
            mblnPrintLabelMargin = value
        End Set
    End Property
    ''' <summary>
    ''' The pixel properties all share one pattern: the inch value times 72, with 0 if conversion
    ''' throws. For example, the default column space of 0.0625 gives 4.5.
    ''' </summary>
    Public ReadOnly Property SngRowSpacePixels As Single
        Get
            Try
                SngRowSpacePixels = ConvertToPixels(SngRowSpace)
            Catch ex As Exception
                SngRowSpacePixels = 0
            End Try
        End Get
    End Property
    Public ReadOnly Property SngColSpacePixels As Single
        Get
            Try
                SngColSpacePixels = ConvertToPixels(SngColSpace)
            Catch ex As Exception
                SngColSpacePixels = 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' With the default 0.75-inch label height this gives 54 pixels.
    ''' </summary>
    Public ReadOnly Property SngLabHeightPixels As Single
        Get
            Try
                SngLabHeightPixels = ConvertToPixels(SngLabHeight)
            Catch ex As Exception
                SngLabHeightPixels = 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The result stays a Single, so fractions survive. The default 1.8125-inch width gives 130.5,
    ''' not 130 or 131.
    ''' </summary>
    Public ReadOnly Property SngLabWidthPixels As Single
        Get
            Try
                SngLabWidthPixels = ConvertToPixels(SngLabWidth)
            Catch ex As Exception
                SngLabWidthPixels = 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Each default quarter-inch margin gives 18 pixels.
    ''' </summary>
    Public ReadOnly Property SngMarTopPixels As Single
        Get
            Try
                SngMarTopPixels = ConvertToPixels(SngMarTop)
            Catch ex As Exception
                SngMarTopPixels = 0
            End Try
        End Get
    End Property
    Public ReadOnly Property SngMarBottomPixels As Single
        Get
            Try
                SngMarBottomPixels = ConvertToPixels(SngMarBottom)
            Catch ex As Exception
                SngMarBottomPixels = 0
            End Try
        End Get
    End Property
    Public ReadOnly Property SngMarLeftPixels As Single
        Get
            Try
                SngMarLeftPixels = ConvertToPixels(SngMarLeft)
            Catch ex As Exception
                SngMarLeftPixels = 0
            End Try
        End Get
    End Property
    Public ReadOnly Property SngMarRightPixels As Single
        Get
            Try
                SngMarRightPixels = ConvertToPixels(SngMarRight)
            Catch ex As Exception
                SngMarRightPixels = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Multiplies the inch value by mintDotsPerInch. The catch returns 0, so callers see 0 rather
    ''' than an exception.
    ''' </summary>
    Private Function ConvertToPixels(psng As Single) As Single
        Try
            ConvertToPixels = psng * mintDotsPerInch
        Catch ex As Exception
            ConvertToPixels = 0
        End Try
    End Function
    ''' <summary>
    ''' Renders a white page with a black margin rectangle and a black outline for every label cell.
    ''' It saves the image as Page.gif in the retail labels folder and returns the path of the file
    ''' written.
    ''' </summary>
    Public Function ShowPage() As String
        Dim strPathFile As String
        ' The file name is fixed, so every successful call replaces the previous preview.
        strPathFile = Path.Combine(objSettings.strRetailLabelsPath, "Page.gif")
        Try
            Dim X As Integer = 0
            Dim Y As Integer = 0
            ' Preview scale is 25 pixels per inch. Assigning a Single to an Integer rounds to the
            ' nearest value, with halves going to the even number: 8.5 * 25 = 212.5 becomes 212,
            ' and 11 * 25 = 275.
            Dim intPgWidthPixels As Integer = SngPgWidth * 25
            Dim intPgHeightPixels As Integer = SngPgHeight * 25
            Using MyImage As New Bitmap(intPgWidthPixels, intPgHeightPixels)
            Using MyGraphics As Graphics = Graphics.FromImage(MyImage)
            ' The brush is released once the background is filled; only the pen is needed after
            ' that.
            Using MyBrush As New SolidBrush(Color.White)
                MyGraphics.FillRectangle(MyBrush, X, Y, intPgWidthPixels, intPgHeightPixels)
            End Using
            Using MyPen As Pen = New Pen(Color.Black, 1)
            ' The margin box starts at the left and top margins. Its width is the page width minus
            ' both side margins. With defaults, 212 - 6.25 - 6.25 = 199.5, which is stored as 200.
            Dim intMarLeft As Integer = X + SngMarLeft * 25
            Dim intMarTop As Integer = Y + SngMarTop * 25
            Dim intMarWidth As Integer = intPgWidthPixels - SngMarRight * 25 - SngMarLeft * 25
            Dim intMarHeight As Integer = intPgHeightPixels - SngMarBottom * 25 - SngMarTop * 25
            MyGraphics.DrawRectangle(MyPen, intMarLeft, intMarTop, intMarWidth, intMarHeight)
            Dim intX = intMarLeft
            ' The grid starts at the top-left corner of the margin box. Nothing keeps the labels
            ' inside that box or the page; GDI+ clips any cell that runs past the bitmap edge.
            Dim intY = intMarTop
            Dim intLabelWidthPixels As Integer = SngLabWidth * 25
            Dim intLabelHeightPixels As Integer = SngLabHeight * 25
            Dim intWidth = intLabelWidthPixels
            Dim intHeight = intLabelHeightPixels
            Dim R As Integer
            Dim C As Integer
            ' The loops run from 1, so a row or column count of zero or less draws no labels at
            ' all.
            For R = 1 To IntRows
                For C = 1 To IntCols
                    MyGraphics.DrawRectangle(MyPen, intX, intY, intWidth, intHeight)
                    ' Each column step adds one label width plus the column gap, both scaled by
                    ' 25. With defaults that is 45 (from 45.3125) plus 1.5625. Spacing is added
                    ' after every cell, including the last in a row.
                    intX = intX + (intLabelWidthPixels + SngColSpace * 25)
                    intWidth = intLabelWidthPixels
                Next
                ' Each new row returns to the left margin and moves down by label height plus row
                ' gap. With defaults that is 0.75 * 25 = 18.75, stored as 19, plus 0.
                intX = intMarLeft
                intWidth = intLabelWidthPixels
                intY = intY + (intLabelHeightPixels + SngRowSpace * 25)
                intHeight = intLabelHeightPixels
            Next
            ' This builds a time-of-day suffix for the fallback file name. A value such as
            ' 14:03:27.1234567 becomes 1403271234567 once the dots and colons are removed.
            Dim strTime As String = Now.TimeOfDay.ToString
            strTime = strTime.Replace(".", "")
            strTime = strTime.Replace(":", "")
            ' The fixed name is tried first. If that save throws, for example because the existing
            ' Page.gif cannot be overwritten, the message is kept and a second save uses the
            ' time-stamped name. If that also fails, the outer catch handles it.
            Try
                MyImage.Save(strPathFile, System.Drawing.Imaging.ImageFormat.Gif)
            Catch ex As Exception
                strError = ex.Message
                ' Replace changes every ".gif" in the full path, so Page.gif becomes
                ' Page1403271234567.gif.
                strPathFile = strPathFile.Replace(".gif", strTime & ".gif")
                MyImage.Save(strPathFile, System.Drawing.Imaging.ImageFormat.Gif)
            End Try
            MyGraphics.Dispose()
            MyImage.Dispose()
            End Using
            End Using
            End Using
            ' After a fallback save this is the time-stamped path, not Page.gif.
            ShowPage = strPathFile
        Catch ex As Exception
            strError = ex.Message
            ' A path is returned even on failure, and it may point to a file that was not written.
            ' Only strError shows that something went wrong. If both saves failed, the path
            ' already carries the time suffix.
            ShowPage = strPathFile
        End Try
    End Function

    ''' <summary>
    ''' A thin wrapper over LoadLabelFromXML. It also turns any exception that escapes into False
    ''' with the message in strError.
    ''' </summary>
    Public Function Load(ByVal pstrPathFile As String) As Boolean
        Try
            Load = LoadLabelFromXML(pstrPathFile)
        Catch ex As Exception
            strError = ex.Message
            Load = False
        End Try
    End Function

    ''' <summary>
    ''' A missing element gives Nothing here, which becomes 0. Text is parsed with XmlConvert, which
    ''' ignores regional number settings, so "0.75" reads the same everywhere. That matches how
    ''' XElement writes the Single values in SaveLabelToXML. Unparsable text throws FormatException,
    ''' which LoadLabelFromXML catches.
    ''' </summary>
    Private Function XmlSingle(ByVal pstrValue As String) As Single
        If pstrValue Is Nothing Then Return 0
        Return System.Xml.XmlConvert.ToSingle(pstrValue)
    End Function

    Private Function LoadLabelFromXML(ByVal pstrPathFilename As String) As Boolean
        Try
            ' A name starting with "DO" is treated as relative to the retail labels folder, so
            ' "DOSheet.xml" becomes strRetailLabelsPath\DOSheet.xml. Any other value is used as
            ' given. A name shorter than two characters throws here and the method returns False.
            If pstrPathFilename.Substring(0, 2) = "DO" Then
                pstrPathFilename = objSettings.strRetailLabelsPath & "\" & pstrPathFilename
            End If
            Dim doc As New XDocument
            ' Any load failure is reported with the same fixed message, whether the file is
            ' missing or the XML is malformed. The underlying exception text is discarded.
            Try
                doc = XDocument.Load(pstrPathFilename)
            Catch ex As Exception
                strError = "No file to load."
                Return False
            End Try

            ' This visits every element named root, which is normally just the document element.
            ' If the file has no root element, the loop never runs, the fields keep their old
            ' values and the method still returns True. A conversion that throws midway leaves the
            ' fields before it already overwritten.
            For Each element In doc.Descendants("root")
                ' The sheet name is read from the Dialog element, which is the element
                ' SaveLabelToXML writes mstrName into.
                mstrName = element.Elements("Dialog").Value
                ' This takes the path stored inside the file, which can differ from the path the
                ' file was just read from.
                mstrPathFile = element.Elements("PathFile").Value
                mstrDescription = element.Elements("Description").Value
                msngPgHeight = XmlSingle(element.Elements("PgHeight").Value)
                msngPgWidth = XmlSingle(element.Elements("PgWidth").Value)
                ' Rows, Cols and the two flags go through VB's implicit conversions, not
                ' XmlConvert. The "true" and "false" text written by SaveLabelToXML converts back
                ' to Boolean this way.
                mintRows = element.Elements("Rows").Value
                mintCols = element.Elements("Cols").Value
                msngRowSpace = XmlSingle(element.Elements("RowSpace").Value)
                msngColSpace = XmlSingle(element.Elements("ColSpace").Value)
                msngLabHeight = XmlSingle(element.Elements("LabHeight").Value)
                msngLabWidth = XmlSingle(element.Elements("LabWidth").Value)
                msngMarTop = XmlSingle(element.Elements("MarTop").Value)
                msngMarBottom = XmlSingle(element.Elements("MarBottom").Value)
                msngMarLeft = XmlSingle(element.Elements("MarLeft").Value)
                msngMarRight = XmlSingle(element.Elements("MarRight").Value)
                mblnPrintLabelMargin = element.Elements("PrintLabelMargin").Value
                mblnPrintPageMargin = element.Elements("PrintPageMargin").Value
            Next
            ' The sheet ID is not part of the XML, so a successful load keeps whatever mintSheetID
            ' held before.
            LoadLabelFromXML = True
        Catch ex As Exception
            strError = ex.Message
            LoadLabelFromXML = False
        End Try
    End Function

    ''' <summary>
    ''' A thin wrapper over SaveLabelToXML. Any escaping exception becomes False with the message in
    ''' strError.
    ''' </summary>
    Public Function Save(ByVal pstrPathFile As String) As Boolean

        Try
            Save = SaveLabelToXML(pstrPathFile)
        Catch ex As Exception
            strError = ex.Message
            Save = False
        End Try
    End Function

    Private Function SaveLabelToXML(ByVal pstrPathFile As String) As Boolean
        Try
            ' This uses the same "DO" rule as LoadLabelFromXML, so a bare name saved here reads
            ' back from the same folder.
            If pstrPathFile.Substring(0, 2) = "DO" Then
                pstrPathFile = objSettings.strRetailLabelsPath & "\" & pstrPathFile
            End If
            ' Element names match the ones LoadLabelFromXML reads, so a saved file loads back into
            ' the same fields. PathFile records the resolved path, not the name passed in.
            Dim doc As New XDocument( _
                New XDeclaration("1.0", Nothing, Nothing), _
                New XElement("root", _
                    New XElement("Dialog", mstrName), _
                    New XElement("PathFile", pstrPathFile), _
                    New XElement("Description", mstrDescription), _
                    New XElement("PgHeight", msngPgHeight), _
                    New XElement("PgWidth", msngPgWidth), _
                    New XElement("Rows", mintRows), _
                    New XElement("Cols", mintCols), _
                    New XElement("RowSpace", msngRowSpace), _
                    New XElement("ColSpace", msngColSpace), _
                    New XElement("LabHeight", msngLabHeight), _
                    New XElement("LabWidth", msngLabWidth), _
                    New XElement("MarTop", msngMarTop), _
                    New XElement("MarBottom", msngMarBottom), _
                    New XElement("MarLeft", msngMarLeft), _
                    New XElement("MarRight", msngMarRight), _
                    New XElement("PrintLabelMargin", mblnPrintLabelMargin), _
                    New XElement("PrintPageMargin", mblnPrintPageMargin) _
                ) _
            )
            ' Append is False, so an existing file is replaced rather than extended.
            My.Computer.FileSystem.WriteAllText(pstrPathFile, doc.ToString, False)
            SaveLabelToXML = True
        Catch ex As Exception
            strError = ex.Message
            SaveLabelToXML = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the fields from the LabelSheets row whose SheetID matches. It reports success only
    ''' when exactly one row was read and every column converted.
    ''' </summary>
    Public Function LoadSheetFromDB(ByVal pintSheetID As Integer) As Boolean
        LoadSheetFromDB = False
        Dim intRecordCount As Integer = 0
        Dim blnRowError As Boolean = False
        Try
            ' The reader stays Nothing if ExecuteReader throws. The Finally block checks for that
            ' before closing it.
            Dim reader As System.Data.SQLite.SQLiteDataReader
            ' The using-block will dispose the connection object no matter what.
            Using conn As New System.Data.SQLite.SQLiteConnection(strConn)
                ' Open the connection.
                conn.Open()
                Dim cmd As System.Data.SQLite.SQLiteCommand = conn.CreateCommand()
                Try
                ' Get sheet based on sheetid
                Dim strSQL As String = "SELECT * FROM LabelSheets WHERE SheetID = @SheetID "
                cmd.CommandText = strSQL
                ' The ID is bound as a parameter value rather than written into the SQL text.
                cmd.Parameters.AddWithValue("@SheetID", pintSheetID)
                ' Execute the command and get the data reader as expected.
                reader = cmd.ExecuteReader()
                ' Read all the data.
                Do While reader.Read()
                    ' Errors are caught per row so the loop continues. A row that fails
                    ' partway, for example on a DBNull in a numeric column, keeps the fields
                    ' set before the failure and is still counted, but any such failure
                    ' makes the result False.
                    Try
                        intRecordCount = intRecordCount + 1
                        ' Column names differ from the XML element names. For example, PHInches
                        ' and PWInches are page height and width, the PM columns are page margins,
                        ' and LabHInches and LabWInches are label size. Each value is converted
                        ' from Object by VB's implicit rules.
                        mintSheetID = reader("SheetID")
                        mstrName = reader("Name").ToString().Trim()
                        mstrDescription = reader("Description").ToString().Trim()
                        msngPgHeight = reader("PHInches")
                        msngPgWidth = reader("PWInches")
                        msngMarTop = reader("PMTopInches")
                        msngMarBottom = reader("PMBotInches")
                        msngMarLeft = reader("PMLeftInches")
                        msngMarRight = reader("PMRightInches")
                        msngLabHeight = reader("LabHInches")
                        msngLabWidth = reader("LabWInches")
                        ' PageRows and PageColumns fill the grid dimensions that ShowPage loops
                        ' over.
                        mintRows = reader("PageRows")
                        mintCols = reader("PageColumns")
                        msngRowSpace = reader("RowSpacing")
                        msngColSpace = reader("ColSpacing")
                        ' The database columns ShowLabelMargins and ShowPageMargin map to the two
                        ' print flags.
                        mblnPrintLabelMargin = reader("ShowLabelMargins")
                        mblnPrintPageMargin = reader("ShowPageMargin")
                    Catch ex As Exception
                        strError = ex.Message
                        blnRowError = True
                    End Try
                Loop
                Finally
                    ' The reader is closed here even when the read loop or ExecuteReader ends with
                    ' an exception.
                    If reader IsNot Nothing Then reader.Close()
                    cmd.Dispose()
                End Try
                cmd.Dispose()
                cmd = Nothing
            End Using
            ' Zero matching rows return False with every field unchanged. Two rows also return
            ' False, but the fields then hold the second row's values.
            If intRecordCount = 1 AndAlso Not blnRowError Then
                LoadSheetFromDB = True
            Else
                LoadSheetFromDB = False
            End If
        Catch ex As Exception
            ' Failures outside the row loop, such as a bad strConn or Open throwing, land here.
            strError = ex.Message
            LoadSheetFromDB = False
        End Try
    End Function
    ''' <summary>
    ''' Each preset overwrites every geometry field, the name and the description. It sets the path
    ''' to the literal "Database" and leaves mintSheetID alone. For this sheet the heights fill the
    ''' page exactly: 10 rows of 1 inch plus 0.5 + 0.5 margins = 11. The column gap is 1/16 * 2 =
    ''' 0.125.
    ''' </summary>
    Public Function LoadLetterAvery5160() As Boolean
        Try
            mstrName = "Avery 5160-1x2.625"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 30 Labels: 3 x 10: 1x2 5/8"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 10
            mintCols = 3
            msngRowSpace = 0
            msngColSpace = 1 / 16 * 2
            msngLabHeight = 1
            msngLabWidth = 2.625
            msngMarTop = 0.5
            msngMarBottom = 0.5
            msngMarLeft = 0.25
            msngMarRight = 0.25
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadLetterAvery5160 = True
        Catch ex As Exception
            strError = ex.Message
            LoadLetterAvery5160 = False
        End Try

    End Function
    ''' <summary>
    ''' The 1-up presets make the page the same size as a single label, with no margins or gaps.
    ''' Here that is 3 by 3.875 inches, or 216 by 279 pixels at 72 dpi.
    ''' </summary>
    Public Function Load1upDACCALFormat1() As Boolean
        Try
            mstrName = "1-UP:3x3.875"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3 by 3.875: CAL 1"
            msngPgHeight = 3.0
            msngPgWidth = 3.875
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.0
            msngLabWidth = 3.875
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1upDACCALFormat1 = True
        Catch ex As Exception
            strError = ex.Message
            Load1upDACCALFormat1 = False
        End Try
    End Function
    ''' <summary>
    ''' A 1 by 3.5 inch label is 72 by 252 pixels at 72 dpi.
    ''' </summary>
    Public Function Load1upDACCALFormat24() As Boolean
        Try
            mstrName = "1-UP:1x3.5"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 3.5: CAL 2and4"
            msngPgHeight = 1.0
            msngPgWidth = 3.5
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.0
            msngLabWidth = 3.5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1upDACCALFormat24 = True
        Catch ex As Exception
            strError = ex.Message
            Load1upDACCALFormat24 = False
        End Try
    End Function
    ''' <summary>
    ''' A 1 by 5 inch label is 72 by 360 pixels.
    ''' </summary>
    Public Function Load1upDACCALFormat3() As Boolean
        Try
            mstrName = "1-UP:1x5"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 5: CAL 3"
            msngPgHeight = 1.0
            msngPgWidth = 5
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.0
            msngLabWidth = 5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1upDACCALFormat3 = True
        Catch ex As Exception
            strError = ex.Message
            Load1upDACCALFormat3 = False
        End Try
    End Function
    ''' <summary>
    ''' The page width is three label widths with no gaps: 2.625 * 3 = 7.875 inches.
    ''' </summary>
    Public Function Load3upDACCALFormat56() As Boolean
        Try
            mstrName = "3-UP:1x2.625"
            mstrPathFile = "Database"
            mstrDescription = "3-UP: 1 by 2.625: CAL 5and6"
            msngPgHeight = 1.0
            msngPgWidth = 2.625 * 3
            mintRows = 1
            mintCols = 3
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.0
            msngLabWidth = 2.625
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load3upDACCALFormat56 = True
        Catch ex As Exception
            strError = ex.Message
            Load3upDACCALFormat56 = False
        End Try
    End Function

    ''' <summary>
    ''' A 1 by 2 inch label is 72 by 144 pixels.
    ''' </summary>
    Public Function LoadCALRODOR1UP1by2() As Boolean
        Try
            mstrName = "CALRODOR 1-UP 1x2"
            mstrPathFile = "Database"
            mstrDescription = "1-UP Label: 1 by 2"
            msngPgHeight = 1.0
            msngPgWidth = 2
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.0
            msngLabWidth = 2
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR1UP1by2 = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR1UP1by2 = False
        End Try
    End Function

    ''' <summary>
    ''' The width is 1 + 15/16 = 1.9375 inches, so SngLabWidthPixels returns 139.5. The height of
    ''' 1.125 gives 81.
    ''' </summary>
    Public Function LoadCALRODOR1UP2by1pt125() As Boolean
        Try
            mstrName = "CALRODOR 1-UP 1 15/16 x 1 2/16"
            mstrPathFile = "Database"
            mstrDescription = "1-UP Label: 2 x 1.125"
            msngPgHeight = 1.125
            msngPgWidth = 1 + 15 / 16
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.125
            msngLabWidth = 1 + 15 / 16
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR1UP2by1pt125 = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR1UP2by1pt125 = False
        End Try
    End Function

    ''' <summary>
    ''' A width of 1 + 7/8 = 1.875 inches gives 135 pixels, and a height of 1.125 gives 81.
    ''' </summary>
    Public Function LoadCALRODOR1UP118by178() As Boolean
        Try
            mstrName = "CALRODOR 1-UP 1 7/8 x 1 1/8"
            mstrPathFile = "Database"
            mstrDescription = "1-UP Label: 1 7/8 x 1 1/8"
            msngPgHeight = 1.125
            msngPgWidth = 1 + 7 / 8
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.125
            msngLabWidth = 1 + 7 / 8
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR1UP118by178 = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR1UP118by178 = False
        End Try
    End Function

    ''' <summary>
    ''' The widths fill the page: 4 * 1.9375 = 7.75 plus 0.375 + 0.375 = 8.5. The heights come to 13
    ''' * 0.75 = 9.75 plus 1.125 of margin = 10.875, leaving 0.125 unused.
    ''' </summary>
    Public Function LoadCALRODOR4x13Sheet() As Boolean
        Try
            mstrName = "CALRODOR 4x13 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 52 Labels: 4 x 13: 3/4 by 1 15/16"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 13
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 0.75
            msngLabWidth = 1 + 15 / 16
            msngMarTop = 0.375
            msngMarBottom = 0.75
            msngMarLeft = 0.375
            msngMarRight = 0.375
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR4x13Sheet = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR4x13Sheet = False
        End Try
    End Function

    ''' <summary>
    ''' The widths come to 4 * 2 = 8 plus 9/32 + 7/32 = 8.5, with the left margin 1/16 wider than
    ''' the right. The heights come to 10 + 0.5 + 0.5 = 11.
    ''' </summary>
    Public Function LoadCALRODOR4x10Sheet() As Boolean
        Try
            mstrName = "CALRODOR 4x10 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 40 Labels: 4 x 10: 1 by 2"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 10
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2
            msngMarTop = 0.5
            msngMarBottom = 0.5
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR4x10Sheet = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR4x10Sheet = False
        End Try
    End Function

    ''' <summary>
    ''' Counting only the gaps between labels, the width is 4 * 1.9375 + 3 * 0.125 + 0.375 = 8.5.
    ''' The height is 8 * 1.1875 + 7 * 1/32 + 1.25 = 10.96875.
    ''' </summary>
    Public Function LoadCALRODOR4x8Sheet() As Boolean
        Try
            mstrName = "CALRODOR 4x8 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 32 Labels: 4 x 8: 1 3/16 by 1 15/16"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 8
            mintCols = 4
            msngRowSpace = 1 / 32
            msngColSpace = 1 / 16 * 2
            msngLabHeight = 1 + 3 / 16
            msngLabWidth = 1 + 15 / 16
            msngMarTop = 0.5625
            msngMarBottom = 0.6875
            msngMarLeft = 0.1875
            msngMarRight = 0.1875
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR4x8Sheet = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR4x8Sheet = False
        End Try
    End Function

    ''' <summary>
    ''' The heights come to 8 * 1.125 = 9, plus 7 * 7/32 = 1.53125, plus 0.25 + 0.1875 of margin =
    ''' 10.96875.
    ''' </summary>
    Public Function LoadCALRODOR4x8Sheetb() As Boolean
        Try
            mstrName = "CALRODOR 4x8 Sheet-b"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 32 Labels: 4 x 8: 1 2/16 by 1 15/16"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 8
            mintCols = 4
            msngRowSpace = 7 / 32
            msngColSpace = 1 / 8
            msngLabHeight = 1 + 1 / 8
            msngLabWidth = 1 + 15 / 16
            msngMarTop = 1 / 4
            msngMarBottom = 3 / 16
            msngMarLeft = 5 / 16
            msngMarRight = 1 / 8
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR4x8Sheetb = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR4x8Sheetb = False
        End Try
    End Function

    ''' <summary>
    ''' The widths come to 2 * 4 + 9/32 + 7/32 = 8.5, and the heights to 5 * 2 + 1 = 11.
    ''' </summary>
    Public Function LoadCALRODOR2x5Sheet() As Boolean
        Try
            mstrName = "CALRODOR 2x5 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 10 Labels: 2 x 5: 2 by 4 inch"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 5
            mintCols = 2
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 2
            msngLabWidth = 4
            msngMarTop = 0.5
            msngMarBottom = 0.5
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR2x5Sheet = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR2x5Sheet = False
        End Try
    End Function

    ''' <summary>
    ''' The label width is 2 + 5/8 = 2.625. The widths come to 7.875 + 0.5 = 8.375, and the heights
    ''' to 10 + 1 = 11.
    ''' </summary>
    Public Function LoadCALRODOR3x10Sheet() As Boolean
        Try
            mstrName = "CALRODOR 3x10 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 30 Labels: 3 x 10: 1 by 2.625 inch"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 10
            mintCols = 3
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2 + (5 / 8)
            msngMarTop = 0.5
            msngMarBottom = 0.5
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR3x10Sheet = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR3x10Sheet = False
        End Try
    End Function
    ''' <summary>
    ''' The heights come to 3 * 3.33 = 9.99 plus 1 of margin = 10.99.
    ''' </summary>
    Public Function LoadCALRODOR2x3Sheet() As Boolean
        Try
            mstrName = "CALRODOR 2x3 Sheet"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 6 Labels: 2 x 3: 3.33 by 4 inch"
            msngPgHeight = 11
            msngPgWidth = 8.5
            mintRows = 3
            mintCols = 2
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.33
            msngLabWidth = 4
            msngMarTop = 0.5
            msngMarBottom = 0.5
            msngMarLeft = 9 / 32
            msngMarRight = 7 / 32
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadCALRODOR2x3Sheet = True
        Catch ex As Exception
            strError = ex.Message
            LoadCALRODOR2x3Sheet = False
        End Try
    End Function

    ''' <summary>
    ''' A 3.5 by 6 inch label is 252 by 432 pixels at 72 dpi.
    ''' </summary>
    Public Function Load1UP_3pt5by6() As Boolean
        Try
            mstrName = "1-UP-3.5 by 6"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3.5 by 6"
            msngPgHeight = 3.5
            msngPgWidth = 6
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.5
            msngLabWidth = 6
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_3pt5by6 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_3pt5by6 = False
        End Try
    End Function
    ''' <summary>
    ''' A 3.5 by 8 inch label is 252 by 576 pixels.
    ''' </summary>
    Public Function Load1UP_3pt5by8() As Boolean
        Try
            mstrName = "1-UP-3.5 by 8"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3.5 by 8"
            msngPgHeight = 3.5
            msngPgWidth = 8
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3.5
            msngLabWidth = 8
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_3pt5by8 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_3pt5by8 = False
        End Try
    End Function
    ''' <summary>
    ''' A 2 by 4 inch label is 144 by 288 pixels.
    ''' </summary>
    Public Function Load1UP_2by4() As Boolean
        Try
            mstrName = "1-UP-2 by 4"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 2 by 4"
            msngPgHeight = 2
            msngPgWidth = 4
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 2
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_2by4 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_2by4 = False
        End Try
    End Function
    ''' <summary>
    ''' A 1.375-inch height gives 99 pixels, and the 3-inch width gives 216.
    ''' </summary>
    Public Function Load1UP_1pt375by3() As Boolean
        Try
            mstrName = "1-UP-1.375 by 3"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1.375 by 3"
            msngPgHeight = 1.375
            msngPgWidth = 3
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.375
            msngLabWidth = 3
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_1pt375by3 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_1pt375by3 = False
        End Try
    End Function
    ''' <summary>
    ''' A 3 by 4 inch label is 216 by 288 pixels.
    ''' </summary>
    Public Function Load1UP_3by4() As Boolean
        Try
            mstrName = "1-UP-3 by 4"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 3 by 4"
            msngPgHeight = 3
            msngPgWidth = 4
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 3
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_3by4 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_3by4 = False
        End Try
    End Function

    ''' <summary>
    ''' The page is four 4-inch labels side by side, 16 inches wide, with no gaps or margins.
    ''' </summary>
    Public Function Load4UP_4by4() As Boolean
        Try
            mstrName = "4-UP-4 by 4"
            mstrPathFile = "Database"
            mstrDescription = "4-UP: 4 by 4"
            msngPgHeight = 4
            msngPgWidth = 16
            mintRows = 1
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 4
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load4UP_4by4 = True
        Catch ex As Exception
            strError = ex.Message
            Load4UP_4by4 = False
        End Try
    End Function

    ''' <summary>
    ''' The page width is 3.5 * 4 = 14 inches, one row of four labels with no gaps.
    ''' </summary>
    Public Function Load4UP_1by3pt5() As Boolean
        Try
            mstrName = "4-UP-1 by 3.5"
            mstrPathFile = "Database"
            mstrDescription = "4-UP: 1 by 3.5"
            msngPgHeight = 1
            msngPgWidth = 3.5 * 4
            mintRows = 1
            mintCols = 4
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 3.5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load4UP_1by3pt5 = True
        Catch ex As Exception
            strError = ex.Message
            Load4UP_1by3pt5 = False
        End Try
    End Function

    ''' <summary>
    ''' The page is 11 wide by 8.5 high, so ShowPage makes a bitmap 275 wide by 212 high. The
    ''' heights come to 10 * 0.75 = 7.5 plus 0.8 of margin = 8.3.
    ''' </summary>
    Public Function LoadLetter6x10_3_4_by1_9375() As Boolean
        Try
            mstrName = "Letter-6x10-0.75 by 1.9375"
            mstrPathFile = "Database"
            mstrDescription = "Letter: Portrait: 60 Labels: 6 x 10: 3/4 by 1.9375"
            msngPgHeight = 8.5
            msngPgWidth = 11
            mintRows = 10
            mintCols = 6
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 0.75
            msngLabWidth = 1.775
            msngMarTop = 0.4
            msngMarBottom = 0.4
            msngMarLeft = 0.28125
            msngMarRight = 0.21875
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            LoadLetter6x10_3_4_by1_9375 = True
        Catch ex As Exception
            strError = ex.Message
            LoadLetter6x10_3_4_by1_9375 = False
        End Try
    End Function

    ''' <summary>
    ''' A 1 by 2 inch label is 72 by 144 pixels.
    ''' </summary>
    Public Function Load1UP_1by2() As Boolean
        Try
            mstrName = "1-UP-1 by 2"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 2"
            msngPgHeight = 1
            msngPgWidth = 2
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 2
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_1by2 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_1by2 = False
        End Try
    End Function

    ''' <summary>
    ''' A 1 by 3.5 inch label is 72 by 252 pixels.
    ''' </summary>
    Public Function Load1UP_1by3pt5() As Boolean
        Try
            mstrName = "1-UP-1 by 3.5"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1 by 3.5"
            msngPgHeight = 1
            msngPgWidth = 3.5
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1
            msngLabWidth = 3.5
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_1by3pt5 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_1by3pt5 = False
        End Try
    End Function

    ''' <summary>
    ''' A 1.75-inch height gives 126 pixels, and the 3-inch width gives 216.
    ''' </summary>
    Public Function Load1UP_1pt75by3() As Boolean
        Try
            mstrName = "1-UP-1.75 by 3"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 1.75 by 3"
            msngPgHeight = 1.75
            msngPgWidth = 3
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 1.75
            msngLabWidth = 3
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_1pt75by3 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_1pt75by3 = False
        End Try
    End Function

    ''' <summary>
    ''' A 2 by 2 inch label is 144 pixels square.
    ''' </summary>
    Public Function Load1UP_2by2() As Boolean
        Try
            mstrName = "1-UP-2 by 2"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 2 by 2"
            msngPgHeight = 2
            msngPgWidth = 2
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 2
            msngLabWidth = 2
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_2by2 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_2by2 = False
        End Try
    End Function

    ''' <summary>
    ''' A 4 by 4 inch label is 288 pixels square. In ShowPage it is 100 by 100 at 25 pixels per
    ''' inch.
    ''' </summary>
    Public Function Load1UP_4by4() As Boolean
        Try
            mstrName = "1-UP-4 by 4"
            mstrPathFile = "Database"
            mstrDescription = "1-UP: 4 by 4"
            msngPgHeight = 4
            msngPgWidth = 4
            mintRows = 1
            mintCols = 1
            msngRowSpace = 0
            msngColSpace = 0
            msngLabHeight = 4
            msngLabWidth = 4
            msngMarTop = 0
            msngMarBottom = 0
            msngMarLeft = 0
            msngMarRight = 0
            mblnPrintLabelMargin = False
            mblnPrintPageMargin = False
            Load1UP_4by4 = True
        Catch ex As Exception
            strError = ex.Message
            Load1UP_4by4 = False
        End Try
    End Function
End Class
