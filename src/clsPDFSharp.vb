' Draws pages of a PDF document through PDFsharp, keeping one document, a current page, its
' XGraphics and a current font, pen, brush and string format in fields that the drawing methods
' share. Lazy getters such as ObjPage and ObjGraphics create missing objects on first read, while
' some methods read the fields directly and so depend on those objects already existing. Two
' measurement schemes sit side by side: margins, header and footer in points, and page size, inch
' margins, index columns and label grids held in inches and scaled by msngDPI. Barcodes are drawn
' bar by bar from bit strings. Most methods catch their own exceptions, store the message in
' mstrError and return False.
Option Explicit On

Imports Newtonsoft.Json.Linq
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports PdfSharp.Drawing.BarCodes
Imports PdfSharp.Drawing.Layout

Public Class ClsPDFSharp

    ''' <summary>
    ''' Barcode choices held by mintBarcodeType; the values number the symbologies from 0, and
    ''' inteCount equals the number of choices listed before it.
    ''' </summary>
    Enum enumBarcodeType
        inteEAN8 = 0
        inteEAN13 = 1
        inteUPCA = 2
        inte3of9 = 3
        inteMSI = 4
        inteCount = 5
    End Enum
    ''' <summary>
    ''' Shared error state: most methods write the last exception message here instead of
    ''' rethrowing, so callers check the Boolean result and then read StrError. A later failure
    ''' overwrites an earlier message.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Accumulates messages appended by AddToLog, one per line; the point-based layout and drawing
    ''' methods log their errors here as well, while the inch-based page, label and barcode methods
    ''' only set mstrError.
    ''' </summary>
    Private mstrLog As String = ""

    Public Property StrError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Public Property StrMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property StrLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Numbers and strings are converted by the &amp; operator; a Nothing argument adds only a line
    ''' break.
    ''' </summary>
    Public Sub AddToLog(ByVal pstrMessage As Object)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Current document, page and drawing surface. mobjGraphics and mobjTextFormat are bound to
    ''' mobjPage, so whenever the page changes both must be rebuilt, which NewPage arranges by
    ''' clearing them.
    ''' </summary>
    Private mobjDoc As PdfDocument
    Private mobjPage As PdfPage
    Private mobjGraphics As XGraphics
    Private mobjFont As XFont
    Private mobjBrush As XBrush
    Private mobjPen As XPen
    Private mobjTextFormat As XTextFormatter
    ''' <summary>
    ''' One format object is shared and changed by DrawText and DrawTextInRectangle, so the
    ''' alignment set by one call stays in place for the next.
    ''' </summary>
    Private mobjStringFormat As XStringFormat
    ''' <summary>
    ''' When False, SetPageBackgroundColor draws nothing.
    ''' </summary>
    Private mblnPrintColoredPages As Boolean = False 'Background color for each paget not necessary.  getting complicated. March 2024

    'Page settings.
    Private mdblMarginLeft As Double = 25
    ''' <summary>
    ''' Margins, header and footer insets are in points (72 per inch), so the default 25 is about a
    ''' third of an inch; every Dbl* layout property derives from these at the moment it is read.
    ''' </summary>
    Private mdblMarginRight As Double = 25
    Private mdblMarginTop As Double = 25
    Private mdblMarginBottom As Double = 25
    ''' <summary>
    ''' Header offsets apply inside the margins: left and top move the header box in from the margin
    ''' corner, right shrinks its width, and height is used as given.
    ''' </summary>
    Private mdblHeaderLeft As Double = 10
    Private mdblHeaderRight As Double = 10
    Private mdblHeaderTop As Double = 10
    Private mdblHeaderHeight As Double = 50 '1 inch=72
    ''' <summary>
    ''' Footer insets work the same way, except that mdblFooterBottom is subtracted from the content
    ''' height to find the footer's top edge.
    ''' </summary>
    Private mdblFooterLeft As Double = 10
    Private mdblFooterRight As Double = 10
    Private mdblFooterBottom As Double = 10
    Private mdblFooterHeight As Double = 20

    'Page Number Filed definitions for Footers only:
    Private mblnFooterPageOf As Boolean = False
    ''' <summary>
    ''' Pattern with the placeholders {0} and {1} in .NET composite format form, stored alongside
    ''' the mblnFooterPageOf flag; StrFooterPageOf restores this default when the value is emptied.
    ''' </summary>
    Private mstrFooterPageOf As String = "Page {0} of {1}"

    'Index settings.
    Private mobjSheet As clsCDRLabelSheet
    ''' <summary>
    ''' The inch-based page model: width and height here feed SizePageFromInches and the sng*
    ''' properties, and are changed by SetOrientation, SetPageSize and the default pageSize
    ''' property.
    ''' </summary>
    Private msngPWinches As Single = 8.5!               'Page Width dimension.
    Private msngPHinches As Single = 11!                'Page Height dimension.
    Private msngLMinches As Single = 0.25!              'Left margin in inches.
    Private msngRMinches As Single = 0.25!              'Right margin in inches.
    Private msngTMinches As Single = 0.25!              'Top margin in inches.
    Private msngBMinches As Single = 0.25!              'Bottom margin in inches.
    Private mblnPrintPageMargin As Boolean = False      'Do not print page margin border.
    ''' <summary>
    ''' Index column positions in whole inches measured from the page's left edge; SetIndexColumns
    ''' stores them and the sngIndexCol properties scale them by msngDPI.
    ''' </summary>
    Private mintIndexCol1 As Integer                    'First Index column variables
    Private mintIndexCol2 As Integer                    'First Index column variables
    Private mintIndexCol3 As Integer                    'First Index column variables
    Private mintIndexCol4 As Integer                    'First Index column variables
    Private mintIndexCol5 As Integer                    'First Index column variables
    ''' <summary>
    ''' Every inch field is multiplied by this to get points; 72 matches the PDF point, so
    ''' sngPageWidth for 8.5 inches is 612.
    ''' </summary>
    Private msngDPI As Single = 72.0!                   'default Dots Per Inch used for the barcode settings.
    Private mblnPrintLogo As Boolean = False            'default setting for Logo printing jobs.
    Private mblnExcludeRtlZero As Boolean = False
    Private mblnRtAlignRetails As Boolean = False
    Private mstrLogoFile As String = "c:\DACOffice\Logo.jpg"

    ''' <summary>
    ''' Logo placement in points: PrintGraphicFromFile adds X and Y to the position it is given and
    ''' draws at W by H, so with the defaults an image asked for at (100, 50) lands at (110, 140)
    ''' and is 20 points square.
    ''' </summary>
    Private msngLogoX As Single = 10.0!                 'Logo offset to the right.
    Private msngLogoY As Single = 90.0!                 'Logo offset down.
    Private msngLogoW As Single = 20.0!                 'Logo width.
    Private msngLogoH As Single = 20.0!                 'Logo height.

    'Barcodes setting the Page Settings above.
    Private mintBarcodeType As enumBarcodeType = enumBarcodeType.inteEAN8


    ''' <summary>
    ''' Creates a document with one page and its graphics, Arial 10, a black pen and a black
    ''' brush. Errors are stored in mstrError and the log, and may leave fields
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        ' All fields are still Nothing at this point, so each check creates its object. The page
        ' comes from AddPage with the library's default size, not from the inch fields, until
        ' SetOrientation, SetPageSize or NewPage applies SizePageFromInches.
        Try

            If mobjDoc Is Nothing Then mobjDoc = New PdfDocument
            If mobjPage Is Nothing Then mobjPage = mobjDoc.AddPage
            ' Built in this order because the graphics wrap the page and the text formatter wraps
            ' the graphics.
            If mobjGraphics Is Nothing Then mobjGraphics = XGraphics.FromPdfPage(mobjPage)
            If mobjFont Is Nothing Then mobjFont = New XFont("Arial", 10)
            If mobjBrush Is Nothing Then mobjBrush = XBrushes.Black
            If mobjPen Is Nothing Then mobjPen = XPens.Black
            If mobjTextFormat Is Nothing Then mobjTextFormat = New XTextFormatter(mobjGraphics)
            If mobjStringFormat Is Nothing Then mobjStringFormat = New XStringFormat

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' After Reset, mobjPage and mobjGraphics are Nothing. ObjGraphics adds a page through
    ''' ObjPage when needed, and DrawLine, DrawRectangle, FillRectangle and
    ''' DrawTextInRectangle read ObjGraphics. Font, pen, brush and text formatter are kept.
    ''' </summary>
    Public Function Reset() As Boolean
        Try
            ' The property setters only drop the old page and graphics; a fresh document replaces
            ' the old one at once, and the next page is added on demand by ObjPage. The kept text
            ' formatter still targets the old graphics until it is cleared, as NewPage does.
            ObjGraphics = Nothing
            ObjPage = Nothing
            ObjDoc = Nothing
            mobjDoc = New PdfDocument
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try
    End Function

    Public Property ObjDoc() As PdfDocument
        Get
            ' Creates an empty document on demand, so this getter does not return Nothing.
            If mobjDoc Is Nothing Then mobjDoc = New PdfDocument
            Return mobjDoc
        End Get
        Set(ByVal value As PdfDocument)
            mobjDoc = value
        End Set
    End Property
    Public Property ObjPage() As PdfPage
        Get
            ' Adds the page through the mobjDoc field rather than ObjDoc, so a document must
            ' already exist; Reset and a successful constructor leave one in place.
            If mobjPage Is Nothing Then mobjPage = mobjDoc.AddPage
            Return mobjPage
        End Get
        Set(ByVal value As PdfPage)
            mobjPage = value
        End Set
    End Property
    Public Property ObjGraphics() As XGraphics
        Get
            ' Builds from ObjPage, so a page is added when none exists.
            If mobjGraphics Is Nothing Then mobjGraphics = XGraphics.FromPdfPage(ObjPage)
            Return mobjGraphics
        End Get
        Set(ByVal value As XGraphics)
            mobjGraphics = value
        End Set
    End Property
    Public Property ObjFont() As XFont
        Get
            ' The lazy getters for font, brush, pen and format recreate the constructor's
            ' defaults, so clearing a field resets it for methods that read through these
            ' properties.
            If mobjFont Is Nothing Then mobjFont = New XFont("Arial", 10)
            Return mobjFont
        End Get
        Set(ByVal value As XFont)
            mobjFont = value
        End Set
    End Property
    Public Property ObjBrush() As XBrush
        Get
            If mobjBrush Is Nothing Then mobjBrush = XBrushes.Black
            Return mobjBrush
        End Get
        Set(ByVal value As XBrush)
            mobjBrush = value
        End Set
    End Property
    Public Property ObjPen() As XPen
        Get
            If mobjPen Is Nothing Then mobjPen = XPens.Black
            Return mobjPen
        End Get
        Set(ByVal value As XPen)
            mobjPen = value
        End Set
    End Property
    Public Property ObjStringFormat() As XStringFormat
        Get
            If mobjStringFormat Is Nothing Then mobjStringFormat = New XStringFormat
            Return mobjStringFormat
        End Get
        Set(value As XStringFormat)
            mobjStringFormat = value
        End Set
    End Property
    Public Property ObjTextFormatter() As XTextFormatter
        Get
            ' The formatter is created for whatever ObjGraphics returns now and stays bound to
            ' that graphics object until the field is cleared.
            If mobjTextFormat Is Nothing Then mobjTextFormat = New XTextFormatter(ObjGraphics)
            Return mobjTextFormat
        End Get
        Set(value As XTextFormatter)
            mobjTextFormat = value
        End Set
    End Property

    Public Property BlnPrintColoredPages() As Boolean
        Get
            Return mblnPrintColoredPages
        End Get
        Set(value As Boolean)
            mblnPrintColoredPages = value
        End Set
    End Property
    Public ReadOnly Property DblLineH() As Double
        Get
            ' One text line's step: current font height plus two points of spacing. Reads mobjFont
            ' directly, so it throws if the font field is Nothing.
            Return mobjFont.Height + 2
        End Get
    End Property
    Public ReadOnly Property DblPageMiddleX As Double
        Get
            ' Half the width between the margins, not an x coordinate offset by the left margin: a
            ' 612-point page with 25-point margins gives (612 - 25 - 25) / 2 = 281, and the page
            ' centre lies at 25 + 281 = 306.
            Return ((mobjPage.Width.Value - mdblMarginRight - mdblMarginLeft) / 2)
        End Get
    End Property
    Public ReadOnly Property DblPageMiddleY As Double
        Get
            ' Half the height between the margins, e.g. (792 - 25 - 25) / 2 = 371 on a 792-point
            ' page, measured from the top margin rather than the page edge.
            Return (mobjPage.Height.Value - mdblMarginTop - mdblMarginBottom) / 2
        End Get
    End Property
    Public ReadOnly Property DblPageWidthAdj As Double
        Get
            ' The x coordinate of the right margin, e.g. 612 - 25 = 587; DblPageHeightAdj is the
            ' matching y of the bottom margin.
            Return mobjPage.Width.Value - mdblMarginRight
        End Get
    End Property
    Public ReadOnly Property DblPageHeightAdj As Double
        Get
            Return mobjPage.Height.Value - mdblMarginBottom
        End Get
    End Property
    Public ReadOnly Property DblFooterStarts As Double
        Get
            ' Top of the last text line above the bottom margin: with a 792-point page, a 25-point
            ' margin and a DblLineH of 13, this gives 792 - 25 - 13 = 754.
            Return DblPageHeightAdj - DblLineH
        End Get
    End Property

    Public Function SetLandscape() As Boolean
        Try
            ' Reads mobjPage directly, so after Reset it fails with the error stored instead of
            ' adding a page.
            mobjPage.Orientation = PdfSharp.PageOrientation.Landscape
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetPortrait() As Boolean
        Try
            mobjPage.Orientation = PdfSharp.PageOrientation.Portrait
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Public Function SetSinglePageLayout() As Boolean
        Try
            ' Page layout is a viewer preference written into the document, telling a PDF reader
            ' how to arrange pages; it does not change how anything is drawn. The six Set*Layout
            ' functions differ only in the value chosen.
            mobjDoc.PageLayout = PdfSharp.Pdf.PdfPageLayout.SinglePage
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetOneColumnPageLayout() As Boolean
        Try
            mobjDoc.PageLayout = PdfSharp.Pdf.PdfPageLayout.OneColumn
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetTwoColumnLeftPageLayout() As Boolean
        Try
            mobjDoc.PageLayout = PdfSharp.Pdf.PdfPageLayout.TwoColumnLeft
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetTwoColumnRightPageLayout() As Boolean
        Try
            mobjDoc.PageLayout = PdfSharp.Pdf.PdfPageLayout.TwoColumnRight
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetTwoPageLeftLayout() As Boolean
        Try
            mobjDoc.PageLayout = PdfSharp.Pdf.PdfPageLayout.TwoPageLeft
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetTwoPageRightLayout() As Boolean
        Try
            mobjDoc.PageLayout = PdfSharp.Pdf.PdfPageLayout.TwoPageRight
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Public ReadOnly Property DblMarginLeft() As Double
        Get
            Return mdblMarginLeft
        End Get
    End Property
    Public ReadOnly Property DblMarginRight() As Double
        Get
            Return mdblMarginRight
        End Get
    End Property
    Public ReadOnly Property DblMarginTop() As Double
        Get
            Return mdblMarginTop
        End Get
    End Property
    Public ReadOnly Property DblMarginBottom() As Double
        Get
            Return mdblMarginBottom
        End Get
    End Property

    Public ReadOnly Property DblMarginLeftStop() As Double
        Get
            ' Despite the name, this is the width between the margins (612 - 25 - 25 = 562 on a
            ' 612-point page), used as a rectangle width by DrawMarginBorder and in the header and
            ' footer widths.
            Return mobjPage.Width.Value - mdblMarginLeft - mdblMarginRight
        End Get
    End Property
    Public ReadOnly Property DblMarginBottomStop() As Double
        Get
            ' Likewise the height between the margins, e.g. 792 - 50 = 742; DblFooterBottom
            ' subtracts from it.
            Return mobjPage.Height.Value - mdblMarginTop - mdblMarginBottom
        End Get
    End Property

    ''' <summary>
    ''' Values are points, stored without checks; every margin-derived property reflects them at its
    ''' next read, and content already drawn is not moved.
    ''' </summary>
    Public Function SetMargins(ByVal pdblLeft As Double, ByVal pdblRight As Double, ByVal pdblTop As Double, ByVal pdblBottom As Double) As Boolean
        Try
            mdblMarginLeft = pdblLeft
            mdblMarginRight = pdblRight
            mdblMarginTop = pdblTop
            mdblMarginBottom = pdblBottom
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function DrawMarginBorder() As Boolean
        Try
            ' Outlines the content area with the current pen; with the defaults on a 612 by 792
            ' page the box is at (25, 25) and 562 by 742 points.
            DrawRectangle(mdblMarginLeft, mdblMarginTop, DblMarginLeftStop, DblMarginBottomStop)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Public Function SetFont(ByVal pstrFontName As String, ByVal pdblFontSize As Double, Optional pblnBold As Boolean = False) As Boolean
        Try
            ' The field is cleared first, so if XFont construction fails the field stays Nothing:
            ' ObjFont will then recreate Arial 10, but DblLineH and DrawTextInRectangle read the
            ' field directly.
            If mobjFont IsNot Nothing Then mobjFont = Nothing

            If pblnBold Then
                mobjFont = New XFont(pstrFontName, pdblFontSize, XFontStyle.Bold)
            Else
                mobjFont = New XFont(pstrFontName, pdblFontSize)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetPen(ByVal pstrColor As String) As Boolean
        Try
            If mobjPen IsNot Nothing Then mobjPen = Nothing

            ' Colour names are matched without regard to case, so "red" and "Red" agree, and
            ' unknown names fall back to black. A Nothing argument throws on ToUpper and leaves
            ' the pen field Nothing, which DrawRectangle replaces with black.
            Select Case pstrColor.ToUpper
                Case "BLACK"
                    mobjPen = New XPen(XPens.Black)
                Case "GRAY"
                    mobjPen = New XPen(XPens.Gray)
                Case "RED"
                    mobjPen = New XPen(XPens.Red)
                Case "BLUE"
                    mobjPen = New XPen(XPens.Blue)
                Case "GREEN"
                    mobjPen = New XPen(XPens.Green)
                Case Else
                    mobjPen = New XPen(XPens.Black)
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function SetBrush(ByVal pstrColor As String) As Boolean
        Try
            If mobjBrush IsNot Nothing Then mobjBrush = Nothing

            Select Case pstrColor.ToUpper
                Case "BLACK"
                    ' Brushes are the shared standard brushes, assigned as they are rather than
                    ' built anew as the pens are.
                    mobjBrush = XBrushes.Black
                Case "GRAY"
                    mobjBrush = XBrushes.Gray
                Case "RED"
                    mobjBrush = XBrushes.Red
                Case "BLUE"
                    mobjBrush = XBrushes.Blue
                Case "GREEN"
                    mobjBrush = XBrushes.Green
                Case Else
                    mobjBrush = XBrushes.Black
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function



    Public ReadOnly Property DblHeaderLeft() As Double
        Get
            ' Header box origin: margin plus header inset, e.g. 25 + 10 = 35 for both left and top
            ' with the defaults.
            Return DblMarginLeft + mdblHeaderLeft
        End Get
    End Property
    Public ReadOnly Property DblHeaderTop() As Double
        Get
            Return DblMarginTop + mdblHeaderTop
        End Get
    End Property
    Public ReadOnly Property DblHeaderHeight() As Double
        Get
            Return mdblHeaderHeight
        End Get
    End Property
    Public ReadOnly Property DblHeaderWidth() As Double
        Get
            ' Content width less the right inset (562 - 10 = 552); DblHeaderLeftStop also removes
            ' the left inset (542), and that narrower value is what DrawHeaderBorder uses, so the
            ' box starting at 35 ends at 577, ten points inside the right margin.
            Return DblMarginLeftStop - mdblHeaderRight
        End Get
    End Property
    Public ReadOnly Property DblHeaderLeftStop() As Double
        Get
            Return DblMarginLeftStop - mdblHeaderRight - mdblHeaderLeft
        End Get
    End Property
    Public ReadOnly Property DblHeaderBottomStop() As Double
        Get
            ' Bottom edge of the header, 35 + 50 = 85 with the defaults.
            Return DblHeaderTop + DblHeaderHeight
        End Get
    End Property

    ''' <summary>
    ''' Parameters are points and are stored unchecked; the header properties use them at their next
    ''' read.
    ''' </summary>
    Public Function SetHeaders(ByVal pdblLeft As Double, ByVal pdblRight As Double, ByVal pdblTop As Double, ByVal pdblHeight As Double) As Boolean
        Try
            mdblHeaderLeft = pdblLeft
            mdblHeaderRight = pdblRight
            mdblHeaderTop = pdblTop
            mdblHeaderHeight = pdblHeight
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function DrawHeaderBorder() As Boolean
        Try
            ' Draws at (35, 35) with a size of 542 by 50 on the defaults.
            DrawRectangle(DblHeaderLeft, DblHeaderTop, DblHeaderLeftStop, DblHeaderHeight)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Public ReadOnly Property DblFooterLeft() As Double
        Get
            Return DblMarginLeft + mdblFooterLeft
        End Get
    End Property
    Public ReadOnly Property DblFooterBottom() As Double
        Get
            ' Computed from the content height, not the page height: 742 - 10 = 732 on a 792-point
            ' page. DblFooterTop returns the same value, so this is the top edge DrawFooterBorder
            ' uses.
            Return DblMarginBottomStop - mdblFooterBottom
        End Get
    End Property
    Public ReadOnly Property DblFooterTop() As Double
        Get
            Return DblFooterBottom
        End Get
    End Property
    Public ReadOnly Property DblFooterWidth() As Double
        Get
            ' Same arithmetic as the header: width 552, or 542 for DblFooterLeftStop after also
            ' removing the left inset.
            Return DblMarginLeftStop - mdblFooterRight
        End Get
    End Property
    Public ReadOnly Property DblFooterLeftStop() As Double
        Get
            Return DblMarginLeftStop - mdblFooterRight - mdblFooterLeft
        End Get
    End Property

    Public Function SetFooter(ByVal pdblLeft As Double, ByVal pdblRight As Double, ByVal pdblBottom As Double, ByVal pdblHeight As Double) As Boolean
        Try
            mdblFooterLeft = pdblLeft
            mdblFooterRight = pdblRight
            mdblFooterBottom = pdblBottom
            mdblFooterHeight = pdblHeight
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function DrawFooterBorder() As Boolean
        Try
            ' With the defaults the box is at (35, 732), 542 wide and mdblFooterHeight (20) tall,
            ' so its bottom edge is at y = 752.
            DrawRectangle(DblFooterLeft, DblFooterTop, DblFooterLeftStop, mdblFooterHeight)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Public Property BlnFooterPageOf() As Boolean
        Get
            Return mblnFooterPageOf
        End Get
        Set(value As Boolean)
            mblnFooterPageOf = value
        End Set
    End Property
    Public Property StrFooterPageOf() As String
        Get
            ' An empty pattern is restored to the default on read.
            If mstrFooterPageOf.Length = 0 Then mstrFooterPageOf = "Page {0} of {1}"
            Return mstrFooterPageOf
        End Get
        Set(value As String)
            mstrFooterPageOf = value
        End Set
    End Property

    Public Function DrawLine(ByVal px As Double, ByVal py As Double, ByVal px2 As Double, ByVal py2 As Double) As Boolean

        Try
            ' Goes through ObjGraphics, so a page and graphics are created if missing, but the pen
            ' is taken from the field as it stands.
            ObjGraphics.DrawLine(mobjPen, px, py, px2, py2)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try

    End Function
    Public Function DrawRectangle(ByVal px As Double, ByVal py As Double, ByVal pw As Double, ByVal ph As Double) As Boolean
        Try
            ' XRect takes x, y, width and height, so pw and ph are sizes, not the far corner.
            Dim lrect As New XRect(px, py, pw, ph)
            ' Restores a black pen when the field was left Nothing, for example by a failed
            ' SetPen.
            If mobjPen Is Nothing Then mobjPen = New XPen(XPens.Black)
            ObjGraphics.DrawRectangle(mobjPen, lrect)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function FillRectangle(ByVal px As Double, ByVal py As Double, ByVal pw As Double, ByVal ph As Double) As Boolean
        Try
            Dim lrect As New XRect(px, py, pw, ph)
            ' The brush overload of DrawRectangle fills the area instead of outlining it, using
            ' the current brush.
            ObjGraphics.DrawRectangle(mobjBrush, lrect)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function DrawTextInRectangle(ByVal pstrText As String, ByVal pstrAlign As String, ByVal px As Double, ByVal py As Double, ByVal pw As Double, ByVal ph As Double) As Boolean
        Try
            Dim lrect As New XRect(px, py, pw, ph)
            ' Paints the rectangle white first so the text sits on a blank area over anything
            ' drawn there before.
            ObjGraphics.DrawRectangle(XBrushes.White, lrect)

            ' Alignment codes are case-sensitive: "C" centres horizontally, "R" right-aligns, and
            ' any other value, including "L" and lower-case letters, gives top-left. "C" and "R"
            ' also set the far line alignment. The settings stay on the shared format afterwards.
            Select Case pstrAlign
                Case "C"
                    mobjStringFormat.Alignment = XStringAlignment.Center
                    mobjStringFormat.LineAlignment = XLineAlignment.Far
                Case "R"
                    mobjStringFormat.Alignment = XStringAlignment.Far
                    mobjStringFormat.LineAlignment = XLineAlignment.Far
                Case Else
                    mobjStringFormat.Alignment = XStringAlignment.Near
                    mobjStringFormat.LineAlignment = XLineAlignment.Near
            End Select

            ' XTextFormatter breaks the text into lines within the rectangle, using the font field
            ' directly.
            ObjTextFormatter.DrawString(pstrText, mobjFont, mobjBrush, lrect, mobjStringFormat)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function DrawText(ByVal pstrText As String, ByVal pstrAlign As String, ByVal px As Double, ByVal py As Double, ByVal pw As Double, ByVal ph As Double) As Boolean
        Try
            Dim lrect As New XRect(px, py, pw, ph)

            ' Uses the same alignment codes as DrawTextInRectangle but draws one string with
            ' XGraphics, which does not wrap, and leaves the area beneath unpainted.
            Select Case pstrAlign
                Case "C"
                    mobjStringFormat.Alignment = XStringAlignment.Center
                    mobjStringFormat.LineAlignment = XLineAlignment.Far
                Case "R"
                    mobjStringFormat.Alignment = XStringAlignment.Far
                    mobjStringFormat.LineAlignment = XLineAlignment.Far
                Case Else
                    mobjStringFormat.Alignment = XStringAlignment.Near
                    mobjStringFormat.LineAlignment = XLineAlignment.Near
            End Select

            ' Draw errors are stored and logged here, and False is returned.
            Try
                ObjGraphics.DrawString(pstrText, ObjFont, ObjBrush, lrect, ObjStringFormat)
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog(mstrError)
                Return False
            End Try



            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function DrawBarcode(pstrText As String, ByVal px As Double, ByVal py As Double, ByVal pw As Double, ByVal ph As Double) As Boolean
        Try
            Dim pt As New XPoint(px, py)
            ' Uses PDFsharp's Code 3 of 9 class sized to pw by ph points and draws it in black at
            ' the top-left point, reading mobjGraphics directly.
            Dim barcode3of9 As New Code3of9Standard(pstrText, New XSize(pw, ph))
            mobjGraphics.DrawBarCode(barcode3of9, XBrushes.Black, pt)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Public Function FormatFixedLenStringZF(ByVal pstr As String, ByVal pintMaxLen As Integer) As String
        'Return fixed-length string. Fill with zeros to the left.
        Dim lstr As String
        Dim lintDec As Integer
        ' Pads on the left with zeros to pintMaxLen after trimming, e.g. ("42", 5) gives "00042".
        ' The builder's maximum capacity equals pintMaxLen, so a longer trimmed string makes
        ' Append throw; the inner Catch swallows that and the empty builder gives "". A negative
        ' pintMaxLen throws from this constructor before the Try is reached.
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Try
            'What string size should we allow?
            '   This is the largest without alert or formatting change.
            pstr = Trim(pstr)
            lintDec = pintMaxLen - Len(pstr)
            If lintDec < 0 Then
                'which stays same size
                lintDec = 0
            ElseIf lintDec > pintMaxLen Then
                '   reduce pstr to pintMaxLen so that lintDec is 0
                pstr = Mid(pstr, 0, pintMaxLen)
                lintDec = pintMaxLen
            End If

            lstr = New String("0", lintDec)
            Try
                If lintDec > 0 Then
                    sb.Append(lstr & pstr)
                Else
                    sb.Append(pstr)
                End If
            Catch
            End Try
            Return sb.ToString
        Catch
            Return ""
        End Try
    End Function
    Public Function FormatFixedLenString(ByVal pstr As String, ByVal pintMaxLen As Integer) As String
        'Return fixed-length string. Fill with spaces to the right.
        Dim lstr As String
        Dim lintDec As Integer
        ' Same rules as the zero-filled version but pads with spaces on the right, e.g. ("AB", 4)
        ' gives "AB  "; an over-long value throws from Append into the outer Catch, which returns
        ' "".
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Try
            'What string size should we allow?
            '   This is the largest without alert or formatting change.
            pstr = Trim(pstr)
            lintDec = pintMaxLen - Len(pstr)
            If lintDec < 0 Then
                'which stays same size
                lintDec = 0
            ElseIf lintDec > pintMaxLen Then
                '   reduce pstr to pintMaxLen so that lintDec is 0
                pstr = Mid(pstr, 0, pintMaxLen)
                lintDec = pintMaxLen
            End If

            lstr = New String(" ", lintDec)

            If lintDec > 0 Then
                sb.Append(pstr & lstr)
            Else
                sb.Append(pstr)
            End If
            Return sb.ToString
        Catch
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' "N" with pintDec decimals uses the current culture, e.g. 1234.5 with 2 gives "1,234.50" under en-US. With pintMaxLen
    ''' 10 the result is "1,234.50  ". A result longer than pintMaxLen returns "".
    ''' </summary>
    Public Function FormatFixedLenString(ByVal pdbl As Double, ByVal pintMaxLen As Integer, ByVal pintDec As Integer) As String
        'Return fixed-length string. Fill with spaces to the right.
        Dim lstr As String
        Dim lintDec As Integer
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder(pintMaxLen, pintMaxLen)
        Dim strTotals As String = ""
        Try
            'formatting
            strTotals = pdbl.ToString("N" & pintDec)

            'What string size should we allow?
            '   This is the largest without alert or formatting change.
            lintDec = pintMaxLen - Len(strTotals)
            If lintDec < 0 Then
                'which stays same size
                lintDec = 0
            ElseIf lintDec > pintMaxLen Then
                '   reduce pstr to pintMaxLen so that lintDec is 0
                strTotals = Mid(strTotals, 0, pintMaxLen)
                lintDec = pintMaxLen
            End If

            lstr = New String(" ", lintDec)

            If lintDec > 0 Then
                sb.Append(strTotals & lstr)
            Else
                sb.Append(strTotals)
            End If
            Return sb.ToString
        Catch
            Return ""
        End Try
    End Function


    '   Label Sheet:  NOTE THE DRAW does not take INCH measurements, only measurement in points which are "72" to the inch.

    Public Property ObjSheet() As clsCDRLabelSheet
        Get
            SetSheetProperties()            'dont't really use any properties, but need to set the object values from the object
            Return mobjSheet
        End Get
        Set(ByVal value As clsCDRLabelSheet)
            mobjSheet = value
        End Set
    End Property
    ''' <summary>
    ''' ObjSheet calls this on each read; it has no effect besides returning True.
    ''' </summary>
    Private Function SetSheetProperties() As Boolean
        Try
            'dont't really use any properties, but need to set the object values from the object
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    '   Orientation: Landscape | Portrait
    '       Fill orientation using portrait as the default: 
    Public Function SetOrientation(ByVal pstr As String) As Boolean
        Try
            ' Only the exact text "Landscape" selects landscape; anything else gives portrait
            ' 8.5 × 11 inches. The page takes the inch fields' size.
            Select Case pstr
                Case "Landscape"
                    mobjPage.Orientation = PdfSharp.PageOrientation.Landscape
                    msngPWinches = 11
                    msngPHinches = 8.5F
                Case Else
                    mobjPage.Orientation = PdfSharp.PageOrientation.Portrait
                    msngPWinches = 8.5F
                    msngPHinches = 11
            End Select
            SizePageFromInches()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    '       Fill orientation using Integer zero 0 = portrait, 1=landscape.  Default to letter size:
    Public Function SetOrientation(ByVal pintPageSize As Integer, ByVal pintPageOrientation As Integer) As Boolean
        ' Size 1 selects 8.5 by 14 inches and any other size 8.5 by 11; orientation 1 swaps width
        ' and height and any other value is portrait. For (1, 1) the page becomes 14 by 8.5
        ' inches, which SizePageFromInches sets as 1008 by 612 points.
        Try
            Select Case pintPageSize
                Case 1
                    If pintPageOrientation = 1 Then
                        mobjPage.Orientation = PdfSharp.PageOrientation.Landscape
                        msngPWinches = 14
                        msngPHinches = 8.5F
                    Else
                        mobjPage.Orientation = PdfSharp.PageOrientation.Portrait
                        msngPWinches = 8.5F
                        msngPHinches = 14
                    End If
                Case Else
                    If pintPageOrientation = 1 Then
                        mobjPage.Orientation = PdfSharp.PageOrientation.Landscape
                        msngPWinches = 11
                        msngPHinches = 8.5F
                    Else
                        mobjPage.Orientation = PdfSharp.PageOrientation.Portrait
                        msngPWinches = 8.5F
                        msngPHinches = 11
                    End If
            End Select
            SizePageFromInches()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Gives the current page the size held in the inch fields.
    ''' </summary>
    Private Sub SizePageFromInches()
        ' Goes through ObjPage, so a page is added if none exists; XUnit.FromInch converts at 72
        ' points per inch.
        ObjPage.Width = XUnit.FromInch(msngPWinches)
        ObjPage.Height = XUnit.FromInch(msngPHinches)
    End Sub
    Public Function SetPageSize(ByVal psngWidth As Single, ByVal psngHeight As Single) As Boolean
        Try
            ' A square size counts as portrait. Width and height are stored as given in
            ' inches, and the page takes that size.
            If psngWidth > psngHeight Then
                ObjPage.Orientation = PdfSharp.PageOrientation.Landscape
            Else
                ObjPage.Orientation = PdfSharp.PageOrientation.Portrait
            End If

            msngPWinches = psngWidth
            msngPHinches = psngHeight
            SizePageFromInches()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The argument order is right, left, top, bottom, unlike SetMargins. Values are inches and
    ''' only feed the sngPage* properties and the margin flag; the point-based margins behind the
    ''' Dbl* properties are unaffected.
    ''' </summary>
    Public Function SetMargin(ByVal psngRight As Single, ByVal psngLeft As Single, ByVal psngTop As Single, ByVal psngBottom As Single, ByVal pblnPrint As Boolean) As Boolean
        Try
            msngLMinches = psngLeft
            msngRMinches = psngRight
            msngTMinches = psngTop
            msngBMinches = psngBottom
            mblnPrintPageMargin = pblnPrint
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Columns are whole inches from the page's left edge and should ascend so each width, the gap
    ''' to the next column, is positive: columns 1, 3, 5, 6, 7 give widths of 144, 144, 72 and 72
    ''' points.
    ''' </summary>
    Public Function SetIndexColumns(ByVal pintCol1 As Integer, ByVal pintCol2 As Integer, ByVal pintCol3 As Integer, ByVal pintCol4 As Integer, ByVal pintCol5 As Integer) As Boolean
        Try
            mintIndexCol1 = pintCol1
            mintIndexCol2 = pintCol2
            mintIndexCol3 = pintCol3
            mintIndexCol4 = pintCol4
            mintIndexCol5 = pintCol5
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    '   Page Settings:
    Public ReadOnly Property sngPageWidth() As Single
        Get
            'Paper dimensions:
            Return msngPWinches * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageHeight() As Single
        Get
            Return msngPHinches * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageWidthAdj() As Single
        Get
            ' Printable width between the inch margins: (8.5 - 0.25 - 0.25) × 72 = 576 points with
            ' the defaults.
            Return (msngPWinches - msngLMinches - msngRMinches) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageHeightAdj() As Single
        Get
            ' Printable height between the inch margins: (11 - 0.25 - 0.25) × 72 = 756 points with
            ' the defaults.
            Return (msngPHinches - msngTMinches - msngBMinches) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngPageLeftMargin() As Single
        Get
            ' Margin sizes in points, e.g. 0.25 × 72 = 18, which is where PrintMarginBorder and
            ' PrintLabelBorders start.
            Return (msngLMinches * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngPageRightMargin() As Single
        Get
            Return (msngRMinches * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngPageTopMargin() As Single
        Get
            Return (msngTMinches * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngPageBotMargin() As Single
        Get
            Return (msngBMinches * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngIndexCol1() As Single
        Get
            ' Columns 1 to 5 and widths 1 to 4 are scaled by msngDPI, e.g. a column of 2
            ' gives 144 points.
            Return (mintIndexCol1 * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth1() As Single
        Get
            ' Each width is the distance to the next column: with columns at 1 and 3 this is (3 -
            ' 1) × 72 = 144.
            Return (mintIndexCol2 - mintIndexCol1) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexCol2() As Single
        Get
            Return (mintIndexCol2 * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth2() As Single
        Get
            Return (mintIndexCol3 - mintIndexCol2) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexCol3() As Single
        Get
            Return (mintIndexCol3 * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth3() As Single
        Get
            Return (mintIndexCol4 - mintIndexCol3) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexCol4() As Single
        Get
            Return (mintIndexCol4 * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth4() As Single
        Get
            Return (mintIndexCol5 - mintIndexCol4) * msngDPI
        End Get
    End Property
    Public ReadOnly Property sngIndexCol5() As Single
        Get
            Return (mintIndexCol5 * msngDPI)
        End Get
    End Property
    Public ReadOnly Property sngIndexColWidth5() As Single
        Get
            ' The last width runs to sngPageWidthAdj, which is measured without the left margin,
            ' so with column 5 at 6 inches it is 576 - 432 = 144 points.
            Return sngPageWidthAdj - (mintIndexCol5 * msngDPI)
        End Get
    End Property
    ' Document Properties:
    Public Function PrintDocmentInfo() As Boolean
        Try
            'Arbitrary Information:
            ObjDoc.Info.Title = "DACOffice"
            ObjDoc.Info.Author = "Example Software"
            ObjDoc.Info.Creator = "DACOffice"
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Default Public ReadOnly Property pageSize(ByVal psngPHinches As Single, ByVal psngPWinches As Single) As System.Drawing.SizeF
        Get
            ' Reading this default property changes state: it stores the height (first argument)
            ' and width as the page inches before returning them in points, e.g. (11, 8.5) returns
            ' 612 by 792. The current page keeps its size until SizePageFromInches runs, for
            ' example on NewPage.
            msngPHinches = psngPHinches
            msngPWinches = psngPWinches
            pageSize = New System.Drawing.SizeF(sngPageWidth, sngPageHeight)
        End Get
    End Property

    '   Page Layout:
    '   Labels are grouped on the page according to rows and columns.  
    '   This is useful since labels are printed in grid pattern.
    '   The code below treats the label page as a grid with columns and rows. 
    '   We test by drawing a box around each cell in the grid.
    Public Function NewPage() As Boolean
        ' mobjGraphics and mobjTextFormat are cleared so the next ObjGraphics and
        ' ObjTextFormatter reads bind to the new page. Methods that use the fields directly
        ' fail until then.
        Try
            ' Dropping the field and then adding through ObjDoc makes the new page current;
            ' earlier pages stay in the document.
            mobjPage = Nothing
            mobjPage = ObjDoc.AddPage
            ' A new page has the size of the pages before it.
            SizePageFromInches()
            mobjGraphics = Nothing
            mobjTextFormat = Nothing
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' Page Margin:  All printers are different and can reproduce the At least 0.25 inches margin on 
    ' each edge of the paper.  But pages can "optionally' print a margin border 
    ' on the exact border of the paper.  Test only.
    Public Function PrintMarginBorder() As Boolean
        Try
            ' Reads the flag from ObjSheet, so a sheet must be assigned; with none, the call fails
            ' and returns False. The red box spans the inch margins, e.g. (18, 18) and 576 by 756
            ' points on a default 8.5 by 11 page.
            If ObjSheet.BlnPrintPageMargin Then
                ObjGraphics.DrawRectangle(XPens.Red, sngPageLeftMargin, sngPageTopMargin, sngPageWidthAdj, sngPageHeightAdj)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function PrintLabelBorders() As Boolean
        Try
            Dim lcy As Integer
            Dim lcx As Integer
            ' Cells are laid out row by row from the inch margins: x advances by the label width
            ' plus column spacing and returns to the left margin for each row, while y advances by
            ' label height plus row spacing. With an 18-point margin, 189-point labels and 9-point
            ' gaps, the columns start at 18, 216 and 414.
            Dim x As Single = sngPageLeftMargin
            Dim y As Single = sngPageTopMargin
            ' Draws only when the sheet asks for label margins; otherwise returns True having
            ' drawn nothing.
            If ObjSheet.BlnPrintLabelMargin Then
                For lcy = 1 To ObjSheet.IntRows
                    For lcx = 1 To ObjSheet.IntCols
                        ObjGraphics.DrawRectangle(XPens.Yellow, x, y, ObjSheet.SngLabWidthPixels, ObjSheet.SngLabHeightPixels)
                        x += (ObjSheet.SngLabWidthPixels + ObjSheet.SngColSpacePixels)
                    Next
                    x = sngPageLeftMargin
                    y += ObjSheet.SngLabHeightPixels + ObjSheet.SngRowSpacePixels
                Next
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    '   Logo Printing:
    Public Property blnPrintLogo() As Boolean
        Get
            Return mblnPrintLogo
        End Get
        Set(value As Boolean)
            mblnPrintLogo = value
        End Set
    End Property
    Public Property strLogoFile() As String
        Get
            Return mstrLogoFile
        End Get
        Set(value As String)
            mstrLogoFile = value
        End Set
    End Property
    Public Property sngLogoX() As Single
        Get
            Return msngLogoX
        End Get
        Set(value As Single)
            msngLogoX = value
        End Set
    End Property
    Public Property sngLogoY() As Single
        Get
            Return msngLogoY
        End Get
        Set(value As Single)
            msngLogoY = value
        End Set
    End Property
    Public Property sngLogoW() As Single
        Get
            Return msngLogoW
        End Get
        Set(value As Single)
            msngLogoW = value
        End Set
    End Property
    Public Property sngLogoH() As Single
        Get
            Return msngLogoH
        End Get
        Set(value As Single)
            msngLogoH = value
        End Set
    End Property
    Public Function PrintGraphicFromFile(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            ' The position is offset by the logo fields and the size comes from msngLogoW and
            ' msngLogoH, not psngW and psngH. The image is disposed right after drawing, so the
            ' file is read again on every call.
            Dim myImage As XImage = XImage.FromFile(pstrFile)
            ObjGraphics.DrawImage(myImage, psngX + msngLogoX, psngY + msngLogoY, msngLogoW, msngLogoH)
            myImage.Dispose()
            Return True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            Return False
        End Try
    End Function
    Public Function PrintGraphicFromFileNew(ByVal pstrFile As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            Dim myImage As XImage = XImage.FromFile(pstrFile)
            ' Draws at exactly the given position and size, without the logo offsets.
            ObjGraphics.DrawImage(myImage, psngX, psngY, psngW, psngH)
            myImage.Dispose()
            Return True
        Catch ex As Exception
            mstrError = "PrintGraphicFromFileNew: " & ex.Message
            Return False
        End Try
    End Function
    Public Function PrintGraphicFromImage(ByVal pimage As XImage, ByVal psngX As Single, ByVal psngY As Single)
        Try
            ' Draws at a fixed 100 by 62.5 points, a 1.6 width-to-height ratio each time; the
            ' caller keeps ownership of the image, which is not disposed here.
            ObjGraphics.DrawImage(pimage, psngX, psngY, 100, 62.5)
            Return True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            Return False
        End Try
    End Function
    Public Function PrintGraphicFromImage(ByVal pimage As XImage, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single)
        Try
            ' Same as the three-argument form but with the caller's size.
            ObjGraphics.DrawImage(pimage, psngX, psngY, psngW, psngH)
            Return True
        Catch ex As Exception
            mstrError = "PrintGraphic: " & ex.Message
            Return False
        End Try
    End Function
    '   Barcodes:
    Public Function PrintBarcodeEAN8(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            Dim lstrStrings As String
            Dim strBin As String
            Dim lintLen As Integer
            ' Requires exactly eight characters and returns False without setting mstrError
            ' otherwise. A non-digit makes InStr return 0, so Mid gets a negative start and throws
            ' into the Catch.
            If pstrBC.Length <> 8 Then Return False
            '   EAN-8 has 4 digits in left hand code and 4 in right code.
            lstrStrings = "0123456789"
            '   EAN 8 & 13 use the same left and right code:
            strBin = "0001101" & "0011001" & "0010011" & "0111101" & "0100011" & "0110001" & "0101111" & "0111011" & "0110111" & "0001011"
            ' strBin holds ten 7-character patterns in digit order, so digit d starts at d × 7 +
            ' 1: digit 3 reads characters 22 to 28.
            lintLen = 0
            '   Measurements default to 72 pixels for each inch:
            Dim llngX As Integer = psngX
            ' The Single arguments are rounded to whole points when stored as Integer.
            Dim llngy As Integer = psngY
            Dim llngW As Integer = psngW
            Dim llngH As Integer = psngH

            '   Bars: 
            '       Set width so that the last bar does not exceed the page:
            Dim lpen As XPen = XPens.Black
            Dim llngX2 As Integer = llngX + llngW
            Dim llngY2 As Integer = llngy + llngH
            ' Digit bars are drawn 3 points shorter than the full-height guard bars.
            Const lngBarH As Integer = 3
            Dim lsngBarW As Single = 1
            ' lsng is the x of the next one-point module; every drawn or skipped module advances
            ' it by lsngBarW.
            Dim lsng As Single = llngX

            '       Start Guard:
            ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH)
            lsng += lsngBarW        'add a space
            lsng += lsngBarW        'add a space
            ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH)
            lsng += lsngBarW        'add a space

            Dim strBits As String = ""
            Dim intIdx As Short = 0
            '       Left side of barcode:
            For lintLen = 1 To 4
                '   Find the location of the letter then multiply by 7
                '   to equal the start of the bit string.
                strBits = Mid(strBin, (InStr(1, lstrStrings, Mid(pstrBC, lintLen, 1)) - 1) * 7 + 1, 7)

                '   Parse each string into individual bits:
                For intIdx = 1 To 7
                    ' Left digits draw a bar for each "1" in the pattern; each digit takes seven
                    ' modules, so the four left digits end at x + 31.
                    If Mid(strBits, intIdx, 1) = "1" Then
                        ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH - lngBarH)
                    End If
                    lsng += lsngBarW
                Next
            Next
            'Center Guard: (x5)
            lsng += lsngBarW        'add a space
            ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH)
            lsng += lsngBarW        'add a space
            lsng += lsngBarW        'add a space
            ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH)
            lsng += lsngBarW        'add a space
            lsng += lsngBarW        'add a space

            '       Right side of barcode:
            For lintLen = 5 To 8
                'The right hand side is different than the left.  
                strBits = Mid(strBin, (InStr(1, lstrStrings, Mid(pstrBC, lintLen, 1)) - 1) * 7 + 1, 7)
                For intIdx = 1 To 7
                    ' Right digits reuse the same table but draw on each "0", which inverts the
                    ' pattern; they end at x + 64.
                    If Mid(strBits, intIdx, 1) = "0" Then
                        ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH - lngBarH)
                    End If
                    lsng += lsngBarW
                Next
            Next
            'End Guard:
            ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH)
            lsng += lsngBarW        'add a space
            lsng += lsngBarW        'add a space
            ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + llngH)
            lsng += lsngBarW        'add a space

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function PrintBarcodeUPCA(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Dim lstrStrings As String
        Dim lstrLeftAlpha As String
        Dim strBin As String
        Dim lintLen As Integer
        Dim lstrLeft() As String
        lstrStrings = "0123456789"
        '   EAN 8 & 13 use the same left and right code:
        strBin = "0001101" & "0011001" & "0010011" & "0111101" & "0100011" & "0110001" & "0101111" & "0111011" & "0110111" & "0001011"
        ' The guard patterns here and below are drawn module by module, "1" meaning a bar.
        lstrLeftAlpha = "101"
        lstrLeft = {"0001101", "0011001", "0010011", "0111101", "0100011", "0110001", "0101111", "0111011", "0110111", "0001011"}
        Const GuardCenter As String = "01010"
        Dim lstrRight() As String = {"1110010", "1100110", "1101100", "1000010", "1011100", "1001110", "1010000", "1000100", "1001000", "1110100"}
        Const GuardEnd As String = "101"
        Dim lintPosition As Integer = 0
        Dim lstrPosition As String
        Try
            Select Case pstrBC
                Case Else
                    ' Only the length is checked: anything but 12 characters throws a message that
                    ' the Catch stores with a prefix. A non-digit fails later inside Mid.
                    If pstrBC.Length <> 12 Then
                        Throw New Exception("UPC needs to be 12 digits: " & pstrBC & ".")
                    End If
            End Select

            Dim lpen As XPen = XPens.Black
            '   Measurements default to 72 pixels for each inch:
            Dim llngX As Integer = psngX
            Dim llngy As Integer = psngY
            Dim llngW As Integer = psngW
            Dim llngH As Integer = psngH

            '   Bars: 
            '       Set width so that the last bar does not exceed the page:
            Dim llngX2 As Integer = llngX + llngW
            Dim llngY2 As Integer = llngy + llngH
            Const lngBarH As Integer = 5                        'bar is 5 scale shorter than the bar code:
            Dim lsngBarW As Single = 1                          'width of each bar.  1 or 2 for easy reading.
            Dim lngChars As Single = 3                          'space before and after the barcode.
            ' lsng is an Integer, so each module is a whole point and CSng results are rounded
            ' back when stored.
            Dim lsng As Integer = llngX                         'temporary location for each printing location
            Dim lstr As String = ""                             'current barcode digit
            Dim lintBit As Integer = 0                          'current bit of the data encoded in the digit - from 1234567
            Dim lintY2 As Integer = 0
            Dim lstrDigit As String = ""                        'current digit in barcode
            Dim lintTall As Integer = llngH                     'Height of the tallest bars.
            Dim lintShort As Integer = llngH - lngBarH          'Height of the short guard bars on the side    

            '       Start Guard:
            lsng = CSng(lsng + lngChars)
            ' Three points of quiet space come first, then the start guard "101" at full height,
            ' so the first digit begins at x + 6.
            For lintPosition = 1 To lstrLeftAlpha.Length
                If Mid(lstrLeftAlpha, lintPosition, 1) = "1" Then
                    ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + lintTall)
                End If
                lsng = CSng(lsng + lsngBarW)
            Next
            For lintLen = 1 To 6        'left side barcode start at 1st digit
                lstrDigit = Mid(pstrBC, lintLen, 1)
                lstr = Mid(strBin, (InStr(1, lstrStrings, lstrDigit) - 1) * 7 + 1, 7)
                lintY2 = llngy + lintShort
                ' The first digit's bars are drawn full height like the guards; the other left
                ' digits use lintShort, 5 points shorter.
                If lintLen = 1 Then lintY2 = llngy + lintTall
                '   Parse each string into individual bits:
                For lintBit = 1 To 7
                    If Mid(lstr, lintBit, 1) = "1" Then
                        ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, lintY2)
                    End If
                    lsng = CSng(lsng + lsngBarW)
                Next
            Next
            '       Center Guard:
            For lintPosition = 1 To GuardCenter.Length
                If Mid(GuardCenter, lintPosition, 1) = "1" Then
                    ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + lintTall)
                End If
                lsng = CSng(lsng + lsngBarW)
            Next

            '       Right side:
            For lintLen = 7 To 12
                lstr = Mid(strBin, (InStr(1, lstrStrings, Mid(pstrBC, lintLen, 1)) - 1) * 7 + 1, 7)
                lintY2 = llngy + lintShort
                ' The right side draws on "0" bits, inverting the left table, and the twelfth
                ' digit is full height to mirror the first.
                If lintLen = 12 Then lintY2 = llngy + lintTall
                For lintBit = 1 To 7                    'print each bit of the current digit
                    If Mid(lstr, lintBit, 1) = "0" Then
                        ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, lintY2)
                    End If
                    lsng = CSng(lsng + lsngBarW)
                Next
            Next

            '       End Guard:
            For lintPosition = 1 To GuardEnd.Length
                ' Right digits end at x + 95; the end guard places bars at x + 95 and x + 97, and
                ' three more points of quiet space bring the total to 101.
                If Mid(GuardEnd, lintPosition, 1) = "1" Then
                    ObjGraphics.DrawLine(lpen, lsng, llngy, lsng, llngy + lintTall)
                End If
                lsng = CSng(lsng + lsngBarW)
            Next
            lsng = CSng(lsng + lngChars)
            Return True
        Catch ex As Exception
            mstrError = "BarCodeUPCA: " & ex.Message
            Return False
        End Try
    End Function
    Private Function PrintBarCodeEAN13(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Dim lngI As Single
        Dim lngX As Single, lngW As Single
        Dim lstrBin As String = ""
        Try
            'Convert the bar code to binary:
            lstrBin = EANtoBinary(pstrBC)

            'Set the barcode parameters:
            lngX = psngX

            'set width of lines:
            lngW = psngW / Len(lstrBin)

            ' EANtoBinary yields 101 modules for a valid 13-digit code, so each module is psngW /
            ' 101 wide, e.g. 1 point when psngW is 101. For a wrong length the empty result makes
            ' the loop run zero times, so nothing is drawn and True is returned.
            Dim lstrBrush As XSolidBrush = XBrushes.Black
            '   Create the barcode:
            Dim sngGuardBarH As Single = psngH
            Dim sngDigitBarH As Single = psngH - 3
            ' The index ranges follow EANtoBinary's layout: 1-6 start guard, 7-48 six left digits,
            ' 49-53 centre guard, 54-95 six right digits, 96-101 end guard. Guard modules use the
            ' full height and digit modules are 3 points shorter.
            For lngI = 1 To Len(lstrBin)
                If lngI <= 6 Then                            '   Start fence
                    If Mid(lstrBin, lngI, 1) = "1" Then
                        ObjGraphics.DrawRectangle(lstrBrush, lngX, psngY, lngW, sngGuardBarH)
                    End If
                ElseIf lngI <= 48 Then                      '   Number (left)
                    If Mid(lstrBin, lngI, 1) = "1" Then
                        ObjGraphics.DrawRectangle(lstrBrush, lngX, psngY, lngW, sngDigitBarH)
                    End If
                ElseIf lngI <= 53 Then                      '   Center fence
                    If Mid(lstrBin, lngI, 1) = "1" Then
                        ObjGraphics.DrawRectangle(lstrBrush, lngX, psngY, lngW, sngGuardBarH)
                    End If
                ElseIf lngI <= 95 Then                      '   Number (right)
                    If Mid(lstrBin, lngI, 1) = "1" Then
                        ObjGraphics.DrawRectangle(lstrBrush, lngX, psngY, lngW, sngDigitBarH)
                    End If
                ElseIf lngI <= 101 Then                     '   End fence
                    If Mid(lstrBin, lngI, 1) = "1" Then
                        ObjGraphics.DrawRectangle(lstrBrush, lngX, psngY, lngW, sngGuardBarH)
                    End If
                ElseIf Mid(lstrBin, lngI, 1) = "1" Then    '   Latch
                    ObjGraphics.DrawRectangle(lstrBrush, lngX, psngY, lngW, sngDigitBarH)
                End If
                ' Each x is recomputed from psngX rather than accumulated, so rounding in the
                ' width does not build up across the modules.
                lngX = CSng(psngX + lngI * lngW)          ' Move to the next bar
            Next lngI
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Function EANtoBinary(ByVal pstrEANCode As String) As String
        Dim lngCount As Integer
        Dim lstrEAN As String, lstrLatch As String
        Dim lstrPat As String = ""
        Dim lintnum As Integer
        ' Only 13-character codes are encoded; any other length returns an empty string. Non-digit
        ' characters make CInt throw to the caller.
        If pstrEANCode.Length <> 13 Then Return ""
        'Return the binary for the EAN code
        lstrEAN = pstrEANCode

        'Select the starting pattern if this is an EAN-13
        If lstrEAN.Length = 13 Then
            ' The first digit is not drawn as bars; it picks the six-character pattern that
            ' decides, for each of the next six digits, which of two left-hand codes is used.
            lstrEAN = Mid(lstrEAN, 2)
            Dim ldigit As Integer = CInt(Left(pstrEANCode, 1))
            Select Case ldigit
                'first digit = 0
                Case 0
                    lstrPat = "000000"
                'first digit = 1
                Case 1
                    lstrPat = "001011"
                'first digit = 2
                Case 2
                    lstrPat = "001101"
                'first digit = 3
                Case 3
                    lstrPat = "001110"
                'first digit = 4
                Case 4
                    lstrPat = "010011"
                'first digit = 5
                Case 5
                    lstrPat = "011001"
                'first digit = 6
                Case 6
                    lstrPat = "011100"
                'first digit = 7
                Case 7
                    lstrPat = "010101"
                'first digit = 8
                Case 8
                    lstrPat = "010110"
                'first digit = 9
                Case 9
                    lstrPat = "011010"
            End Select
        Else
            lstrPat = "0000"
        End If

        'Start guard:
        lstrLatch = "000101"

        'Process through each number of the EAN code
        For lngCount = 1 To Len(lstrEAN) \ 2
            'Select the pattern for the given number
            lintnum = CInt(Mid(lstrEAN, lngCount, 1))
            Select Case lintnum
                'Zero
                Case 0
                    ' Position lngCount of lstrPat chooses the code: "0" takes the first string
                    ' and "1" the second. With first digit 1 (pattern 001011), left digits 3, 5
                    ' and 6 use the second code.
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0001101", "0100111")
                Case 1
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0011001", "0110011")

                Case 2
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0010011", "0011011")

                Case 3
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0111101", "0100001")

                Case 4
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0100011", "0011101")

                Case 5
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0110001", "0111001")

                Case 6
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0101111", "0000101")

                Case 7
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0111011", "0010001")

                Case 8
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0110111", "0001001")

                Case 9
                    lstrLatch = lstrLatch & IIf(Mid(lstrPat, lngCount, 1) = "0", "0001011", "0010111")
            End Select
        Next lngCount
        ' The start guard was three blank modules plus "101" (6 so far); the six left digits add
        ' 42 and the centre guard "01010" brings the string to 53.
        lstrLatch = lstrLatch & "01010"

        ' Process through the remaining numbers of the EAN code:
        Dim lintEnd = Len(lstrEAN) \ 2 + 1

        ' lintEnd is 12 \ 2 + 1 = 7, so digits 7 to 12 of the remaining twelve go to the right
        ' side, each from one fixed table with no choice of code.
        For lngCount = lintEnd To Len(lstrEAN)
            Select Case CInt(Mid(lstrEAN, lngCount, 1))
                ' Zero
                Case 0
                    lstrLatch = lstrLatch & "1110010"
                ' One
                Case 1
                    lstrLatch = lstrLatch & "1100110"
                Case 2
                    lstrLatch = lstrLatch & "1101100"
                Case 3
                    lstrLatch = lstrLatch & "1000010"
                Case 4
                    lstrLatch = lstrLatch & "1011100"
                Case 5
                    lstrLatch = lstrLatch & "1001110"
                Case 6
                    lstrLatch = lstrLatch & "1010000"
                Case 7
                    lstrLatch = lstrLatch & "1000100"
                Case 8
                    lstrLatch = lstrLatch & "1001000"
                Case 9
                    lstrLatch = lstrLatch & "1110100"
            End Select
        Next lngCount
        ' End guard "101" plus three blank modules gives 95 + 6 = 101 modules in all, the count
        ' PrintBarCodeEAN13 divides the width by.
        lstrLatch = lstrLatch & "101000"
        EANtoBinary = lstrLatch
    End Function
    Private Function CalculateCheckDigit(ByVal pstrnum As String) As String
        'This algorithm was provided by Wikipedia.org and can be found at http://en.wikipedia.org/wiki/EAN_numbers
        Dim lintSum As Integer
        Try
            Dim lintidx As Integer

            'Multiply value of each odd position by 3
            For lintidx = 1 To pstrnum.Length Step 2
                ' Odd positions counted from the left weigh 3 and even positions 1; Val turns a
                ' non-digit into 0. For "12345" the sum is (1 + 3 + 5) × 3 + 2 + 4 = 33.
                lintSum = lintSum + (Val(Mid(pstrnum, lintidx, 1)) * 3)
            Next

            'Add results together to create Sum (A)
            For lintidx = 2 To pstrnum.Length Step 2
                lintSum = lintSum + (Val(Mid(pstrnum, lintidx, 1)))
            Next

            'Divide Sum (A) by 10 and note the remainder. (B) = (A) mod 10 (remainder of dividing A by 10)
            lintSum = lintSum Mod 10

            'If B > 0 then X = 10 - B, Else if B = 0 then X = 0
            If lintSum > 0 Then
                ' Continuing the example, 33 Mod 10 = 3, so the digit is 10 - 3 = 7; a sum ending
                ' in 0 gives 0.
                lintSum = 10 - lintSum
            End If

            'X = Check Digit
            Return lintSum.ToString

        Catch ex As Exception
            ' Returns a single space, not an empty string, on failure.
            Return " "
        End Try

    End Function
    Public Function PrintBarcode3of9(ByVal pstrBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Dim lstrStrings As String
        Dim lintI As Integer

        ' Valid characters in table order; a character's position selects its five-digit slice of
        ' strBin.
        lstrStrings = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        Dim strBin As String = "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"
        ' This check sits outside the Try, so the exception reaches the caller instead of becoming
        ' a False result.
        If pstrBC.Length = 0 Then Throw New Exception("Invalid length for barcode.")

        Try
            Dim strCodeString As String
            For lintI = 1 To pstrBC.Length
                ' Every character must be found in lstrStrings before anything is drawn; the first
                ' one not found is named in mstrError and the call returns False.
                If InStr(1, lstrStrings, Mid(pstrBC, lintI, 1)) = 0 Then
                    mstrError = "Invalid digits in barcode: " & Mid(pstrBC, lintI, 1)
                    Return False
                End If
            Next
            ' Adds a * at either end unless one is already there, then upper-cases: "AB" becomes
            ' "*AB*".
            pstrBC = UCase(IIf(Left(pstrBC, 1) = "*", "", "*") & pstrBC & IIf(Right(pstrBC, 1) = "*", "", "*"))
            '   Set barcode printing locations:
            Dim lpen As XPen = XPens.Black
            Dim lintX As Integer = psngX
            Dim lintY As Integer = psngY
            Dim lintW As Integer = psngW
            Dim lintH As Integer = psngH

            '   Set Width
            Dim llngX2 As Integer = lintX + lintW
            Dim llngY2 As Integer = lintY + lintH

            '   Temporary printing X position:
            Dim lsng As Single = lintX
            For lintI = 1 To pstrBC.Length
                Try

                    'Get data bytes: 
                    Dim lngDataByte As Integer = Val(Mid(strBin, (InStr(1, lstrStrings, Mid(pstrBC, lintI, 1)) - 1) * 5 + 1, 5))   'getting the correct position in 'strBin' string
                    ' Each character's five-digit slice is read with Val as a number; a slice
                    ' reading 0 is replaced by a fixed value.
                    lngDataByte = IIf(lngDataByte = 0, 36538, lngDataByte)

                    Dim llngW As Integer
                    ' The 16 bits are tested from the highest down: each set bit draws a
                    ' full-height line and is subtracted, and every bit, set or not, advances one
                    ' point, so each character is 16 points wide and "*AB*" spans 64.
                    For llngW = 15 To 0 Step -1

                        'See if this byte is marked:
                        If lngDataByte >= (2 ^ llngW) Then

                            'Marked byte, so draw dash.
                            ObjGraphics.DrawLine(lpen, lsng, lintY, lsng, lintY + lintH)

                            'Change Data byte as divide out the top bit
                            lngDataByte = lngDataByte - (2 ^ llngW)
                        End If

                        lsng += 1
                    Next

                Catch
                    'Do Nothing.  Invalid character
                End Try
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function ConvertToMSIBarcode(ByVal pstrNumToBarcode As String) As String
        ' MSI barcode does not accommodate non-numeric characters. 
        ' Only numeric integers only.  No hyphens, dash or other characters.
        Dim lstrStrings As String = "0123456789"
        ' Trims, checks that every character is a digit, then appends one check digit from
        ' CalculateMod10CheckDigit: "1234" becomes "12344". A non-digit stores the error and
        ' returns "", since lstr is still empty; an empty input returns "0".
        Dim pstrNumString As String = pstrNumToBarcode.Trim
        Dim intLen As Integer = pstrNumString.Length
        Dim lstr As String = ""
        Dim lcntr As Integer = 0

        Try
            For lcntr = 1 To pstrNumString.Length
                If 0 = InStr(1, lstrStrings, Mid(pstrNumString, lcntr, 1)) Then
                    mstrError = "Barcode must contain only digits 0-9. (" & pstrNumString.ToString & ")."
                    Throw New Exception(mstrError)
                End If
            Next

            'Calculate and append the MSI |Plessey add a Modulus 10 checksum: One or two can be added to the code.
            lstr = pstrNumString & CalculateMod10CheckDigit(pstrNumString)
            Return lstr

        Catch ex As Exception
            mstrError = ex.Message
            Return lstr
        End Try
    End Function
    Private Function CalculateMod10CheckDigit(ByVal pstrNum As String) As String
        Dim lngDigit As Integer = 0
        Dim lngSum As Integer = 0
        Dim lblnTimes2 As Boolean = True
        Try
            ' Walks from the rightmost digit, doubling every other digit starting with the
            ' rightmost and reducing doubled values over 9 through ReduceDigit. For "1234": 4 × 2
            ' = 8, 3, 2 × 2 = 4, 1, sum 16.
            For lngI = pstrNum.Length To 1 Step -1
                lngDigit = Val(pstrNum.Substring(lngI - 1, 1))
                If lblnTimes2 Then
                    lngDigit = lngDigit * 2
                    If lngDigit > 9 Then
                        lngDigit = ReduceDigit(lngDigit)
                    End If
                    lblnTimes2 = False
                Else
                    lblnTimes2 = True
                End If
                lngSum += lngDigit
            Next
            ' Sum × 9 Mod 10 gives the digit: 16 × 9 = 144, remainder 4.
            lngSum = lngSum * 9
            lngSum = lngSum Mod 10
            'Last Digit:
            Dim strSum As String = lngSum.ToString
            ' The remainder is already one digit, so taking its last character and passing it
            ' through CInt returns it unchanged.
            Dim strT As String = strSum.Substring(strSum.Length - 1, 1)
            Return CStr(CInt(strT))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Function ReduceDigit(ByVal pintDigit As Integer) As Integer
        Try
            Dim lstrDigits As String = ""
            Dim lintDigit As Integer = 0
            Dim lintSum As Integer = 0

            ' Adds the decimal digits of the value, e.g. 16 becomes 1 + 6 = 7; a doubled digit is
            ' at most 18, so this always yields one digit.
            lstrDigits = pintDigit.ToString
            For lngI = 1 To lstrDigits.Length
                lintDigit = Val(lstrDigits.Substring(lngI - 1, 1))
                lintSum += lintDigit
            Next

            Return lintSum

        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function PrintBarcodeMSIPlessey(ByVal pstr8DigitBC As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' Only the trimmed string is encoded and no check digit is added here;
            ' ConvertToMSIBarcode can produce one beforehand.
            Dim pstrNumBC As String = pstr8DigitBC.Trim
            Dim pstrNumericString As String = "0123456789"
            Dim lstrStartCode As String = "110"
            Dim lstrEndCode As String = "1001"

            Dim lstrDigitCodes() As String = "0000,0001,0010,0011,0100,0101,0110,0111,1000,1001".Split(",")
            ' Each digit becomes a 12-module string chosen by its value; the start "110" and stop
            ' "1001" wrap them, so eight digits give 3 + 96 + 4 = 103 modules.
            Dim lstrDigitCodes012() As String = "100100100100,100100100110,100100110100,100100110110,100110100100,100110100110,100110110100,100110110110,110100100100,110100100110".Split(",")

            'Characters:
            'Select the pen: 
            Dim lpen As XPen = XPens.Black

            '   Strings for printing the barcode:
            Dim lstr As String = ""
            Dim lintIdx As Integer = 0

            Try

                'start with the start pattern 110:
                lstr = lstrStartCode
                For lintIdx = 1 To pstrNumBC.Length

                    'Convert the current text character to a character code
                    '   our data is numeric characters, so the string is very 0123456789
                    Dim lstrDigit As String = pstrNumBC.Substring(lintIdx - 1, 1)

                    If 0 = InStr(1, pstrNumericString, pstrNumBC.Substring(lintIdx - 1, 1)) Then
                        Throw New Exception("MSI barcode can only contain digits: 0-9")
                    Else
                        ' CInt of the digit is the index into lstrDigitCodes012, so "7" picks the
                        ' eighth entry.
                        lstr = lstr & lstrDigitCodes012(CInt(pstrNumBC.Substring(lintIdx - 1, 1)))
                    End If
                Next

                'Add the stop patter 1001
                lstr = lstr & lstrEndCode

                'Print the barcode picture from the barcode string - picture = the string in digits
                '   Set barcode printing locations:
                Dim lintX As Integer = psngX
                Dim lintY As Integer = psngY
                Dim lintW As Integer = psngW
                Dim lintH As Integer = psngH

                'Set Width
                Dim llngX2 As Integer = lintX + lintW
                Dim llngY2 As Integer = lintY + lintH

                '   Temporary printing X position:
                Dim lsng As Single = lintX
                ' A drawing failure is stored in mstrError, and False is returned.
                Try
                    '   For each bit in the barcode:
                    For lintIdx = 1 To lstr.Length

                        ' Each "1" draws a full-height one-point line, and every module advances
                        ' one point.
                        If lstr.Substring(lintIdx - 1, 1) = "1" Then
                            ObjGraphics.DrawLine(lpen, lsng, lintY, lsng, lintY + lintH)
                        End If

                        'Increment printing location for the next Bar:
                        lsng += 1

                        ' Passing psngX + psngW only records a warning in mstrError; drawing
                        ' continues and True is still returned, so callers check mstrError to
                        ' notice it.
                        If lsng > llngX2 Then
                            mstrError = "Barcode may not fit on the label"
                        End If
                    Next

                Catch ex As Exception
                    mstrError = ex.Message
                    Return False
                End Try
                Return True


            Catch ex As Exception
                mstrError = ex.Message
                Return False
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function


    '   TEXT printing.  Textformatter makes things a little easier:
    Public Function PrintText(ByVal [text] As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single, ByVal pstrAlign As String) As Boolean
        Try
            ' Only "L", "C" and "R" draw; any other code draws nothing yet returns True. The
            ' formatter wraps text inside the rectangle starting at the top.
            Dim rcRectangle As New XRect(psngX, psngY, psngWidth, psngHeight)
            Select Case pstrAlign
                Case "C"
                    ObjTextFormatter.DrawString([text], ObjFont, ObjBrush, rcRectangle, XStringFormats.TopCenter)
                Case "R"
                    ObjTextFormatter.DrawString([text], ObjFont, ObjBrush, rcRectangle, XStringFormats.TopRight)
                Case "L"
                    ObjTextFormatter.DrawString([text], ObjFont, ObjBrush, rcRectangle, XStringFormats.TopLeft)
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function PrintText(ByVal [text] As String, ByVal pobjfont As XFont, ByVal pstrFontColor As String, ByVal psngX As Single, ByVal psngY As Single, ByVal psngWidth As Single, ByVal psngHeight As Single, ByVal pstrAlign As String) As Boolean
        Try
            ' Only the exact text "Red" selects red; anything else is black. The choice is written
            ' to the shared brush, so later drawing that reads ObjBrush keeps that colour.
            Select Case pstrFontColor
                Case "Red"
                    ObjBrush = XBrushes.Red
                Case Else
                    ObjBrush = XBrushes.Black
            End Select

            Dim rcRectangle As New XRect(psngX, psngY, psngWidth, psngHeight)

            Select Case pstrAlign
                Case "C"
                    ObjTextFormatter.DrawString([text], pobjfont, ObjBrush, rcRectangle, XStringFormats.TopCenter)
                Case "R"
                    ObjTextFormatter.DrawString([text], pobjfont, ObjBrush, rcRectangle, XStringFormats.TopRight)
                Case "L"
                    ObjTextFormatter.DrawString([text], pobjfont, ObjBrush, rcRectangle, XStringFormats.TopLeft)
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function PrintLine(ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' Height is forced to 0, so the line is horizontal: (10, 20) with width 100 runs to
            ' (110, 20) whatever psngH was.
            psngH = 0
            psngW = psngX1 + psngW
            psngH = psngY1 + psngH
            ObjGraphics.DrawLine(XPens.Black, psngX1, psngY1, psngW, psngH)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    '   Colored page backgrounds:
    Public Function SetPageBackgroundColor(ByVal pintPage As Integer, ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            'Color the page background.
            'background colored boxes are not necesary yet:  March 2024
            If BlnPrintColoredPages Then
                ' Page numbers are grouped in fours, each group picking a pen colour, and a
                ' 10-point-tall outline of width psngW is drawn at the given point; pages outside
                ' 1 to 36 draw nothing.
                Select Case pintPage
                    Case 1, 2, 3, 4
                        ObjGraphics.DrawRectangle(XPens.White, psngX1, psngY1, psngW, 10)
                    Case 5, 6, 7, 8
                        ObjGraphics.DrawRectangle(XPens.LightPink, psngX1, psngY1, psngW, 10)
                    Case 9, 10, 11, 12
                        ObjGraphics.DrawRectangle(XPens.Yellow, psngX1, psngY1, psngW, 10)
                    Case 13, 14, 15, 16
                        ObjGraphics.DrawRectangle(XPens.LightGreen, psngX1, psngY1, psngW, 10)
                    Case 17, 18, 19, 20
                        ObjGraphics.DrawRectangle(XPens.Wheat, psngX1, psngY1, psngW, 10)
                    Case 21, 22, 23, 24
                        ObjGraphics.DrawRectangle(XPens.LightBlue, psngX1, psngY1, psngW, 10)
                    Case 25, 26, 27, 28
                        ObjGraphics.DrawRectangle(XPens.LightGray, psngX1, psngY1, psngW, 10)
                    Case 29, 30, 31, 32
                        ObjGraphics.DrawRectangle(XPens.Orange, psngX1, psngY1, psngW, 10)
                    Case 33, 34, 35, 36
                        ObjGraphics.DrawRectangle(XPens.Purple, psngX1, psngY1, psngW, 10)
                    Case Else
                        'the default white page might be needed.
                End Select
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    '   Simple Drawings: line, box

    Public Function PrintBox(ByVal psngX1 As Single, ByVal psngY1 As Single, ByVal psngW As Single, ByVal psngH As Single) As Boolean
        Try
            ' Uses the standard black pen rather than the current pen, so SetPen does not affect
            ' it.
            ObjGraphics.DrawRectangle(XPens.Black, psngX1, psngY1, psngW, psngH)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    '   Best Text Printing Function for PDF.Sharp.
    '   gets text positions from the current position on the page

    '   text printing
    Private Function RenderParagraph(ByVal text As String, ByVal font As System.Drawing.Font, ByVal rc As XRect, ByVal rcPage As XRect) _
  As XRect
        ' Each call places one line: the rectangle takes the font's height, and if that would pass
        ' the page rectangle's bottom, a new page is started and the line moves to the page top.
        ' The returned rectangle is shifted down one line so the caller can pass it back for the
        ' next line.
        rc.Height = font.Height
        If (rc.Bottom > rcPage.Bottom) Then
            NewPage()
            rc.Y = rcPage.Top
        End If

        ' ObjTextFormatter is read after any NewPage, so it is rebuilt for the new page's
        ' graphics.
        ObjTextFormatter.DrawString(text, font, XBrushes.Black, rc)
        rc.Offset(0, rc.Height)
        Return rc
    End Function

End Class
