Option Explicit On

Imports LorroZo.GUI.Controls
Imports LorroZo.ConstantsAndStructures.GeneralConstants
Imports System.IO

''' <summary>
''' This dialog is configured by SetUpForm, which must be called before it is shown. Every handler
''' depends on the caller form and target it sets.
''' </summary>
Friend Class frmPrintOptions

    Friend Enum PrintTarget
        ToPrinter = 0
        ToWord = 1
        ToExcel = 2
        ToTextFile = 3
        ToPDF = 4
        ToExcelWizard = 5
        ToDataTable = 6
        ToBitmap = 7
    End Enum

    ''' <summary>
    ''' The PDF form is kept between actions and created again only when it is Nothing or disposed.
    ''' </summary>
    Private WithEvents _PDFForm As frmText2PDF 'A form that takes a text file and converts it to PDF

    Private _Target As PrintTarget  'Printer,file
    Private _CallerForm As frmPrintGrid  'Contains the grid

    Friend Event OptionsClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The target of a print operation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    '''
    Friend Property Target() As PrintTarget
        Get
            Return _Target
        End Get
        Set(ByVal Value As PrintTarget)
            _Target = Value
        End Set
    End Property


    ''' <summary>
    ''' Populates the ComboBox with values from 1 to the maximum copies that can be
    ''' taken as specified by the printer
    ''' </summary>
    ''' <remarks></remarks>
    '''
    Private Sub PopulateNoOfCopiesCombo()
        With cmbNoOfCopies
            Dim MaxCopies As Integer, I As Integer

            MaxCopies = Math.Max(1, _CallerForm.grdPrint.getPrinterSettings().MaximumCopies)

            .Items.Clear()
            ' Item I-1 holds the text of I. For example, with MaximumCopies of 3 the items are
            ' "1", "2" and "3", and index 0 selects one copy.
            For I = 1 To MaxCopies
                .Items.Add(CStr(I))
            Next
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Populates the cmbPrinters combo-box with a list of printers installed on this computer
    ''' </summary>
    ''' <remarks></remarks>
    '''
    Private Sub PopulatePrintersCombo()
        Dim PrinterSetup As Printing.PrinterSettings
        Dim PrinterList As Printing.PrinterSettings.StringCollection
        Dim DefaultPrinter As String
        Dim Printer As String
        Dim DefaultPrinterIndex As Integer = 0

        PrinterSetup = _CallerForm.grdPrint.getPrinterSettings()
        PrinterList = Printing.PrinterSettings.InstalledPrinters
        DefaultPrinter = PrinterSetup.DefaultPageSettings.PrinterSettings.PrinterName

        With cmbPrinters
            .Items.Clear()
            For Each Printer In PrinterList
                If Printer = DefaultPrinter Then
                    ' Items.Count is read before the Add, so it equals the index this printer is
                    ' about to get. If the default printer is not in the list, the first printer
                    ' stays selected.
                    DefaultPrinterIndex = .Items.Count
                End If
                .Items.Add(Printer)
            Next

            ' Setting SelectedIndex raises cmbPrinters_SelectedIndexChanged. That handler already
            ' sets PrinterName and rebuilds the duplex and copies combos for the chosen printer.
            .SelectedIndex = DefaultPrinterIndex
        End With

        cmbPrinters.Enabled = True
    End Sub

    ''' <summary>
    ''' If the current printer driver can support duplex printing, then
    ''' enable the Duplex combo and also default the choice to driverdefault
    ''' </summary>
    ''' <remarks></remarks>
    '''
    Private Sub PopulateDuplexCombo()
        Dim PrinterSetup As Printing.PrinterSettings

        PrinterSetup = _CallerForm.grdPrint.getPrinterSettings()

        ' When the printer cannot duplex, the combo is disabled and PerformAction ignores its
        ' value. The selection is reset to "Default" either way.
        cmbDuplex.Enabled = PrinterSetup.CanDuplex
        cmbDuplex.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' SetUpForm() sets the _Target & _CallerForm members and adjusts the controls so that
    ''' only suitable options are available for printing to the specified target.
    ''' </summary>
    ''' <param name="caller"></param>
    ''' <param name="tgt"></param>
    ''' <remarks></remarks>
    '''
    Friend Sub SetUpForm(ByVal caller As frmPrintGrid, ByVal tgt As PrintTarget)

        ' These must be set before anything below, because PopulateList, the Populate*Combo
        ' methods and the event handlers all read _CallerForm.grdPrint.
        _CallerForm = caller
        _Target = tgt

        optPortrait.Checked = True

        'Populate the list box with checked items
        PopulateList()

        'Now set the form options according to the target of the printout
        If tgt = PrintTarget.ToTextFile Then

            Me.Text = "Settings for Create File"
            cmbDelimiter.Enabled = True
            'The last item is in effect the default item
            cmbDelimiter.SelectedIndex = cmbDelimiter.Items.Count - 1
            txtHeading.Text = vbNullString 'No headings required in a file

            txtHeading.Editable = False
            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Enabled = False
            grpOrientation.Enabled = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            chkIncludeHeaders.Enabled = False

        ElseIf tgt = PrintTarget.ToPDF Then

            Me.Text = "Settings for Create PDF"
            cmbDelimiter.Enabled = True
            'The last item is in effect the default item
            cmbDelimiter.SelectedIndex = cmbDelimiter.Items.Count - 1
            txtHeading.Text = vbNullString 'No headings required in a file

            txtHeading.Editable = False
            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Enabled = False
            grpOrientation.Enabled = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            chkIncludeHeaders.Enabled = False

        ElseIf tgt = PrintTarget.ToBitmap Then

            Me.Text = "Settings for Create Bitmap"
            cmbDelimiter.Enabled = False
            cmbDelimiter.SelectedIndex = 0
            txtHeading.Text = vbNullString 'No headings required in a file

            txtHeading.Enabled = False
            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Visible = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            chkIncludeHeaders.Enabled = False

        ElseIf tgt = PrintTarget.ToPrinter Then
            'All settings available in this case

            'First change the form text
            Me.Text = "Settings for Printer"
            cmbDelimiter.Enabled = False
            cmbDelimiter.SelectedIndex = 0
            txtHeading.Text = vbNullString

            txtHeading.Editable = False
            chkPrintGridLines.Checked = True
            chkPrintGridLines.Enabled = True
            lblNoOfCopies.Enabled = True
            grpPrinterSettings.Enabled = True
            grpOrientation.Enabled = True
            btnPreview.Enabled = True
            chkIncludeHeaders.Enabled = False

            ' The printer combo is filled first so the copies and duplex combos are built for the
            ' printer it selects.
            PopulatePrintersCombo()
            PopulateNoOfCopiesCombo()
            PopulateDuplexCombo()

        ElseIf tgt = PrintTarget.ToWord Then
            'All settings for orientation etc are hidden

            Me.Text = "Settings for Open in Word"
            cmbDelimiter.Enabled = False
            cmbDelimiter.SelectedIndex = 0
            txtHeading.Text = vbNullString
            txtHeading.Editable = True

            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Enabled = False
            grpOrientation.Enabled = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            chkIncludeHeaders.Enabled = False

        ElseIf tgt = PrintTarget.ToExcel Then
            Me.Text = "Settings for Open in Excel"
            cmbDelimiter.Enabled = False
            cmbDelimiter.SelectedIndex = 0
            txtHeading.Text = vbNullString

            txtHeading.Editable = False
            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Enabled = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            grpOrientation.Enabled = False
            chkIncludeHeaders.Enabled = True
        ElseIf tgt = PrintTarget.ToExcelWizard Then
            Me.Text = "Settings for Open with Excel Wizard"
            cmbDelimiter.Enabled = False
            cmbDelimiter.SelectedIndex = 0
            txtHeading.Text = vbNullString

            txtHeading.Editable = False
            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Enabled = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            grpOrientation.Enabled = False
            chkIncludeHeaders.Enabled = True
        ElseIf tgt = PrintTarget.ToDataTable Then
            Me.Text = "Settings for Data Table"
            cmbDelimiter.Enabled = False
            cmbDelimiter.SelectedIndex = 0
            txtHeading.Text = vbNullString

            txtHeading.Enabled = False
            chkPrintGridLines.Checked = False
            chkPrintGridLines.Enabled = False
            grpPrinterSettings.Enabled = False
            cmbPrinters.Items.Clear()
            cmbPrinters.Enabled = False
            btnPreview.Enabled = False
            chkIncludeHeaders.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This is where the action occurs. It decides, based on what settings were chosen, what exactly needs to
    ''' be done. It also performs all error checking so we do not need to perform any checking elsewhere. It is a
    ''' potential candidate for spinning off into a thread if the print operation is expected to take a long time. We
    ''' must remember to display an hourglass at such a time
    ''' </summary>
    ''' <param name="target"></param>
    ''' <remarks>
    ''' target - the target of the print action. If Printer then a printer is being prepared
    ''' DataTable : NOT IMPLEMENTED YET
    ''' </remarks>
    '''
    Private Sub PerformAction(ByVal target As PrintTarget)
        Dim PrinterSetup As Printing.PrinterSettings, NoOfCopies As Short
        Dim PrintToWord As Boolean
        Dim ExcelFilePath As String, ExcelDelimiter As String

        If target = PrintTarget.ToPrinter Then

            'We want to prepare a layout for a printer
            PrinterSetup = _CallerForm.grdPrint.getPrinterSettings

            PrinterSetup.PrinterName = cmbPrinters.Text
            ' The items are the strings added in PopulateNoOfCopiesCombo, so "2" converts to 2.
            NoOfCopies = CType(cmbNoOfCopies.SelectedItem, Short)

            If cmbDuplex.Enabled AndAlso cmbDuplex.SelectedIndex > 0 Then
                _CallerForm.grdPrint.JustCalculateNoOfPages = False

                ' Printing.Duplex numbers Simplex as 1, Vertical as 2 and Horizontal as 3,
                ' matching the combo items at indexes 1 to 3. Duplex.Default is -1, not 0, so
                ' index 0 ("Default") is filtered out by the check above and the driver setting is
                ' left alone.
                PrinterSetup.Duplex = CType(cmbDuplex.SelectedIndex, Printing.Duplex)
            End If
            _CallerForm.grdPrint.PrintGrid(txtHeading.Text, optLandscape.Checked, NoOfCopies)

        ElseIf target = PrintTarget.ToWord Then

            'We want to send the table to Word - this will be done with
            'special functions exclusively for Word table interaction
            PrintToWord = True

            If PrintToWord Then
                LorroZo.GUI.Controls.TELTANORGridNET.ExportToWord(_CallerForm.grdPrint, txtHeading.Text, True, True)
            End If

        ElseIf target = PrintTarget.ToExcelWizard Then
            ExcelFilePath = getTextFileName()

            'Check if the user pressed the Cancel button in the SaveFileDialog
            If ExcelFilePath IsNot Nothing Then
                Try
                    ' The last three characters are replaced. For example, "Out.txt" becomes
                    ' "Out.xls".
                    ExcelFilePath = Mid(ExcelFilePath, 1, ExcelFilePath.Length - 3) & "xls"
                    ExcelDelimiter = ControlChars.Tab
                    'Export the grid to a temporary file for Excel import
                    TELTANORGridNET.ExportToFile(ExcelFilePath, _CallerForm.grdPrint, chkIncludeHeaders.Checked, ExcelDelimiter)
                    'Open the file with the Excel Wizard
                    TELTANORGridNET.ExportToExcelWiz(ExcelFilePath)
                Catch e As Exception
                    MsgBox("The file could not be opened in Excel: " & e.Message, MsgBoxStyle.Critical)
                End Try
            End If

        ElseIf target = PrintTarget.ToExcel Then
            'Send the grid to Excel
            LorroZo.GUI.Controls.TELTANORGridNET.ExportToExcelX(_CallerForm.grdPrint, chkIncludeHeaders.Checked)


        ElseIf target = PrintTarget.ToTextFile Then
            Dim FileName As String, DelimiterString As String

            ' A text file always gets a save dialog, even when FileSaveLocation is set.
            FileName = getTextFileName(True)
            If FileName IsNot Nothing Then

                Try
                    DelimiterString = getDelimiter()
                    ' Text and PDF exports always include column headers, which is why
                    ' chkIncludeHeaders is only enabled for the Excel targets.
                    TELTANORGridNET.ExportToFile(FileName, _CallerForm.grdPrint, True, DelimiterString)

                    'Check with the user whether she wants to see it in Notepad
                    If MsgBox("The text file has been created successfully. Do you want to view it?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle)) = MsgBoxResult.Yes Then
                        Dim NotePadProcess As System.Diagnostics.Process = New System.Diagnostics.Process
                        With NotePadProcess
                            ' Starting the process with the file itself as FileName opens it in
                            ' whichever program is associated with its extension.
                            .StartInfo.FileName = FileName
                            .StartInfo.WindowStyle = ProcessWindowStyle.Normal

                            'Now start the process
                            .Start()
                        End With
                    End If
                Catch ex As Exception
                    MsgBox("The text file could not be created or opened: " & ex.Message, MsgBoxStyle.Critical)
                End Try
            End If

        ElseIf target = PrintTarget.ToPDF Then
            'This is the same as TEXTFILE but instead of loading up notepad
            'we simply load up a Text2PDF form


            Dim FileName As String, DelimiterString As String

            ' For PDF, a generated name is used without asking when FileSaveLocation is set.
            FileName = getTextFileName(False)
            If FileName IsNot Nothing Then

                Try
                    DelimiterString = getDelimiter()
                    TELTANORGridNET.ExportToFile(FileName, _CallerForm.grdPrint, True, DelimiterString)

                Catch ex As Exception
                    MsgBox("The file for the PDF could not be created: " & ex.Message, MsgBoxStyle.Critical)
                    Return
                End Try

                'Check if the Text2PDF Form is loaded - it will be set to Nothing
                'if never initialized. It will continue to exist after first loading
                'for as long as the parent form exists
                If _PDFForm Is Nothing Then
                    _PDFForm = New frmText2PDF()
                ElseIf _PDFForm.IsDisposed Then
                    _PDFForm = New frmText2PDF()
                End If

                'Now we are loading up the form,setup the grid file first
                _PDFForm.GridFileLocation = FileName
                ' ShowDialog blocks until the PDF form closes, so the options form is closed only
                ' after that, in OK_Button_Click.
                _PDFForm.ShowDialog(Me)

            End If
        End If
    End Sub
    Private Function getDelimiter() As String
        Dim index As Integer = cmbDelimiter.SelectedIndex
        ' The order must match the cmbDelimiter items None, Comma, Space, Tab. "Tab" writes four
        ' spaces, not a tab character. With no selection (index -1), no delimiter is used.
        Dim delims() As String = {String.Empty, ",", Space(1), Space(4)}
        If index >= 0 Then
            Return delims(index)
        End If

        Return delims(0)
    End Function

    ''' <summary>
    ''' Ask the name of the text file that will be used to dump the GRID contents into.
    ''' The user has setup a default file path in which such files are normally held.
    ''' Then we get the *current* date in YYYYMMDDHHMMSS format and get a name and ask the user
    ''' to rename it.
    ''' </summary>
    ''' <returns>Path of the Text File to be output to</returns>
    ''' <remarks></remarks>
    '''
    Private Function getTextFileName(Optional ByVal alwaysAsk As Boolean = False) As String

        ' With no FileSaveLocation, the user is always asked, starting on the Desktop. With one
        ' set, a name is generated without any dialog unless alwaysAsk is True.
        If _CallerForm.grdPrint.FileSaveLocation Is Nothing Then

            With _CallerForm.fsdSave
                .AddExtension = True
                .Filter = "Text Files(*.txt)|*.txt"
                .DefaultExt = "txt"
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop

                .RestoreDirectory = True
                .SupportMultiDottedExtensions = True

                .CheckPathExists = True

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim CompleteFilePath As String
                    CompleteFilePath = .FileName
                    ' Only names longer than four characters get the extension check. For example,
                    ' "report.csv" becomes "report.csv.txt", while "a.TXT" is kept as it is.
                    If CompleteFilePath.Length <= 4 Then
                        Return CompleteFilePath
                    Else
                        If UCase(CompleteFilePath.Substring(CompleteFilePath.Length - 4, 4)) <> ".TXT" Then
                            CompleteFilePath &= ".txt"
                        End If
                        Return CompleteFilePath
                    End If
                Else
                    Return Nothing
                End If
            End With
        Else
            'Here we have an alternative behaviour : just chuck out a file name and show it in Notepad.
            'The user can always switch off this option provided she does not wish to be bothered
            'with a dialog that says whether she wants to see a generated file in Notepad. After all
            'they probably designed their system to create a lot of files to ensure security
            If alwaysAsk = False Then

                ' FileSaveLocation is joined without a separator, so it must end with one. The
                ' name is "Out" plus 14 digits: a four-digit year, then two digits each for month,
                ' day, hour, minute and second. Two files made in the same second get the same
                ' name.
                Return _
                _CallerForm.grdPrint.FileSaveLocation & "Out" & Format(Now.Year, "0000") & _
                        Format(Now.Month, "00") & Format(Now.Day, "00") & Format(Now.Hour, "00") & _
                        Format(Now.Minute, "00") & Format(Now.Second, "00") & ".txt"
            Else
                With _CallerForm.fsdSave
                    .AddExtension = True
                    .Filter = "Text Files(*.txt)|*.txt"
                    .DefaultExt = "txt"
                    .InitialDirectory = _CallerForm.grdPrint.FileSaveLocation

                    .RestoreDirectory = True
                    .SupportMultiDottedExtensions = True

                    .CheckPathExists = True

                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim CompleteFilePath As String
                        CompleteFilePath = .FileName
                        If CompleteFilePath.Length <= 4 Then
                            Return CompleteFilePath
                        Else
                            If UCase(CompleteFilePath.Substring(CompleteFilePath.Length - 4, 4)) <> ".TXT" Then
                                CompleteFilePath &= ".txt"
                            End If
                            Return CompleteFilePath
                        End If
                    Else
                        Return Nothing
                    End If
                End With
            End If
        End If
    End Function

    Private Sub frmPrintOptions_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The original sender and FormClosedEventArgs are passed on unchanged to listeners.
        RaiseEvent OptionsClosed(sender, e)
    End Sub

    ''' <summary>
    ''' Populates the grid with the columns to be printed.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''
    Private Sub PopulateList()
        Dim CurrentColumn As DataGridViewColumn

        With lstExclude
            .Items.Clear()

            For Each CurrentColumn In _CallerForm.grdPrint.Columns
                ' Every column starts checked, so by default all columns are included.
                .Items.Add(CurrentColumn.HeaderText, True)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Update the Grid. Find out whichever Column is unchecked from the LISTBOX and remember
    ''' that Column name. Then go through the GRID and call the Visible property
    ''' set to FALSE if the Column is unchecked. All this is done in the CALLER form because
    ''' we work with the "mapped" REAL column names there
    ''' </summary>
    ''' <remarks>
    ''' The REAL column names are present in the PopulateGrid of the frmData where
    ''' all mapping takes place. We need to call the necessary property on the GRID there,
    ''' thus making this function redundant
    ''' </remarks>
    '''
    Private Sub UpdateGrid()
        Dim I As Integer, Array(), Printable As Boolean


        If _CallerForm IsNot Nothing Then
            ReDim Array(lstExclude.Items.Count - 1)

            Printable = False
            For I = 0 To lstExclude.Items.Count - 1
                ' Array holds True for each unchecked column, meaning hide it. For example, with
                ' three columns and only the second checked, it is {True, False, True} and
                ' Printable is True.
                Array(I) = Not lstExclude.GetItemChecked(I)

                If Array(I) = False AndAlso Printable = False Then
                    Printable = True
                End If
            Next

            ' Preview is only offered for the printer target.
            If _Target = PrintTarget.ToPrinter Then
                btnPreview.Enabled = Printable
            Else
                btnPreview.Enabled = False
            End If


            ' With every column unchecked, both Continue and Preview are disabled, so nothing can
            ' be output.
            OK_Button.Enabled = Printable

            _CallerForm.ShowHideColumns(Array)
        End If
    End Sub

    '---------------------------------------Bottom bar buttons--------------------------------
    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Dim I As Integer

        For I = 0 To lstExclude.Items.Count - 1
            ' SetItemChecked raises no MouseUp, so UpdateGrid is called explicitly after the loop.
            ' The same applies to the other two buttons.
            lstExclude.SetItemChecked(I, True)
        Next

        UpdateGrid()
    End Sub

    Private Sub btnUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncheckAll.Click
        Dim I As Integer

        For I = 0 To lstExclude.Items.Count - 1
            lstExclude.SetItemChecked(I, False)
        Next

        UpdateGrid()
    End Sub

    Private Sub btnInvertSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInvertSelection.Click
        Dim I As Integer

        For I = 0 To lstExclude.Items.Count - 1
            lstExclude.SetItemChecked(I, Not lstExclude.GetItemChecked(I))
        Next

        UpdateGrid()
    End Sub
    '--------------------------------------Listbox events------------------------------------
    Private Sub lstExclude_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstExclude.MouseUp
        ' MouseUp is used because with CheckOnClick the toggle has already been applied by then,
        ' so GetItemChecked returns the new states.
        UpdateGrid()
    End Sub

    Private Sub chkPrintGridLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintGridLines.CheckedChanged
        ' SetUpForm sets Checked after _Target, so this handler also runs during setup. Only the
        ' printer target changes the grid's lines, and it passes the opposite of the box's state.
        If _Target = PrintTarget.ToPrinter Then
            If chkPrintGridLines.Checked Then
                _CallerForm.grdPrint.ShowHideGridLines(False)
            Else
                _CallerForm.grdPrint.ShowHideGridLines(True)
            End If
        End If
    End Sub

    Private Sub cmbPrinters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrinters.SelectedIndexChanged
        Dim SelectedPrinter As String

        SelectedPrinter = cmbPrinters.SelectedItem.ToString()
        If SelectedPrinter IsNot Nothing Then
            ' The name is set before the duplex and copies combos are rebuilt, because both read
            ' CanDuplex and MaximumCopies from these printer settings.
            _CallerForm.grdPrint.getPrinterSettings().PrinterName = SelectedPrinter
            PopulateDuplexCombo()
            PopulateNoOfCopiesCombo()
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        PerformAction(_Target)
        ' The form closes after the action whatever its outcome. FormClosed then raises
        ' OptionsClosed.
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        'Chuck the form away
        Me.Close()
    End Sub

    ''' <summary>
    ''' Once the prints preview is selected, the option form is hidden and the print preview form (frmPrintDocument)
    ''' is visible
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    '''
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        _CallerForm.grdPrint.PrintPreview(txtHeading.Text, optLandscape.Checked)
    End Sub

    Private Function getNoOfPages() As Integer
        Dim PgSetup As Printing.PrinterSettings

        'Returns the page settings which we then cast as an object
        PgSetup = _CallerForm.grdPrint.getPrinterSettings()

    End Function
End Class
