' Stand-in for O2S PDF4NET, the PDF-writing library, which is not served. Only the types and
' members that the program calls (SYRIVO PrintForms.vb) are here: load a PDF template, add and
' copy pages, draw text, text boxes, lines and rectangles with fonts and colours, measure text,
' layers, imported page content, merge files, a user password, save. The work is handed to
' PDFsharp. Coordinates are points from the page's top-left corner. Layers draw onto the page
' itself (PDFsharp writes no optional-content groups).
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports SharpDocument = PdfSharp.Pdf.PdfDocument
Imports SharpPage = PdfSharp.Pdf.PdfPage
Imports PdfSharp.Pdf.IO

Namespace O2S.Components.PDF4NET

    ''' <summary>A PDF document: a new one, or a template read from a file whose pages are copied into another.</summary>
    Public Class PDFDocument
        Friend ReadOnly Doc As SharpDocument
        Private ReadOnly m_pages As PDFPageCollection

        Public Property PageWidth As Double = 612
        Public Property PageHeight As Double = 792
        Public Property SecurityManager As Security.PDFSecurityManager

        Public Sub New()
            Doc = New SharpDocument
            m_pages = New PDFPageCollection(Me)
        End Sub

        ''' <summary>Reads a document so that its pages can be added to another.</summary>
        Public Sub New(fileName As String)
            Doc = PdfReader.Open(fileName, PdfDocumentOpenMode.Import)
            m_pages = New PDFPageCollection(Me)
            For Each p As SharpPage In Doc.Pages
                m_pages.Wrap(p)
            Next
            If m_pages.Count > 0 Then
                PageWidth = m_pages(0).Width
                PageHeight = m_pages(0).Height
            End If
        End Sub

        Public ReadOnly Property Pages As PDFPageCollection
            Get
                Return m_pages
            End Get
        End Property

        ''' <summary>Adds an empty page of PageWidth by PageHeight.</summary>
        Public Function AddPage() As PDFPage
            Dim p As SharpPage = Doc.AddPage()
            p.Width = XUnit.FromPoint(PageWidth)
            p.Height = XUnit.FromPoint(PageHeight)
            Return m_pages.Wrap(p)
        End Function

        ''' <summary>Adds a copy of a page of another document, with its content.</summary>
        Public Function AddPage(page As PDFPage) As PDFPage
            Return m_pages.Wrap(Doc.AddPage(page.Page))
        End Function

        Public Sub SaveToFile(fileName As String)
            For Each p As PDFPage In m_pages
                p.CloseCanvas()
            Next
            Dim userPassword As String = If(SecurityManager Is Nothing, "", SecurityManager.UserPasswordText)
            If userPassword <> "" Then
                Doc.SecuritySettings.UserPassword = userPassword
                Doc.SecuritySettings.OwnerPassword = If(String.IsNullOrEmpty(SecurityManager.OwnerPassword), Guid.NewGuid.ToString("N"), SecurityManager.OwnerPassword)
            End If
            Doc.Save(fileName)
        End Sub
    End Class

    Public Class PDFPageCollection
        Implements IEnumerable
        Private ReadOnly m_owner As PDFDocument
        Private ReadOnly m_list As New List(Of PDFPage)

        Friend Sub New(owner As PDFDocument)
            m_owner = owner
        End Sub

        Friend Function Wrap(p As SharpPage) As PDFPage
            Dim page As New PDFPage(p)
            m_list.Add(page)
            Return page
        End Function

        Default Public ReadOnly Property Item(index As Integer) As PDFPage
            Get
                Return m_list(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator
        End Function
    End Class

    Public Class PDFPage
        Friend ReadOnly Page As SharpPage
        Private m_canvas As Graphics.PDFCanvas

        Friend Sub New(p As SharpPage)
            Page = p
        End Sub

        ''' <summary>Width in points.</summary>
        Public ReadOnly Property Width As Double
            Get
                Return Page.Width.Point
            End Get
        End Property

        ''' <summary>Height in points.</summary>
        Public ReadOnly Property Height As Double
            Get
                Return Page.Height.Point
            End Get
        End Property

        ''' <summary>Draws over the page's existing content.</summary>
        Public ReadOnly Property Canvas As Graphics.PDFCanvas
            Get
                If m_canvas Is Nothing Then m_canvas = New Graphics.PDFCanvas(Page)
                Return m_canvas
            End Get
        End Property

        Friend Sub CloseCanvas()
            If m_canvas IsNot Nothing Then m_canvas.Close()
            m_canvas = Nothing
        End Sub
    End Class
End Namespace

Namespace O2S.Components.PDF4NET.Security
    Public Class PDFSecurityManager
        ''' <summary>The password asked for on opening the saved file: text, or its UTF-8 bytes.</summary>
        Public Property UserPassword As Object
        Friend ReadOnly Property UserPasswordText As String
            Get
                If TypeOf UserPassword Is Byte() Then Return System.Text.Encoding.UTF8.GetString(DirectCast(UserPassword, Byte()))
                Return If(UserPassword Is Nothing, "", UserPassword.ToString)
            End Get
        End Property
        Public Property OwnerPassword As String
    End Class
End Namespace

Namespace O2S.Components.PDF4NET.Graphics

    Public Enum TextAlign
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    Public Enum FontFace
        Helvetica
        TimesRoman
        Courier
    End Enum

    Public Class PDFColor
        Friend ReadOnly Color As System.Drawing.Color
        Public Sub New(color As System.Drawing.Color)
            Me.Color = color
        End Sub
        Public Sub New(r As Integer, g As Integer, b As Integer)
            Color = System.Drawing.Color.FromArgb(r, g, b)
        End Sub
    End Class

    Public Class PDFPen
        Public Property Color As PDFColor
        Public Property Width As Double
        Public Sub New(color As PDFColor, width As Double)
            Me.Color = color
            Me.Width = width
        End Sub
    End Class

    Public Class PDFBrush
        Public Property Color As PDFColor
        Public Sub New(color As PDFColor)
            Me.Color = color
        End Sub
    End Class

    ''' <summary>One of the standard faces, at a size in points.</summary>
    Public Class PDFFont
        Public ReadOnly Property Face As FontFace
        Public ReadOnly Property Size As Double
        Public Property Bold As Boolean
        Public Property Italic As Boolean

        Public Sub New(face As FontFace, size As Double)
            Me.Face = face
            Me.Size = size
        End Sub

        Friend Function ToXFont() As XFont
            FontFiles.Register()
            Dim style As XFontStyleEx = XFontStyleEx.Regular
            If Bold Then style = style Or XFontStyleEx.Bold
            If Italic Then style = style Or XFontStyleEx.Italic
            Return New XFont(FontFiles.FamilyName(Face), Size, style, New XPdfFontOptions(PdfFontEncoding.WinAnsi))
        End Function

        ''' <summary>Width of the text in points.</summary>
        Public Function MeasureString(text As String) As Double
            Return Measure.MeasureString(If(text, ""), ToXFont()).Width
        End Function

        Private Shared ReadOnly Property Measure As XGraphics
            Get
                If s_measure Is Nothing Then s_measure = XGraphics.CreateMeasureContext(New XSize(10000, 10000), XGraphicsUnit.Point, XPageDirection.Downwards)
                Return s_measure
            End Get
        End Property
        <ThreadStatic> Private Shared s_measure As XGraphics
    End Class

    ''' <summary>A layer of a page; its drawing goes onto the page's own content.</summary>
    Public Class PDFLayer
        Public ReadOnly Property Name As String
        Public ReadOnly Property Canvas As PDFCanvas
        Friend Sub New(name As String, canvas As PDFCanvas)
            Me.Name = name
            Me.Canvas = canvas
        End Sub
    End Class

    Public Class PDFLayerCollection
        Private ReadOnly m_canvas As PDFCanvas
        Private ReadOnly m_layers As New List(Of PDFLayer)
        Friend Sub New(canvas As PDFCanvas)
            m_canvas = canvas
        End Sub
        Public Function Add(name As String) As PDFLayer
            Dim layer As New PDFLayer(name, m_canvas)
            m_layers.Add(layer)
            Return layer
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return m_layers.Count
            End Get
        End Property
    End Class

    ''' <summary>Draws on one page, in points from its top-left corner.</summary>
    Public Class PDFCanvas
        Private ReadOnly m_page As SharpPage
        Private m_gfx As XGraphics
        Private m_alpha As Integer = 255
        Public ReadOnly Property Layers As PDFLayerCollection

        Friend Sub New(page As SharpPage)
            m_page = page
            Layers = New PDFLayerCollection(Me)
        End Sub

        Private ReadOnly Property Gfx As XGraphics
            Get
                If m_gfx Is Nothing Then m_gfx = XGraphics.FromPdfPage(m_page, XGraphicsPdfPageOptions.Append)
                Return m_gfx
            End Get
        End Property

        Friend Sub Close()
            If m_gfx IsNot Nothing Then m_gfx.Dispose()
            m_gfx = Nothing
        End Sub

        ''' <summary>Percent of transparency (0 opaque, 100 invisible) for what is drawn next.</summary>
        Public Sub SetTransparency(percent As Integer)
            m_alpha = CInt(255 * (100 - Math.Max(0, Math.Min(100, percent))) / 100)
        End Sub

        Private Function ToXColor(c As PDFColor) As XColor
            Dim a As Integer = CInt(c.Color.A * m_alpha / 255)
            Return XColor.FromArgb(a, c.Color.R, c.Color.G, c.Color.B)
        End Function

        Private Function ToXPen(pen As PDFPen) As XPen
            Return New XPen(ToXColor(pen.Color), pen.Width)
        End Function

        ''' <summary>The brush that fills text: the brush, or the pen's colour where the brush is missing or clear.</summary>
        Private Function TextBrush(pen As PDFPen, brush As PDFBrush) As XBrush
            If brush IsNot Nothing AndAlso brush.Color.Color.A > 0 Then Return New XSolidBrush(ToXColor(brush.Color))
            If pen IsNot Nothing Then Return New XSolidBrush(ToXColor(pen.Color))
            Return Nothing
        End Function

        Public Sub DrawLine(pen As PDFPen, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
            Gfx.DrawLine(ToXPen(pen), x1, y1, x2, y2)
        End Sub

        Public Sub DrawRectangle(brush As PDFBrush, x As Double, y As Double, width As Double, height As Double)
            Gfx.DrawRectangle(New XSolidBrush(ToXColor(brush.Color)), Math.Min(x, x + width), Math.Min(y, y + height), Math.Abs(width), Math.Abs(height))
        End Sub

        Public Sub DrawRectangle(pen As PDFPen, brush As PDFBrush, x As Double, y As Double, width As Double, height As Double)
            Dim xb As XBrush = If(brush Is Nothing, Nothing, New XSolidBrush(ToXColor(brush.Color)))
            Dim xp As XPen = If(pen Is Nothing, Nothing, ToXPen(pen))
            Gfx.DrawRectangle(xp, xb, Math.Min(x, x + width), Math.Min(y, y + height), Math.Abs(width), Math.Abs(height))
        End Sub

        Private Shared Function Format(align As TextAlign) As XStringFormat
            Select Case align
                Case TextAlign.TopLeft : Return XStringFormats.TopLeft
                Case TextAlign.TopCenter : Return XStringFormats.TopCenter
                Case TextAlign.TopRight : Return XStringFormats.TopRight
                Case TextAlign.MiddleLeft : Return XStringFormats.CenterLeft
                Case TextAlign.MiddleCenter : Return XStringFormats.Center
                Case TextAlign.MiddleRight : Return XStringFormats.CenterRight
                Case TextAlign.BottomCenter : Return XStringFormats.BottomCenter
                Case TextAlign.BottomRight : Return XStringFormats.BottomRight
                Case Else : Return XStringFormats.BottomLeft
            End Select
        End Function

        ''' <summary>Draws one line of text anchored at (x, y) by align, turned by angle degrees counterclockwise about that point.</summary>
        Public Sub DrawText(text As String, font As PDFFont, pen As PDFPen, brush As PDFBrush, x As Double, y As Double, angle As Double, align As TextAlign)
            If String.IsNullOrEmpty(text) Then Return
            Dim xb As XBrush = TextBrush(pen, brush)
            If xb Is Nothing Then Return
            Dim state As XGraphicsState = Gfx.Save()
            If angle <> 0 Then Gfx.RotateAtTransform(-angle, New XPoint(x, y))
            Gfx.DrawString(text, font.ToXFont(), xb, New XPoint(x, y), Format(align))
            Gfx.Restore(state)
        End Sub

        ''' <summary>Draws text inside a box, wrapped at word breaks when wrap is set, placed in the box by align.</summary>
        Public Sub DrawTextBox(text As String, font As PDFFont, pen As PDFPen, brush As PDFBrush, x As Double, y As Double, width As Double, height As Double, angle As Double, align As TextAlign, wrap As Boolean)
            If String.IsNullOrEmpty(text) Then Return
            Dim xb As XBrush = TextBrush(pen, brush)
            If xb Is Nothing Then Return
            Dim xf As XFont = font.ToXFont()
            Dim lines As New List(Of String)
            For Each para As String In text.Replace(vbCrLf, vbLf).Split(ChrW(10))
                If Not wrap Then lines.Add(para) : Continue For
                Dim current As String = ""
                For Each word As String In para.Split(" "c)
                    Dim tryLine As String = If(current = "", word, current & " " & word)
                    If current <> "" AndAlso Gfx.MeasureString(tryLine, xf).Width > width Then
                        lines.Add(current)
                        current = word
                    Else
                        current = tryLine
                    End If
                Next
                lines.Add(current)
            Next
            Dim lineHeight As Double = xf.GetHeight()
            Dim total As Double = lineHeight * lines.Count
            Dim top As Double
            Select Case align
                Case TextAlign.TopLeft, TextAlign.TopCenter, TextAlign.TopRight : top = y
                Case TextAlign.MiddleLeft, TextAlign.MiddleCenter, TextAlign.MiddleRight : top = y + (height - total) / 2
                Case Else : top = y + height - total
            End Select
            Dim state As XGraphicsState = Gfx.Save()
            If angle <> 0 Then Gfx.RotateAtTransform(-angle, New XPoint(x, y))
            For i As Integer = 0 To lines.Count - 1
                Dim lineX As Double = x
                Dim fmt As XStringFormat = XStringFormats.TopLeft
                Select Case align
                    Case TextAlign.TopCenter, TextAlign.MiddleCenter, TextAlign.BottomCenter : lineX = x + width / 2 : fmt = XStringFormats.TopCenter
                    Case TextAlign.TopRight, TextAlign.MiddleRight, TextAlign.BottomRight : lineX = x + width : fmt = XStringFormats.TopRight
                End Select
                Gfx.DrawString(lines(i), xf, xb, New XPoint(lineX, top + i * lineHeight), fmt)
            Next
            Gfx.Restore(state)
        End Sub

        ''' <summary>Draws a page of another PDF file scaled into the box.</summary>
        Public Sub DrawImportedContent(content As PDFFile.PDFImportedContent, x As Double, y As Double, width As Double, height As Double)
            Gfx.DrawImage(content.Form, x, y, width, height)
        End Sub
    End Class

    ''' <summary>Finds font files for the standard faces: Windows' own, else the free look-alikes found on the machine.</summary>
    Friend NotInheritable Class FontFiles
        Implements IFontResolver
        Private Shared ReadOnly s_lock As New Object
        Private Shared s_registered As Boolean

        Friend Shared Function FamilyName(face As FontFace) As String
            Select Case face
                Case FontFace.Courier : Return "Courier"
                Case FontFace.TimesRoman : Return "Times"
                Case Else : Return "Helvetica"
            End Select
        End Function

        Friend Shared Sub Register()
            SyncLock s_lock
                If s_registered Then Return
                s_registered = True
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontFiles
            End SyncLock
        End Sub

        ' Candidate files per family and style (regular, bold, italic, bold italic).
        Private Shared Function Candidates(family As String, bold As Boolean, italic As Boolean) As String()
            Dim f As String = family.ToLowerInvariant
            Dim i As Integer = If(bold, 1, 0) + If(italic, 2, 0)
            If f.Contains("courier") OrElse f.Contains("mono") Then
                Return {({"cour.ttf", "LiberationMono-Regular.ttf", "DejaVuSansMono.ttf"}), ({"courbd.ttf", "LiberationMono-Bold.ttf", "DejaVuSansMono-Bold.ttf"}), ({"couri.ttf", "LiberationMono-Italic.ttf", "DejaVuSansMono-Oblique.ttf"}), ({"courbi.ttf", "LiberationMono-BoldItalic.ttf", "DejaVuSansMono-BoldOblique.ttf"})}(i)
            ElseIf f.Contains("times") OrElse f.Contains("serif") AndAlso Not f.Contains("sans") Then
                Return {({"times.ttf", "LiberationSerif-Regular.ttf", "DejaVuSerif.ttf"}), ({"timesbd.ttf", "LiberationSerif-Bold.ttf", "DejaVuSerif-Bold.ttf"}), ({"timesi.ttf", "LiberationSerif-Italic.ttf", "DejaVuSerif-Italic.ttf"}), ({"timesbi.ttf", "LiberationSerif-BoldItalic.ttf", "DejaVuSerif-BoldItalic.ttf"})}(i)
            End If
            Return {({"arial.ttf", "LiberationSans-Regular.ttf", "DejaVuSans.ttf"}), ({"arialbd.ttf", "LiberationSans-Bold.ttf", "DejaVuSans-Bold.ttf"}), ({"ariali.ttf", "LiberationSans-Italic.ttf", "DejaVuSans-Oblique.ttf"}), ({"arialbi.ttf", "LiberationSans-BoldItalic.ttf", "DejaVuSans-BoldOblique.ttf"})}(i)
        End Function

        Private Shared s_index As Dictionary(Of String, String)

        Private Shared Function FindFile(name As String) As String
            SyncLock s_lock
                If s_index Is Nothing Then
                    s_index = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    Dim dirs As New List(Of String)
                    Dim win As String = Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
                    If win <> "" Then dirs.Add(win)
                    dirs.AddRange({"/usr/share/fonts", "/usr/local/share/fonts", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".fonts")})
                    For Each d As String In dirs
                        If Not Directory.Exists(d) Then Continue For
                        For Each file As String In Directory.GetFiles(d, "*.ttf", SearchOption.AllDirectories)
                            If Not s_index.ContainsKey(Path.GetFileName(file)) Then s_index(Path.GetFileName(file)) = file
                        Next
                    Next
                End If
                Dim found As String = Nothing
                s_index.TryGetValue(name, found)
                Return found
            End SyncLock
        End Function

        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            For Each style As Integer In {If(isBold, 1, 0) + If(isItalic, 2, 0), If(isBold, 1, 0), 0}
                For Each name As String In Candidates(familyName, (style And 1) = 1, (style And 2) = 2)
                    Dim file As String = FindFile(name)
                    If file IsNot Nothing Then Return New FontResolverInfo(file, isBold And (style And 1) = 0, isItalic And (style And 2) = 0)
                Next
            Next
            Throw New FileNotFoundException("No font file found for " & familyName & ".")
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class
End Namespace

Namespace O2S.Components.PDF4NET.PDFFile

    ''' <summary>The content of one page of a PDF file, to be drawn on a page of another document.</summary>
    Public Class PDFImportedContent
        Friend ReadOnly Form As XPdfForm
        Friend Sub New(form As XPdfForm)
            Me.Form = form
        End Sub
    End Class

    ''' <summary>An existing PDF file: its pages' content, and merging of files.</summary>
    Public Class PDFFile
        Private ReadOnly m_fileName As String

        Private Sub New(fileName As String)
            m_fileName = fileName
        End Sub

        Public Shared Function FromFile(fileName As String) As PDFFile
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("PDF file not found.", fileName)
            Return New PDFFile(fileName)
        End Function

        ''' <summary>One content object per page, in page order.</summary>
        Public Function ExtractPagesContent() As PDFImportedContent()
            Dim count As Integer = PdfReader.Open(m_fileName, PdfDocumentOpenMode.Import).PageCount
            Dim result(count - 1) As PDFImportedContent
            For i As Integer = 0 To count - 1
                Dim form As XPdfForm = XPdfForm.FromFile(m_fileName)
                form.PageNumber = i + 1
                result(i) = New PDFImportedContent(form)
            Next
            Return result
        End Function

        ''' <summary>Nothing to release: the content stays usable until the documents drawing it are saved.</summary>
        Public Sub Close()
        End Sub

        ''' <summary>Writes the pages of the files, in order, into one new file.</summary>
        Public Shared Sub MergeFiles(outputFileName As String, ParamArray fileNames As String())
            Dim output As New SharpDocument
            For Each f As String In fileNames
                Dim input As SharpDocument = PdfReader.Open(f, PdfDocumentOpenMode.Import)
                For Each p As SharpPage In input.Pages
                    output.AddPage(p)
                Next
            Next
            output.Save(outputFileName)
        End Sub

        ''' <summary>The list form used by the program: an ArrayList or array of file names.</summary>
        Public Shared Sub MergeFiles(outputFileName As String, fileNames As IEnumerable)
            Dim list As New List(Of String)
            For Each f As Object In fileNames
                If f IsNot Nothing AndAlso CStr(f) <> "" Then list.Add(CStr(f))
            Next
            MergeFiles(outputFileName, list.ToArray)
        End Sub
    End Class
End Namespace
