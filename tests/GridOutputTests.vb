Imports System.Drawing.Printing
Imports LorroZo.GUI.Controls
Imports Excel = Microsoft.Office.Interop.Excel

Public Class GridOutputTests
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "gridout" & Guid.NewGuid.ToString("N").Substring(0, 8)) & Path.DirectorySeparatorChar

    ''' <summary>A grid with columns colName (text), colCode (hidden in no test) and colAmount (Decimal).</summary>
    Private Function NewGrid(ParamArray rows As Object()()) As TELTANORGridNET
        Directory.CreateDirectory(_dir)
        Dim g As New TELTANORGridNET With {.AllowUserToAddRows = False, .FileSaveLocation = _dir}
        For Each c As String() In {New String() {"colName", "Name"}, New String() {"colCode", "Code"}, New String() {"colAmount", "Amount"}}
            g.Columns.Add(c(0), c(1))
        Next
        g.Columns(2).ValueType = GetType(Decimal)
        For Each r As Object() In rows
            g.Rows.Add(r)
        Next
        Return g
    End Function

    Private Function ThreeRows() As TELTANORGridNET
        Return NewGrid({"Ann", "A1", 12.5D}, {"Bob", "B2", 1234.5D}, {"Cy", "C3", 7D})
    End Function

    ''' <summary>
    ''' Runs run() while a timer plays the steps in order: each runs on the topmost open form once
    ''' its Name (or type name) is the step's, as a user would act on the window in front.
    ''' </summary>
    Private Shared Sub Drive(run As Action, ParamArray steps As Tuple(Of String, Action(Of Form))())
        Dim queue As New Queue(Of Tuple(Of String, Action(Of Form)))(steps)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                               If queue.Count = 0 OrElse top Is Nothing Then Return
                               If top.Name <> queue.Peek.Item1 AndAlso top.GetType.Name <> queue.Peek.Item1 Then Return
                               Dim st As Tuple(Of String, Action(Of Form)) = queue.Dequeue()
                               top.BeginInvoke(Sub() st.Item2.Invoke(top))
                           End Sub
        t.Start()
        Try
            run()
        Finally
            t.Dispose()
        End Try
        Assert.Empty(queue)
    End Sub

    Private Shared Function [Step](formName As String, act As Action(Of Form)) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(formName, act)
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Tool(f As Form, name As String)
        Find(Of ToolStrip)(f, "ToolStrip1").Items(name).PerformClick()
    End Sub

    Private Shared Function Sheet(app As Excel.Application, book As Integer) As Excel.Worksheet
        Return DirectCast(app.Workbooks(book).ActiveSheet, Excel.Worksheet)
    End Function


    <Fact>
    Public Sub PrintsPreviewsAndCountsASmallGrid()
        Dim g As TELTANORGridNET = ThreeRows()
        Using host As New Form With {.ShowInTaskbar = False}
            host.Controls.Add(g)
            host.Show()
            Dim before As Integer = PdfCount()
            g.PrintGrid("Small grid", False)
            AssertNewPdf(before)
            Dim previewed As Boolean = False
            Drive(Sub() g.PrintPreview("Small grid", True), [Step]("PrintPreviewDialog", Sub(f)
                                                                                             previewed = True
                                                                                             f.Close()
                                                                                         End Sub))
            Assert.True(previewed)
        End Using
    End Sub

    <Fact>
    Public Sub PageCountTakesAWholePageForAPartOfOneAndThePreviewPrintsEachPage()
        Dim g As TELTANORGridNET = ThreeRows()
        Using host As New Form With {.ShowInTaskbar = False, .Size = New Size(400, 2000)}
            host.Controls.Add(g)
            host.Show()
            Dim doc As New PrintDocument()
            g.Height = CInt(doc.DefaultPageSettings.Bounds.Height - doc.DefaultPageSettings.Margins.Top - doc.DefaultPageSettings.Margins.Bottom) * 13 \ 10
            Assert.Equal(2, g.CalculatePageCount(False))
            ' Print from the preview of a grid away from its form's corner.
            g.Location = New Point(30, 40)
            Dim pages As PreviewPageInfo() = Nothing
            Drive(Sub() g.PrintPreview(), [Step]("PrintPreviewDialog", Sub(f)
                                                                          Pump(1000) ' the preview has drawn its pages
                                                                          Dim shown As PrintDocument = CType(f, PrintPreviewDialog).Document
                                                                          Dim printer As New PreviewPrintController()
                                                                          shown.PrintController = printer
                                                                          shown.Print() ' as the dialog's Print button does
                                                                          pages = printer.GetPreviewPageInfo()
                                                                          f.Close()
                                                                      End Sub))
            Assert.Equal(2, pages.Length)
            ' The grid's top-left corner (its header) is printed at the page's top-left margin.
            Dim corner As Color = CType(pages(0).Image, Bitmap).GetPixel(doc.DefaultPageSettings.Margins.Left + 10, doc.DefaultPageSettings.Margins.Top + 10)
            Assert.NotEqual(Color.White.ToArgb(), corner.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub OutputDialogSendsTheChosenColumnsToExcelWordWizardAndPdf()
        Dim g As TELTANORGridNET = ThreeRows()
        Dim startedBefore As Integer = Excel.Application.Started.Count
        Dim pdfInput As String = Nothing
        Dim before As Integer = PdfCount()
        Drive(Sub() g.OutputGrid(),
              [Step]("frmPrintGrid", Sub(f) Tool(f, "tsbOpenInExcel")),
              [Step]("frmPrintOptions", Sub(f)
                                            Dim lst As CheckedListBox = Find(Of CheckedListBox)(f, "lstExclude")
                                            lst.SetItemChecked(1, False)
                                            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lst, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                                            Find(Of CheckBox)(f, "chkIncludeHeaders").Checked = True
                                            Find(Of Button)(f, "OK_Button").PerformClick()
                                        End Sub),
              [Step]("frmPrintGrid", Sub(f) Tool(f, "tsbOpenInWord")),
              [Step]("frmPrintOptions", Sub(f)
                                            Find(Of TextBox)(f, "txtHeading").Text = "Quarter {1}"
                                            Find(Of Button)(f, "OK_Button").PerformClick()
                                        End Sub),
              [Step]("frmPrintGrid", Sub(f) Tool(f, "tsbOpenWithExcelWizard")),
              [Step]("frmPrintOptions", Sub(f) Find(Of Button)(f, "OK_Button").PerformClick()),
              [Step]("MessageBoxForm", Sub(f) f.Close()),
              [Step]("frmPrintGrid", Sub(f) Tool(f, "tsbCreatePDF")),
              [Step]("frmPrintOptions", Sub(f)
                                            Find(Of ComboBox)(f, "cmbDelimiter").SelectedIndex = 1
                                            Find(Of Button)(f, "OK_Button").PerformClick()
                                        End Sub),
              [Step]("frmText2PDF", Sub(f)
                                        pdfInput = Find(Of TextBox)(f, "txtInputFileName").Text
                                        f.Close()
                                    End Sub),
              [Step]("frmPrintGrid", Sub(f) Tool(f, "tsbPrint")),
              [Step]("frmPrintOptions", Sub(f) Find(Of Button)(f, "OK_Button").PerformClick()),
              [Step]("frmPrintGrid", Sub(f) f.Close()))

        ' Excel: the chosen columns, headers in row 1, data from row 2.
        Dim xl As Excel.Worksheet = Sheet(Excel.Application.Started(startedBefore), 1)
        Assert.Equal({"Name", "Amount", "Ann", "12.5"}, {xl.Cells(1, 1).Value, xl.Cells(1, 2).Value, xl.Cells(2, 1).Value, xl.Cells(2, 2).Value})
        ' Word: an RTF table under the heading, braces escaped.
        Dim rtf As String = File.ReadAllText(Directory.GetFiles(_dir, "*.rtf").Single())
        Assert.StartsWith("{\rtf1", rtf)
        Assert.Contains("Quarter \{1\}", rtf)
        Assert.Contains("\pard\intbl Bob\cell \pard\intbl B2\cell ", rtf)
        ' Wizard: the tab-delimited file it wrote is opened in the stand-in.
        Dim wiz As Excel.Application = Excel.Application.Started.Last()
        Assert.EndsWith(".xls", wiz.Workbooks(1).Name)
        Assert.Equal({"Name" & vbTab & "Code" & vbTab & "Amount", "Ann" & vbTab & "A1" & vbTab & "12.5"}, {Sheet(wiz, 1).Cells(1, 1).Value, Sheet(wiz, 1).Cells(2, 1).Value})
        ' PDF: frmText2PDF gets the comma-delimited text file with headers.
        Assert.StartsWith(_dir, pdfInput)
        Assert.Equal({"Name,Code,Amount", "Ann,A1,12.5"}, File.ReadAllLines(pdfInput).Take(2).ToArray())
        ' Printer: the CUPS-PDF printer writes a PDF.
        AssertNewPdf(before)
    End Sub

    <Fact>
    Public Sub ExportsToFileTableBitmapRecordsetsAndExcel()
        Dim g As TELTANORGridNET = ThreeRows()
        Dim table As DataTable = TELTANORGridNET.ExportToDataTable(g)
        Assert.Equal("Bob", table.Rows(1)("colName"))
        Assert.Equal("1234.5", table.Rows(1)("colAmount"))

        g.Rows(0).Cells(1).Value = Nothing
        Dim rs As ADODB.Recordset = TELTANORGridNET.CreateRecordsetFromDataGrid(g)
        Assert.Equal(3, rs.RecordCount)
        Assert.Equal(ADODB.DataTypeEnum.adCurrency, rs.Fields("colAmount").Type)
        Assert.Equal(ADODB.DataTypeEnum.adVarWChar, rs.Fields("colName").Type) ' an unbound text column
        Assert.Equal(12.5D, rs.Fields("colAmount").Value)
        Assert.Equal(DBNull.Value, rs.Fields("colCode").Value) ' the empty cell
        Dim unbound As ADODB.Recordset = TELTANORGridNET.CreateRecordSetFromUnboundGrid(g)
        Assert.Equal("Ann", unbound.Fields("Name").Value)

        Dim startedBefore As Integer = Excel.Application.Started.Count
        TELTANORGridNET.ExportToExcel(g, True, False, True)
        Assert.True(Excel.Application.Started(startedBefore).Workbooks(1).Saved)
        Dim xl As Excel.Worksheet = Sheet(Excel.Application.Started(startedBefore), 1)
        Assert.Equal({"Name", "Code", "Ann", "Cy"}, {xl.Cells(1, 1).Value, xl.Cells(1, 2).Value, xl.Cells(2, 1).Value, xl.Cells(4, 1).Value})

        Using host As New Form With {.ShowInTaskbar = False}
            host.Controls.Add(g)
            host.Show()
            Application.DoEvents()
            Dim bmp As String = _dir & "grid.bmp"
            TELTANORGridNET.ExportToBitmapFile(g, bmp)
            Using saved As New Bitmap(bmp)
                Assert.Equal(g.ClientSize, saved.Size)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExportToFileDropsTheDelimiterFromValuesAndFollowsTheDisplayOrder()
        Dim g As TELTANORGridNET = ThreeRows()
        g.Columns(0).DisplayIndex = 2
        g.Columns(2).DisplayIndex = 0
        g.Columns(1).Visible = False
        g.Rows(0).Cells(0).Value = "Smith, Ann"
        g.SortByColumn(0, SortOrder.Ascending)
        g.ChangeAColumnsBackColor(0, Color.Red) : g.RemoveAColumnsBackColor(0)
        Assert.Equal(g.DefaultCellStyle.BackColor, g.Columns(0).DefaultCellStyle.BackColor)
        Dim txt As String = _dir & "order.txt"
        TELTANORGridNET.ExportToFile(txt, g, True, ",")
        Assert.Equal({"Amount,Name", "1234.5,Bob", "7,Cy", "12.5,Smith Ann"}, File.ReadAllLines(txt))
        Dim plain As New DataGridView With {.AllowUserToAddRows = False}
        plain.Columns.Add("a", "A")
        plain.Rows.Add("x")
        TELTANORGridNET.ExportToFile(txt, plain, True, ",")
        Assert.Equal({"A", "x"}, File.ReadAllLines(txt))
    End Sub

    <Fact>
    Public Sub PrinterClassDrawsATitledPagedGrid()
        Dim g As TELTANORGridNET = NewGrid()
        For i As Integer = 1 To 120
            g.Rows.Add("Row " & i, "C" & i, CDec(i))
        Next
        g.ColumnHeadersDefaultCellStyle.Font = New Font(FontFamily.GenericSansSerif, 24) ' rows keep the grid's font
        Dim doc As New PrintDocument With {.PrintController = New PreviewPrintController()}
        Dim printer As New TELTANORGridNETPrinter(g, doc, True, True, "Grid Title", New Font(FontFamily.GenericSansSerif, 18), Color.Black, True)
        Dim pages As Integer = 0
        AddHandler doc.PrintPage, Sub(s, e)
                                      pages += 1
                                      e.HasMorePages = printer.DrawDataGridView(e.Graphics)
                                  End Sub
        doc.Print()
        Assert.Equal(3, pages) ' 120 rows under an 18-point title on the default printer's page
    End Sub

    ''' <summary>Sets the grid's import columns: Name (required), Amount (numeric, 0 to 1000) and Active (yes/no), or, fixed-length, Kind, Account and Amount.</summary>
    Private Function ImportGrid(fixedLength As Boolean) As TELTANORGridNET
        Dim g As TELTANORGridNET = NewGrid()
        g.ImportColumns = 3
        For i As Integer = 0 To 2
            g.ImportColumnDataName(i) = If(fixedLength, {"Kind", "Acct", "Amount"}, {"Name", "Amount", "Active"})(i)
        Next
        g.ImportColumnRequired(0) = True
        g.ImportColumnType(1) = If(fixedLength, TELTANORGridNET.ColumnImportType.eCITAcctClass, TELTANORGridNET.ColumnImportType.eCITNumeric)
        g.ImportColumnNoDuplicates(0) = Not fixedLength
        g.ImportColumnMaxVal(1) = 1000
        g.ImportColumnType(2) = If(fixedLength, TELTANORGridNET.ColumnImportType.eCITNumeric, TELTANORGridNET.ColumnImportType.eCITBoolean)
        If fixedLength Then
            g.ImportAllowFixedLengthFile = True
            g.ImportFixedLengthFileFilterCol = 0
            g.ImportFixedLengthFileFilter = "D"
            g.ImportProcessEveryAcctLine = True
            For Each c As Integer() In {New Integer() {0, 1, 1, 0}, New Integer() {1, 2, 5, 0}, New Integer() {2, 7, 6, 2}}
                g.ImportColumnFixedLengthPosition(c(0)) = c(1)
                g.ImportColumnFixedLengthSize(c(0)) = c(2)
                g.ImportColumnFixedNumberOfDecimals(c(0)) = c(3)
            Next
        End If
        Return g
    End Function

    ''' <summary>Reads the file in the import dialog in the given format and imports it; returns the lines it rejected.</summary>
    Private Shared Function Import(g As TELTANORGridNET, file As String, format As String, ByRef imported As Boolean) As String()
        Dim rejected As String() = Nothing
        Dim result As Boolean
        g.ImportFileLocation = file
        Drive(Sub() result = g.ImportUserData(),
              [Step]("frmGridImport", Sub(f)
                                          Find(Of ComboBox)(f, "cmbFormat").SelectedItem = format
                                          Find(Of Button)(f, "btnRead").PerformClick()
                                          rejected = Find(Of ListBox)(f, "lstErrors").Items.Cast(Of String).ToArray()
                                          Find(Of Button)(f, "OK_Button").PerformClick()
                                      End Sub))
        imported = result
        Return rejected
    End Function

    <Fact>
    Public Sub ImportsADelimitedFileAndRejectsItsBadRows()
        Dim g As TELTANORGridNET = ImportGrid(False)
        Dim file As String = _dir & "in.csv"
        IO.File.WriteAllLines(file, {"Name,Amount,Active", """Smith, Ann"",12.5,Y", "Bob,abc,N", "Cy,3,yes", ",4,N", "Dee,1001,N", "Cy,5,N", "Eve,6,maybe", "Fay,,no"})
        Dim imported As Boolean
        Dim rejected As String() = Import(g, file, "Comma", imported)
        Assert.True(imported)
        Assert.Equal({"Line 3: Column 1: abc is not a number", "Line 5: Column 0: a value is required", "Line 6: Column 1: 1001 is outside 0 to 1000",
                      "Line 7: Column 0: Cy is already in the data", "Line 8: Column 2: maybe is not yes or no"}, rejected)
        Assert.Equal(3, g.ImportRows)
        Assert.Equal({"Smith, Ann", "12.50", "True"}, {g.ImportGetCellData(0, "Name"), g.ImportGetCellData(0, "Amount"), g.ImportGetCellData(0, "Active")})
        Assert.Equal({"Fay", "", "False"}, {g.ImportGetCellData(2, "Name"), g.ImportGetCellData(2, "Amount"), g.ImportGetCellData(2, "Active")})
    End Sub

    <Fact>
    Public Sub ImportsAFixedLengthFileByPositionFilterAndDecimals()
        Dim g As TELTANORGridNET = ImportGrid(True)
        Dim file As String = _dir & "in.txt"
        IO.File.WriteAllLines(file, {"H2024 HEADER", "D12345000150", "D54321001000", "T00002"})
        g.ImportRemoveHeader = False
        Dim imported As Boolean
        Assert.Empty(Import(g, file, "Fixed length", imported))
        Assert.True(imported)
        Assert.Equal(2, g.ImportRows)
        Assert.Equal({"12345", "1.50", "10.00"}, {g.ImportGetCellData(0, "Acct"), g.ImportGetCellData(0, "Amount"), g.ImportGetCellData(1, "Amount")})

        ' Cancelled: nothing changes and the import reports False.
        Dim result As Boolean = True
        Drive(Sub() result = g.ImportUserData(), [Step]("frmGridImport", Sub(f) Find(Of Button)(f, "Cancel_Button").PerformClick()))
        Assert.False(result)
        Assert.Equal(2, g.ImportRows)
    End Sub
End Class
