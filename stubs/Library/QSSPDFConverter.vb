' Stand-in for the outside text-to-PDF writer (QSSPDFConverter.PDFWriter): file dialogs, opening a
' PDF, and BuildPDF, which writes the source text as a PDF through PDFsharp (MIT).
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace QSSPDFConverter
    Public Interface PDFWriter
        Event UpdateStatus(ByRef msg As String)
        Function OpenDialog(hwnd As Integer, filter As String, title As String, initialDir As String) As String
        Function SaveDialog(hwnd As Integer, filter As String, title As String, initialDir As String, defaultName As String) As String
        Sub OpenPDFFile(fileName As String)
        Sub BuildPDF(sourceFile As String, targetFile As String, author As String, creator As String, keywords As String, subject As String, title As String,
                     fontName As String, fontSize As String, rotation As Integer, paperWidth As Single, paperHeight As Single,
                     verticalSpacing As Double, leftMargin As Double, topMargin As Double)
    End Interface

    Public Class PDFWriterClass
        Implements PDFWriter

        Public Event UpdateStatus(ByRef msg As String) Implements PDFWriter.UpdateStatus

        Shared Sub New()
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New MonoFontResolver()
        End Sub

        ''' <summary>Returns the chosen file, or an empty string when cancelled.</summary>
        Public Function OpenDialog(hwnd As Integer, filter As String, title As String, initialDir As String) As String Implements PDFWriter.OpenDialog
            Using dlg As New OpenFileDialog With {.Filter = filter, .Title = title, .InitialDirectory = initialDir}
                Return If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, "")
            End Using
        End Function

        Public Function SaveDialog(hwnd As Integer, filter As String, title As String, initialDir As String, defaultName As String) As String Implements PDFWriter.SaveDialog
            Using dlg As New SaveFileDialog With {.Filter = filter, .Title = title, .InitialDirectory = initialDir, .FileName = defaultName}
                Return If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, "")
            End Using
        End Function

        ''' <summary>Opens the PDF in the desktop's viewer.</summary>
        Public Sub OpenPDFFile(fileName As String) Implements PDFWriter.OpenPDFFile
            Process.Start(New ProcessStartInfo(fileName) With {.UseShellExecute = True})
        End Sub

        ''' <summary>
        ''' Paper sizes and margins are in inches, the font size in points; a line is fontSize *
        ''' verticalSpacing points high and a page holds (paper height - 1 inch) / line height lines.
        ''' The page content is turned by rotation degrees about the page centre. An RTF source is
        ''' read as its plain text.
        ''' </summary>
        Public Sub BuildPDF(sourceFile As String, targetFile As String, author As String, creator As String, keywords As String, subject As String, title As String,
                            fontName As String, fontSize As String, rotation As Integer, paperWidth As Single, paperHeight As Single,
                            verticalSpacing As Double, leftMargin As Double, topMargin As Double) Implements PDFWriter.BuildPDF
            Status("Reading " & sourceFile)
            Dim text As String = File.ReadAllText(sourceFile)
            If text.StartsWith("{\rtf") Then
                Using rtb As New RichTextBox With {.Rtf = text}
                    text = rtb.Text
                End Using
            End If
            Dim lines() As String = text.Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
            Dim size As Double = Val(fontSize)
            Dim lineHeight As Double = size * verticalSpacing
            Dim linesPerPage As Integer = Math.Max(1, CInt(Math.Floor((paperHeight * 72 - 72) / lineHeight)))
            Dim font As New XFont(fontName, size)
            Using doc As New PdfDocument()
                doc.Info.Author = author
                doc.Info.Creator = creator
                doc.Info.Keywords = keywords
                doc.Info.Subject = subject
                doc.Info.Title = title
                Dim gfx As XGraphics = Nothing
                Dim y As Double = 0
                For i As Integer = 0 To lines.Length - 1
                    If i Mod linesPerPage = 0 Then
                        If gfx IsNot Nothing Then gfx.Dispose()
                        Dim page As PdfPage = doc.AddPage()
                        page.Width = XUnit.FromInch(paperWidth)
                        page.Height = XUnit.FromInch(paperHeight)
                        gfx = XGraphics.FromPdfPage(page)
                        If rotation <> 0 Then gfx.RotateAtTransform(rotation, New XPoint(paperWidth * 36, paperHeight * 36))
                        y = topMargin * 72 + size
                        Status("Page " & doc.PageCount)
                    End If
                    gfx.DrawString(lines(i).Replace(vbTab, "    "), font, XBrushes.Black, leftMargin * 72, y)
                    y += lineHeight
                Next
                If gfx IsNot Nothing Then gfx.Dispose()
                Status("Writing " & targetFile)
                doc.Save(targetFile)
            End Using
        End Sub

        Private Sub Status(msg As String)
            RaiseEvent UpdateStatus(msg)
        End Sub
    End Class

    ''' <summary>PDFsharp has no built-in fonts: every family is served by the monospace DejaVu font.</summary>
    Friend Class MonoFontResolver
        Implements IFontResolver

        Private Const FontFolder As String = "/usr/share/fonts/truetype/dejavu/"

        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(isBold, "DejaVuSansMono-Bold", "DejaVuSansMono"))
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(FontFolder & faceName & ".ttf")
        End Function
    End Class
End Namespace
