' Test helpers the test classes share: running the message loop, and waiting for the virtual PDF
' printer (cups-pdf, set up by scripts/printer.sh) to write its file.
Module Waits
    ''' <summary>Runs the message loop for ms milliseconds, or until until() gives True.</summary>
    Public Sub Pump(Optional ms As Integer = 50, Optional until As Func(Of Boolean) = Nothing)
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms AndAlso (until Is Nothing OrElse Not until())
    End Sub

    Public Function PdfFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
    End Function

    Public Function PdfCount() As Integer
        Return If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf").Length, 0)
    End Function

    ''' <summary>Waits up to the given seconds for the PDF printer to write a file past the before count.</summary>
    Public Sub AssertNewPdf(before As Integer, Optional seconds As Integer = 30, Optional message As String = "no PDF from the printer")
        Pump(seconds * 1000, Function() PdfCount() > before)
        Assert.True(PdfCount() > before, message)
    End Sub
End Module
