' Collects settings for turning a text or RTF file into a PDF and hands them to a PDF writer
' component. On load the form creates the writer if needed, sets menu and toolbar icons, and fills
' the combo boxes with value ranges and defaults. Reset to Defaults reruns that fill. CreatePDF
' snapshots the controls into a PDFInfo, calls the writer's BuildPDF, reports the outcome, then
' deletes the source file. Changing lines per page recomputes the vertical spacing from the paper
' height and font size.
Imports LorroZo.ConstantsAndStructures.TELTANOREnumerations

Friend Class frmText2PDF
  Private ReadOnly _DefaultAuthorName As String = "Example Learning Software LLC - Copyright 1999-2006"
  Private ReadOnly _DefaultCreator As String = "Example Learning Software LLC - Copyright 1999-2006"
  Private ReadOnly _DefaultFontName As String = "Courier"
  Private ReadOnly _DefaultFontSize As Double = 6.75
  Private ReadOnly _DefaultVerticalSpacing As Double = 1.212
  ''' <summary>
  ''' Must match the rotation list text built in setUpFormDefaults exactly, including the space and
  ''' degree sign, or the match there fails.
  ''' </summary>
  Private ReadOnly _DefaultRotation As String = "0 º"
  Private ReadOnly _DefaultLinesPerPage As Integer = 66
  Private ReadOnly _DefaultLeftMargin As Double = 1.2
  Private ReadOnly _DefaultTopMargin As Double = 0.55
  Private ReadOnly _DefaultPaperSizeIndex As Integer = 0

  ''' <summary>
  ''' Declared WithEvents so _PDFC_UpdateStatus receives the writer's UpdateStatus event. FormClosed
  ''' releases it and Load recreates it when it is Nothing.
  ''' </summary>
  Private WithEvents _PDFC As QSSPDFConverter.PDFWriter = New QSSPDFConverter.PDFWriterClass()
  Friend Property GridFileLocation() As String
    Get
      Return _GridFileLocation
    End Get
    Set(value As String)
      _GridFileLocation = value
    End Set
  End Property
  ''' <summary>
  ''' Reads and writes the same backing field as GridFileLocation, so setting either property
  ''' changes both.
  ''' </summary>
  Friend Property FileLocation As String
    Get
      Return _GridFileLocation
    End Get
    Set(value As String)
      _GridFileLocation = value
    End Set
  End Property
  Private _GridFileLocation As String

  ''' <summary>
  ''' Paper width and height in inches, stored as the tag of each paper-size item.
  ''' </summary>
  Private Structure Dimension
    Dim theWidth As Single
    Dim theHeight As Single
    Public Overrides Function ToString() As String
      Return CStr(theWidth) & ", " & CStr(theHeight)
    End Function
  End Structure

  Private Structure PDFInfo
    Dim sourceFile As String
    Dim targetFile As String
    Dim author As String
    Dim creator As String
    Dim keyWords As String
    Dim subject As String
    Dim title As String
    Dim fontName As String
    Dim fontSize As String
    Dim rotation As Integer
    Dim paperWidth As Single
    Dim paperHeight As Single
    Dim VerticalSpacing As Double
    Dim leftMargin As Double
    Dim topMargin As Double
  End Structure

  ''' <summary>
  ''' Reads every setting from the controls at the moment of the call, so CreatePDF always uses what
  ''' is currently shown.
  ''' </summary>
  Private Function GetPDFInfo() As PDFInfo
    Dim tmp As PDFInfo
    With tmp
      .sourceFile = txtInputFileName.Text
      .targetFile = txtOutputFileName.Text
      .author = txtAuthor.Text
      .creator = txtCreator.Text
      .keyWords = txtKeywords.Text
      .subject = txtSubject.Text
      .title = txtTitle.Text
      .fontName = cmbFontName.Text
      .fontSize = cmbFontSize.Text
      ' The rotation list starts at 0 and steps by 1, so the selected index equals the rotation in
      ' degrees.
      .rotation = cmbRotate.SelectedIndex
      ' Paper size comes from the Dimension stored in the selected item's tag, not from its
      ' display text.
      .paperWidth = CType(cmbPaperSize.ListItemTag(cmbPaperSize.SelectedIndex), Dimension).theWidth
      .paperHeight = CType(cmbPaperSize.ListItemTag(cmbPaperSize.SelectedIndex), Dimension).theHeight
      ' CType throws on text that is not numeric. CreatePDF calls this before its Try, so such an
      ' error is not caught by its handler.
      .VerticalSpacing = CType(cmbVerticalSpacing.Text, Double)
      .leftMargin = CType(cmbLeftMargin.Text, Double)
      .topMargin = CType(cmbTopMargin.Text, Double)
    End With
    Return tmp
  End Function

  Private Sub setUpFormDefaults()
    Dim selIndex As Integer = 0
    Dim s As String
    ' The suggested output name drops the last four characters and appends ".pdf", so "grid.csv"
    ' becomes "grid.pdf".
    If (GridFileLocation IsNot Nothing) Then
      s = GridFileLocation
      txtInputFileName.Text = s
      txtOutputFileName.Text = Mid(s, 1, Len(s) - 4) & ".pdf"
    End If
    txtAuthor.Text = _DefaultAuthorName
    txtCreator.Text = _DefaultCreator
    cmbFontName.SelectedIndex = selIndex
    With cmbFontSize
      .Clear()
      ' Builds 4.00 to 30.00 in 0.25 steps. These steps are exact in binary, so the 6.75 default
      ' is found at index 11.
      Dim i As Double = 4.0
      Do While i <= 30.0
        .AddItem(Format(i, "#0.00"))
        If (Format(i, "#0.00") = Format(_DefaultFontSize, "#0.00")) Then selIndex = .ListCount - 1
        i = i + 0.25
      Loop
      .SelectedIndex = selIndex
    End With
    With cmbVerticalSpacing
      .Clear()
      ' Defaults are matched by their formatted text rather than by the Double itself. This keeps
      ' 1.212 matching even if the repeated 0.001 additions drift slightly.
      Dim i As Double = 0.2
      Do While i <= 4.999
        .AddItem(Format(i, "#0.000"))
        If (Format(i, "#0.000") = Format(_DefaultVerticalSpacing, "#0.000")) Then selIndex = .ListCount - 1
        i = i + 0.001
      Loop
      .SelectedIndex = selIndex
    End With
    With cmbRotate
      .Clear()
      Dim i As Integer = 0
      Do While i <= 359
        .AddItem(CStr(i) & " º")
        If (CStr(i) & " º" = _DefaultRotation) Then selIndex = .ListCount - 1
        i = i + 1
      Loop
      .SelectedIndex = selIndex
    End With
    With cmbLinesPerPage
      .Clear()
      ' Lines per page is never passed to the writer. It only drives CalculateVerticalSpacing, and
      ' the default 66 sits at index 65.
      Dim i As Integer = 1
      Do While i <= 200
        .AddItem(i)
        If (i = _DefaultLinesPerPage) Then selIndex = .ListCount - 1
        i = i + 1
      Loop
      .SelectedIndex = selIndex
    End With
    With cmbLeftMargin
      .Clear()
      Dim i As Double = 0.0
      Do While i <= 3.25
        .AddItem(Format(i, "0.00"))
        If (Format(i, "0.00") = Format(_DefaultLeftMargin, "0.00")) Then selIndex = .ListCount - 1
        i = i + 0.05
      Loop
      .SelectedIndex = selIndex
    End With
    With cmbTopMargin
      .Clear()
      Dim i As Double = 0.0
      Do While i <= 3.25
        .AddItem(Format(i, "0.00"))
        If (Format(i, "0.00") = Format(_DefaultTopMargin, "0.00")) Then selIndex = .ListCount - 1
        i = i + 0.05
      Loop
      .SelectedIndex = selIndex
    End With
    ' Four sizes as width by height. Landscape entries put the longer side first, so height is the
    ' shorter side.
    Dim z(3) As Dimension
    z(0).theWidth = 11
    z(0).theHeight = 8.5
    z(1).theWidth = 8.5
    z(1).theHeight = 11
    z(2).theWidth = 8.5
    z(2).theHeight = 14
    z(3).theWidth = 14
    z(3).theHeight = 11
    With cmbPaperSize
      .Clear()
      .AddItem("11 x 8.5 - Landscape", z(0))
      .AddItem("8.5 x 11 - Portrait", z(1))
      .AddItem("8.5 x 14 - Portrait", z(2))
      .AddItem("14 x 11 - Landscape", z(3))
      ' GetPDFInfo and CalculateVerticalSpacing read the Dimension back through ListItemTag, so
      ' each tag must line up with its item index.
      .ListItemTag(0) = z(0)
      .ListItemTag(1) = z(1)
      .ListItemTag(2) = z(2)
      .ListItemTag(3) = z(3)
      .SelectedIndex = _DefaultPaperSizeIndex
    End With
  End Sub

  Private Sub frmText2PDF_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    _PDFC = Nothing
  End Sub

  Private Sub frmText2PDF_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' Creates a new writer only when FormClosed has released the previous one.
    If (_PDFC Is Nothing) Then _PDFC = New QSSPDFConverter.PDFWriterClass()
    SetupMenubar()
    SetupToolbar()
    setUpFormDefaults()
  End Sub

  Private Sub btnInput_Click(sender As Object, e As EventArgs) Handles btnInput.Click
    ' Errors from the dialog are ignored. An empty result leaves both file-name boxes unchanged.
    On Error Resume Next
    Dim s As String
    s = _PDFC.OpenDialog(Me.Handle.ToInt32, "RTF Files (*.rtf)|*.rtf|Text files (*.txt)|*.txt|All files (*.*)|*.*", "Select a file to create as a PDF", "")
    If (Len(s) > 0) Then
      txtInputFileName.Text = s
      s = txtInputFileName.Text
      ' Replaces the last three characters with "pdf", so "notes.txt" becomes "notes.pdf" and
      ' "memo.rtf" becomes "memo.pdf".
      txtOutputFileName.Text = Mid(s, 1, Len(s) - 3) & "pdf"
    End If
  End Sub

  Private Sub btnOutput_Click(sender As Object, e As EventArgs) Handles btnOutput.Click
    On Error Resume Next
    Dim s As String
    s = _PDFC.SaveDialog(Me.Handle.ToInt32, "Portable Document Format files (*.pdf)|*.pdf", "Output name of PDF file", "", "")
    If (Len(s) > 0) Then
      txtOutputFileName.Text = s
    End If
  End Sub

  ''' <summary>
  ''' Forwards the writer's progress messages to the status strip. The ByRef parameter follows the
  ''' event's signature.
  ''' </summary>
  Private Sub _PDFC_UpdateStatus(ByRef msg As String) Handles _PDFC.UpdateStatus
    UpdateStatus(msg)
  End Sub
  Private Sub UpdateStatus(msg As String)
    tssStatus.Text = msg
  End Sub

  Private Function GetDefaultTextFileLocation() As String
    ' Appends "Out", a yyyyMMddHHmmss timestamp built from separate reads of Now, and ".txt"
    ' directly to the stored location, with no separator added.
    Return _GridFileLocation & "Out" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00") & ".txt"
  End Function

  Private Sub SetupMenubar()
    tsmExit.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap
    tsmCreatePDF.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoPROCESS24").ToBitmap
    tsmOpenPDF.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoOPEN24").ToBitmap
    tsmResetToDefaults.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoUNDO24").ToBitmap
    tsmPrintScreen.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoPRINTSCREEN24").ToBitmap
  End Sub
  Private Sub SetupToolbar()
    tsbExit.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap
    tsbExit.ToolTipText = "Close this window [F12]"
    tsbCreatePDF.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoPROCESS24").ToBitmap
    tsbCreatePDF.ToolTipText = "Generate PDF document [Ctrl + F1]"
    tsbOpenPDF.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoOPEN24").ToBitmap
    tsbOpenPDF.ToolTipText = "Open PDF Document [Ctrl + F2]"
    tsbResetToDefaults.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoUNDO24").ToBitmap
    tsbResetToDefaults.ToolTipText = "Restore default settings [Ctrl + D]"
    tsbPrintScreen.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoPRINTSCREEN24").ToBitmap
    tsbPrintScreen.ToolTipText = "Print Screen [F12]"
  End Sub
  Private Sub tsmExit_Click(sender As Object, e As EventArgs) Handles tsmExit.Click
    Me.Close()
  End Sub
  Private Sub tsbExit_Click(sender As Object, e As EventArgs) Handles tsbExit.Click
    Me.Close()
  End Sub
  Private Sub tsmCreatePDF_Click(sender As Object, e As EventArgs) Handles tsmCreatePDF.Click
    CreatePDF()
  End Sub
  Private Sub tsbCreatePDF_Click(sender As Object, e As EventArgs) Handles tsbCreatePDF.Click
    CreatePDF()
  End Sub
  Private Sub OpenPDF()
    _PDFC.OpenPDFFile(txtOutputFileName.Text)
  End Sub
  Private Sub CreatePDF()
    ' Reading the settings happens outside the Try, so only BuildPDF failures reach the message
    ' box and status text below.
    Dim myPDF As PDFInfo = GetPDFInfo()
    Try
      _PDFC.BuildPDF(myPDF.sourceFile, myPDF.targetFile, myPDF.author, myPDF.creator, myPDF.keyWords, myPDF.subject, myPDF.title, myPDF.fontName, myPDF.fontSize, myPDF.rotation, myPDF.paperWidth, myPDF.paperHeight, myPDF.VerticalSpacing, myPDF.leftMargin, myPDF.topMargin)
      MsgBox("PDF conversion completed successfully", MsgBoxStyle.Information)
      UpdateStatus("PDF conversion completed successfully")
    Catch ex As System.Exception
      ' On failure the message box shows the exception's stack trace rather than its message.
      MsgBox("PDF conversion failed." & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical)
      UpdateStatus("PDF conversion failed.")
    End Try
    ' The source file is deleted whether BuildPDF succeeded or failed. Any error from the delete
    ' is ignored.
    Try
      My.Computer.FileSystem.DeleteFile(myPDF.sourceFile)
    Catch ex As System.Exception

    End Try
  End Sub
  Private Sub PrintScreen()
    ' Hands this form to the shared form printer with both option flags set.
    TELTANORNetBase.TELTANORFormPrinter.PrintForm(Me, True, True)
  End Sub
  Private Sub tsbOpenPDF_Click(sender As Object, e As EventArgs) Handles tsbOpenPDF.Click
    OpenPDF()
  End Sub
  Private Sub tsmOpenPDF_Click(sender As Object, e As EventArgs) Handles tsmOpenPDF.Click
    OpenPDF()
  End Sub
  Private Sub tsmResetToDefaults_Click(sender As Object, e As EventArgs) Handles tsmResetToDefaults.Click
    setUpFormDefaults()
  End Sub
  Private Sub tsbResetToDefaults_Click(sender As Object, e As EventArgs) Handles tsbResetToDefaults.Click
    setUpFormDefaults()
  End Sub
  Private Sub tsmPrintScreen_Click(sender As Object, e As EventArgs) Handles tsmPrintScreen.Click
    PrintScreen()
  End Sub
  Private Sub tsbPrintScreen_Click(sender As Object, e As EventArgs) Handles tsbPrintScreen.Click
    PrintScreen()
  End Sub
  Private Sub cmbLinesPerPage_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbLinesPerPage.SelectionChangeCommitted
    CalculateVerticalSpacing()
  End Sub
  Private Sub CalculateVerticalSpacing()
    Try
      Dim inchConversionFactor As Single
      Dim pixelHeight As Double
      Dim fontSize As Double
      Dim verticalSpacing As Double

      ' The 72 factor converts paper height to points, and one inch (72) is subtracted before
      ' dividing by the line pitch. On the default landscape paper, 8.5 inches gives 612 - 72 =
      ' 540.
      inchConversionFactor = 72
      pixelHeight = inchConversionFactor * CType(cmbPaperSize.ListItemTag(cmbPaperSize.SelectedIndex), Dimension).theHeight
      fontSize = Val(cmbFontSize.Text)
      ' Scans spacing multipliers in ascending order and selects the first one whose rounded line
      ' count equals lines per page. If none matches, the selection is left as it was.
      For i As Integer = 0 To cmbVerticalSpacing.ListCount - 1
        verticalSpacing = fontSize * Val(cmbVerticalSpacing(i).ListItemObject.ToString)
        ' Line pitch is font size times multiplier. With 540, font 6.75 and 66 lines, 1.204 gives
        ' 540 / 8.127 ≈ 66.4, which rounds to 66. So 1.204 is chosen before the 1.212 default,
        ' which gives about 66.0.
        If Val(cmbLinesPerPage.Text) = Val(Math.Round((pixelHeight - 72) / verticalSpacing, 0)) Then
          cmbVerticalSpacing.SelectedIndex = i
          Exit For
        End If
      Next

    Catch ex As System.Exception

    End Try
  End Sub
End Class
