Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Fits a form laid out at 96 dpi to the screen's dpi.
''' </summary>
Public Class DPIFIX
    ''' <summary>
    ''' Scales the form and its controls by the screen's dpi over 96; with scaleFonts, the font
    ''' grows by the same factor. At 96 dpi nothing changes.
    ''' </summary>
    Public Shared Sub ADJUSTDPI(ByVal frm As Form, ByVal scaleFonts As Boolean)
        Dim factor As Single
        Using g As Graphics = frm.CreateGraphics()
            factor = g.DpiX / 96.0F
        End Using
        If Math.Abs(factor - 1.0F) < 0.01F Then Exit Sub
        frm.SuspendLayout()
        frm.Scale(New SizeF(factor, factor))
        If scaleFonts Then frm.Font = New Font(frm.Font.FontFamily, frm.Font.SizeInPoints * factor, frm.Font.Style, GraphicsUnit.Point)
        frm.ResumeLayout()
    End Sub
End Class
