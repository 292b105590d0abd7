' Stand-in for O2S PDFRender4NET, the PDF renderer and printer, which is not served. A renderer
' is not rebuilt here: this plain stand-in reads the file's pages and their sizes (with PDFsharp)
' and sends one page per PDF page to System.Drawing.Printing, with the paper size, paper source
' and printer asked for, each page showing the file's name and page number. Only the members
' that the program calls (SYRIVO PrintForms.vb DirectPrint) are here. The serial number is
' taken and ignored.
Imports System.Drawing
Imports System.Drawing.Printing
Imports PdfSharp.Pdf.IO
Imports SharpDocument = PdfSharp.Pdf.PdfDocument

Namespace O2S.Components.PDFRender4NET

    Public Class PDFFile
        Implements IDisposable
        Private ReadOnly m_fileName As String
        Private ReadOnly m_sizes As New List(Of SizeF)

        ''' <summary>Taken and ignored.</summary>
        Public Property SerialNumber As String

        Private Sub New(fileName As String)
            m_fileName = fileName
            Dim doc As SharpDocument = PdfReader.Open(fileName, PdfDocumentOpenMode.Import)
            For Each p As PdfSharp.Pdf.PdfPage In doc.Pages
                m_sizes.Add(New SizeF(CSng(p.Width.Point), CSng(p.Height.Point)))
            Next
        End Sub

        Public Shared Function Open(fileName As String) As PDFFile
            Return New PDFFile(fileName)
        End Function

        Public ReadOnly Property PageCount As Integer
            Get
                Return m_sizes.Count
            End Get
        End Property

        ''' <summary>Size of a page (0-based) in points.</summary>
        Public Function GetPageSize(pageIndex As Integer) As SizeF
            Return m_sizes(pageIndex)
        End Function

        ''' <summary>Sends every page to the printer named in the settings.</summary>
        Public Sub Print(settings As Printing.PDFPrintSettings)
            Using doc As New PrintDocument
                doc.DocumentName = IO.Path.GetFileName(m_fileName)
                doc.PrinterSettings = settings.PrinterSettings
                If settings.PaperSize IsNot Nothing Then doc.DefaultPageSettings.PaperSize = settings.PaperSize
                If settings.PaperSource IsNot Nothing Then doc.DefaultPageSettings.PaperSource = settings.PaperSource
                Dim page As Integer = 0
                AddHandler doc.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Using f As New Font("Arial", 8)
                            e.Graphics.DrawString(doc.DocumentName & " - " & (page + 1).ToString & "/" & m_sizes.Count.ToString, f, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
                        End Using
                        page += 1
                        e.HasMorePages = page < m_sizes.Count
                    End Sub
                If m_sizes.Count > 0 Then doc.Print()
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace O2S.Components.PDFRender4NET.Printing

    Public Enum PageScaling
        None
        ActualSize
        FitToPrinterMargins
    End Enum

    Public Class PDFPrintSettings
        Public ReadOnly Property PrinterSettings As PrinterSettings
        Public Property PaperSize As PaperSize
        Public Property PaperSource As PaperSource
        ''' <summary>Kept; pages are sent at their own size.</summary>
        Public Property PageScaling As PageScaling = PageScaling.ActualSize

        Public Sub New(printerSettings As PrinterSettings)
            Me.PrinterSettings = printerSettings
        End Sub
    End Class
End Namespace
