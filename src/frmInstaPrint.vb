Imports System.Drawing.Printing

''' <summary>
''' The InstaPrint report window: shows the report lines (or the HTML text, as text) that
''' TELTANORInstaPrint gathered, prints them and saves them to a file.
''' </summary>
Public Class frmInstaPrint

    ''' <summary>
    ''' Kept after construction for the save dialog's starting folder.
    ''' </summary>
    Private _parms As TELTANORInstaPrint.InstaprintParms
    ''' <summary>
    ''' The index of the next line to print. It carries over between PrintPage calls and is reset to
    ''' 0 by each Print.
    ''' </summary>
    Private _printLine As Integer

    ''' <summary>
    ''' Opens a window on the parms; a size or place of 0 keeps the window's default.
    ''' </summary>
    Public Shared Sub LaunchInstaprint(ByVal caller As TELTANORInstaPrint, ByVal IsModal As Boolean, ByVal parms As TELTANORInstaPrint.InstaprintParms)
        Dim f As New frmInstaPrint(parms)
        If IsModal Then
            ' Both forms are owned by the caller's form; Show returns at once, while ShowDialog
            ' waits for the window to close.
            f.ShowDialog(caller.FindForm())
        Else
            f.Show(caller.FindForm())
        End If
    End Sub

    Private Sub New(ByVal parms As TELTANORInstaPrint.InstaprintParms)
        InitializeComponent()
        _parms = parms
        Text = parms.Text
        If parms.Icon IsNot Nothing Then Icon = parms.Icon
        If Not parms.Size.IsEmpty Then Size = parms.Size
        ' Applied after Size, so it wins for the width.
        If parms.OverrideWidth > 0 Then Width = parms.OverrideWidth
        If Not parms.Location.IsEmpty Then
            ' Without Manual, the form would ignore the given Location.
            StartPosition = FormStartPosition.Manual
            Location = parms.Location
        End If
        If parms.OverrideFont IsNot Nothing Then rtbReport.Font = parms.OverrideFont
        ' HTML text takes precedence over the line array.
        If Not String.IsNullOrEmpty(parms.HTMLText) Then
            rtbReport.Text = New clsHTMLtoRTF().HTMLToText(parms.HTMLText)
        ElseIf parms.InstaprintDataArray IsNot Nothing Then
            ' Slot 0 of the array is never used.
            rtbReport.Lines = parms.InstaprintDataArray.Skip(1).ToArray()
        End If
        If parms.OverridePrintSettings IsNot Nothing Then _printDoc.DefaultPageSettings = parms.OverridePrintSettings
        _printDoc.DocumentName = parms.Text
    End Sub

    Private Sub tsbPrint_Click(sender As Object, e As EventArgs) Handles tsbPrint.Click
        _printLine = 0
        _printDoc.Print()
    End Sub

    Private Sub _printDoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles _printDoc.PrintPage
        ' Lines are drawn from the top margin, one font height apart, until the next would pass
        ' the bottom margin. A 1000-unit margin area with 20-unit lines holds 50 lines. Long lines
        ' are not wrapped.
        Dim y As Single = e.MarginBounds.Top
        Dim lineHeight As Single = rtbReport.Font.GetHeight(e.Graphics)
        Do While _printLine < rtbReport.Lines.Length AndAlso y + lineHeight <= e.MarginBounds.Bottom
            e.Graphics.DrawString(rtbReport.Lines(_printLine), rtbReport.Font, Brushes.Black, e.MarginBounds.Left, y)
            y += lineHeight
            _printLine += 1
        Loop
        ' True makes the print document raise PrintPage again, continuing from _printLine.
        e.HasMorePages = _printLine < rtbReport.Lines.Length
    End Sub

    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click
        Using dlg As New SaveFileDialog With {.InitialDirectory = _parms.FileSaveLocation, .Filter = "Text files (*.txt)|*.txt", .FileName = "InstaPrint.txt"}
            ' PlainText writes only the text, without formatting.
            If dlg.ShowDialog(Me) = DialogResult.OK Then rtbReport.SaveFile(dlg.FileName, RichTextBoxStreamType.PlainText)
        End Using
    End Sub

    Private Sub tsbClose_Click(sender As Object, e As EventArgs) Handles tsbClose.Click
        Close()
    End Sub
End Class
