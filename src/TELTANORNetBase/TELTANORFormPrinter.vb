Imports System.Drawing.Printing

Namespace TELTANORNetBase
''' <summary>
''' Prints a picture of a form on the default printer.
''' </summary>
Public Class TELTANORFormPrinter

    ''' <summary>
    ''' FitToPage scales the picture down to the printable area (never up); Landscape turns the
    ''' page.
    ''' </summary>
    Public Shared Sub PrintForm(ByVal TheForm As Form, ByVal FitToPage As Boolean, ByVal Landscape As Boolean)
        ' The picture is copied from the screen, as the user sees the form.
        Dim formImage As New Bitmap(TheForm.Width, TheForm.Height)
        Using g As Graphics = Graphics.FromImage(formImage)
            g.CopyFromScreen(TheForm.Location, Point.Empty, TheForm.Size)
        End Using
        Using doc As New PrintDocument
            doc.DocumentName = TheForm.Text
            doc.DefaultPageSettings.Landscape = Landscape
            AddHandler doc.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    Dim area As Rectangle = e.MarginBounds
                    Dim scale As Double = 1
                    If FitToPage Then scale = Math.Min(1, Math.Min(area.Width / formImage.Width, area.Height / formImage.Height))
                    e.Graphics.DrawImage(formImage, area.Left, area.Top, CInt(formImage.Width * scale), CInt(formImage.Height * scale))
                    e.HasMorePages = False
                End Sub
            doc.Print()
        End Using
        formImage.Dispose()
    End Sub

End Class
End Namespace
