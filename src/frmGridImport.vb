Imports LorroZo.GUI.Controls
Imports System.Globalization
Imports System.IO

''' <summary>
''' The grid's import dialog, reached through its default instance by
''' TELTANORGridNET.ImportUserData, which sets the properties below and calls ShowGridImport. The
''' user picks a delimited or fixed-length file and reads it; each line becomes a row of the grid's
''' import table, converted and checked by the grid's ImportColumn* settings (column i takes field
''' i, or in a fixed-length file the ImportColumnFixedLengthSize characters from the 1-based
''' ImportColumnFixedLengthPosition). A line that fails a check is left out and listed. Import
''' hands the rows to the grid and clears its _ImportCancelled; Cancel leaves the grid as it was.
''' </summary>
Friend Class frmGridImport

    ''' <summary>
    ''' The text of the fixed-length item in cmbFormat; ReadFile compares the chosen item with it to
    ''' pick fixed-length parsing over splitting on a delimiter.
    ''' </summary>
    Private Const FixedLengthFormat As String = "Fixed length"
    ''' <summary>With ReturnFixedLengthFileRow, the whole line of a fixed-length file is kept in this column.</summary>
    Friend Const FixedLengthRowColumn As String = "FixedLengthFileRow"

    ''' <summary>
    ''' Set by ShowGridImport and read by every other method, so ShowGridImport must run before any
    ''' button handler.
    ''' </summary>
    Private _Grid As TELTANORGridNET
    ''' <summary>
    ''' The table from the last Read; OK copies its rows into the grid. It is reset to Nothing on
    ''' each show and on a failed read, and OK stays disabled until it holds at least one row.
    ''' </summary>
    Private _Read As DataTable

    ''' <summary>
    ''' Used only as the browse dialog's starting folder, and only when that folder exists.
    ''' </summary>
    Friend Property FileSaveLocation As String
    Friend Property ImportFileLocation As String
    ''' <summary>
    ''' When True, the grid's existing import rows count in duplicate checks and serial numbering,
    ''' and OK keeps them instead of clearing the table.
    ''' </summary>
    Friend Property ImportAppendData As Boolean
    Friend Property ImportRemoveHeader As Boolean
    ''' <summary>False reads only the first line of each account: later lines repeating an account-class value are passed over.</summary>
    Friend Property ProcessEveryAcctLine As Boolean
    Friend Property AllowFixedLengthFile As Boolean
    ''' <summary>With a column (0 or more), only fixed-length lines whose value there is FixedLengthFileFilter are read.</summary>
    Friend Property FixedLengthFileFilterCol As Integer = -1
    ''' <summary>
    ''' Compared with the trimmed field, so padding in the fixed-length column does not stop a
    ''' match.
    ''' </summary>
    Friend Property FixedLengthFileFilter As String = ""
    Friend Property ReturnFixedLengthFileRow As Boolean

    Friend Sub ShowGridImport(ByVal grid As TELTANORGridNET)
        _Grid = grid
        _Read = Nothing
        txtFile.Text = ImportFileLocation
        chkRemoveHeader.Checked = ImportRemoveHeader
        chkAppendData.Checked = ImportAppendData
        cmbFormat.Items.Clear()
        cmbFormat.Items.AddRange(New Object() {"Comma", "Tab", "Semicolon", "Pipe"})
        If AllowFixedLengthFile Then cmbFormat.Items.Add(FixedLengthFormat)
        ' Selects the last item, which is the fixed-length entry when it was added; otherwise the
        ' next line falls back to Comma at index 0.
        cmbFormat.SelectedIndex = cmbFormat.Items.Count - 1
        If Not AllowFixedLengthFile Then cmbFormat.SelectedIndex = 0
        dgvPreview.DataSource = Nothing
        lstErrors.Items.Clear()
        lblStatus.Text = ""
        ' Stays disabled until a Read produces at least one row.
        OK_Button.Enabled = False
        Me.ShowDialog()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        ofdImport.Filter = "Text Files(*.txt;*.csv)|*.txt;*.csv|All Files(*.*)|*.*"
        If Not String.IsNullOrEmpty(FileSaveLocation) AndAlso Directory.Exists(FileSaveLocation) Then
            ofdImport.InitialDirectory = FileSaveLocation
        End If
        If ofdImport.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = ofdImport.FileName
    End Sub

    Private Sub btnRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRead.Click
        ' The dialog's choices are written back to the properties first, because ReadFile and OK
        ' read the properties rather than the controls.
        ImportFileLocation = txtFile.Text
        ImportRemoveHeader = chkRemoveHeader.Checked
        ImportAppendData = chkAppendData.Checked
        lstErrors.Items.Clear()
        ' Any exception from ReadFile, such as a missing file, becomes one entry in lstErrors and
        ' leaves no table to import.
        Try
            _Read = ReadFile(ImportFileLocation, CStr(cmbFormat.SelectedItem))
        Catch ex As Exception
            _Read = Nothing
            lstErrors.Items.Add(ex.Message)
        End Try
        dgvPreview.DataSource = _Read
        If _Read IsNot Nothing Then
            ' ReadFile adds columns in import-column order, so preview column idx belongs to
            ' import column idx; an extra FixedLengthFileRow column keeps its own name as its
            ' header.
            For idx As Integer = 0 To _Grid.gImportColumns - 1
                dgvPreview.Columns(idx).HeaderText = _Grid.gImportColumnHeader(idx)
                dgvPreview.Columns(idx).Visible = Not _Grid.gImportColumnInvisible(idx)
            Next
        End If
        ' The rejected count is the number of lstErrors entries, so the maximum-rows note or a
        ' read failure is counted as one.
        lblStatus.Text = If(_Read Is Nothing, 0, _Read.Rows.Count) & " rows read, " & lstErrors.Items.Count & " lines rejected"
        OK_Button.Enabled = _Read IsNot Nothing AndAlso _Read.Rows.Count > 0
    End Sub

    ''' <summary>
    ''' Copies by column name into the grid's import table as strings, adding any column that table
    ''' lacks.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Dim target As DataTable = _Grid.gImportDataTable
        ' Clear removes only the rows; the table's columns stay.
        If Not ImportAppendData Then target.Clear()
        For Each col As DataColumn In _Read.Columns
            If Not target.Columns.Contains(col.ColumnName) Then target.Columns.Add(col.ColumnName, GetType(String))
        Next
        For Each row As DataRow In _Read.Rows
            Dim newRow As DataRow = target.NewRow()
            For Each col As DataColumn In _Read.Columns
                newRow(col.ColumnName) = row(col)
            Next
            target.Rows.Add(newRow)
        Next
        ' The table is added to the dataset only when the dataset has no table of that name.
        If Not _Grid.gImportDataset.Tables.Contains(target.TableName) Then _Grid.gImportDataset.Tables.Add(target)
        _Grid._ImportCancelled = False
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the file into a table with one String column per import column, named by its data
    ''' name. Rejected lines go to lstErrors as "Line n: reason".
    ''' </summary>
    Private Function ReadFile(ByVal fileName As String, ByVal format As String) As DataTable
        Dim g As TELTANORGridNET = _Grid
        ' The table takes the grid table's name, which is the name OK later looks up in the grid's
        ' dataset.
        Dim result As New DataTable(g.gImportDataTable.TableName)
        Dim isFixed As Boolean = (format = FixedLengthFormat)
        For idx As Integer = 0 To g.gImportColumns - 1
            result.Columns.Add(g.gImportColumnDataName(idx), GetType(String))
        Next
        ' The extra column comes last, so the last slot of each values array can hold the raw
        ' line.
        If isFixed AndAlso ReturnFixedLengthFileRow Then result.Columns.Add(FixedLengthRowColumn, GetType(String))

        ' Rows already imported count for duplicates and serial numbers when the new ones are added to them.
        Dim earlier As DataTable = If(ImportAppendData, g.gImportDataTable, Nothing)
        ' Offsets serial numbers when appending: with 10 rows already imported, the first new row
        ' gets serial 11.
        Dim earlierCount As Integer = If(earlier Is Nothing, 0, earlier.Rows.Count)
        ' Picks by the format's position in cmbFormat: Comma (0) gives ",", Tab (1) a tab,
        ' Semicolon (2) ";" and Pipe (3) "|". A format not found gives -1, which Math.Max turns
        ' into Comma. The fixed-length position gives no delimiter, but one is never used in that
        ' case.
        Dim delimiter As String = Choose(Math.Max(cmbFormat.Items.IndexOf(format), 0) + 1, ",", vbTab, ";", "|")
        Dim lines As String() = File.ReadAllLines(fileName)

        For lineNo As Integer = 1 To lines.Length
            Dim line As String = lines(lineNo - 1)
            If (lineNo = 1 AndAlso ImportRemoveHeader) OrElse line.Trim = "" Then Continue For
            ' The limit is checked before the line is parsed, so with a maximum of 100 the note
            ' names the first kept line after the 100th kept row, and reading stops there.
            If result.Rows.Count >= g.gImportMaximumRows Then
                lstErrors.Items.Add("Line " & lineNo & ": more than " & g.gImportMaximumRows & " rows; the rest of the file is not read")
                Exit For
            End If

            Dim fields As String()
            Try
                ' A parse failure rejects only this line; reading continues with the next one.
                fields = If(isFixed, FixedFields(line), DelimitedFields(line, delimiter))
            Catch ex As Exception
                lstErrors.Items.Add("Line " & lineNo & ": " & ex.Message)
                Continue For
            End Try
            ' Applies only when the filter column lies within the fields. Lines that fail the
            ' filter are dropped silently, not listed as errors.
            If isFixed AndAlso FixedLengthFileFilterCol >= 0 AndAlso FixedLengthFileFilterCol < fields.Length AndAlso
               fields(FixedLengthFileFilterCol).Trim <> FixedLengthFileFilter Then Continue For

            Dim values(result.Columns.Count - 1) As Object
            Dim problem As String = Nothing
            Dim passOver As Boolean = False
            For idx As Integer = 0 To g.gImportColumns - 1
                ' A line with fewer fields gives "" for the missing ones, so the default and
                ' required rules handle them; extra fields are ignored.
                Dim raw As String = If(idx < fields.Length, fields(idx).Trim, "")
                ' The serial counts only rows kept so far, so rejected or passed-over lines do not
                ' use up a number. ConvertField reports failure through problem, passed ByRef.
                Dim value As String = ConvertField(idx, raw, isFixed, earlierCount + result.Rows.Count + 1, problem)
                If problem IsNot Nothing Then
                    problem = g.gImportColumnHeader(idx) & ": " & problem
                    Exit For
                End If
                ' Duplicates are matched by column position and converted text against rows kept
                ' from this file and, when appending, against earlier rows. An empty value is
                ' never treated as a duplicate.
                If (g.gImportColumnNoDuplicates(idx) OrElse (g.gImportColumnType(idx) = TELTANORGridNET.ColumnImportType.eCITAcctClass AndAlso Not ProcessEveryAcctLine)) _
                   AndAlso value <> "" AndAlso (Holds(result, idx, value) OrElse Holds(earlier, idx, value)) Then
                    ' Only a no-duplicates column without the bypass setting turns a repeat into
                    ' an error; otherwise the line is dropped silently. The loop still checks
                    ' later columns, and a problem found there is listed.
                    If g.gImportColumnNoDuplicates(idx) AndAlso Not g.gImportBypassRowsWithDuplicateData Then
                        problem = g.gImportColumnHeader(idx) & ": " & value & " is already in the data"
                        Exit For
                    End If
                    passOver = True
                End If
                values(idx) = value
            Next
            ' A problem outranks passOver, so a line that is both a repeat and invalid is listed.
            If problem IsNot Nothing Then
                lstErrors.Items.Add("Line " & lineNo & ": " & problem)
            ElseIf Not passOver Then
                If isFixed AndAlso ReturnFixedLengthFileRow Then values(values.Length - 1) = line
                result.Rows.Add(values)
            End If
        Next
        Return result
    End Function

    Private Shared Function Holds(ByVal table As DataTable, ByVal idx As Integer, ByVal value As String) As Boolean
        ' The table is Nothing when not appending. Comparing ToString makes a DBNull cell read as
        ' "".
        If table Is Nothing OrElse idx >= table.Columns.Count Then Return False
        For Each row As DataRow In table.Rows
            If row(idx).ToString = value Then Return True
        Next
        Return False
    End Function

    Private Function FixedFields(ByVal line As String) As String()
        ' One field per import column, taken by position rather than in sequence, so fields may
        ' overlap or leave gaps.
        Dim fields(_Grid.gImportColumns - 1) As String
        For idx As Integer = 0 To fields.Length - 1
            Dim size As Integer = _Grid.gImportColumnFixedLengthSize(idx)
            ' Mid is 1-based and returns a shorter string, or "", past the end of the line rather
            ' than failing. For example, position 5 and size 3 on "ABCDEFGHIJ" give "EFG". A size
            ' of 0 or less gives an empty field, and a position below 1 is treated as 1.
            fields(idx) = If(size > 0, Mid(line, Math.Max(_Grid.gImportColumnFixedLengthPosition(idx), 1), size), "")
        Next
        Return fields
    End Function

    ''' <summary>Splits one line; a field in double quotes may hold the delimiter, and "" inside it is one quote.</summary>
    Private Shared Function DelimitedFields(ByVal line As String, ByVal delimiter As String) As String()
        Using parser As New FileIO.TextFieldParser(New StringReader(line))
            parser.SetDelimiters(delimiter)
            parser.HasFieldsEnclosedInQuotes = True
            Try
                Return parser.ReadFields()
            Catch ex As FileIO.MalformedLineException
                ' Rethrown with a plain message, which ReadFile lists as the line's reason.
                Throw New InvalidDataException("the quotes in the line do not pair up")
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Converts one field by its column's settings; sets problem and returns "" when it fails.
    ''' </summary>
    Private Function ConvertField(ByVal idx As Integer, ByVal raw As String, ByVal isFixed As Boolean,
                                  ByVal serial As Integer, ByRef problem As String) As String
        Dim g As TELTANORGridNET = _Grid
        Dim kind As TELTANORGridNET.ColumnImportType = g.gImportColumnType(idx)
        ' An auto-serial column ignores the file's value and its default, and cannot fail.
        If kind = TELTANORGridNET.ColumnImportType.eCITAutoSerialIndex Then Return CStr(serial)
        ' The default is used only when the trimmed field is empty.
        If raw = "" Then raw = g.gImportColumnDefaultValue(idx)
        ' A value that is still empty skips every type and length check below.
        If raw = "" Then
            If g.gImportColumnRequired(idx) Then problem = "a value is required"
            Return ""
        End If

        Select Case kind
            Case TELTANORGridNET.ColumnImportType.eCITNumeric
                Dim number As Double
                ' NumberStyles.Any in the current culture accepts currency symbols, thousands
                ' separators, parentheses and exponents.
                If Not Double.TryParse(raw, NumberStyles.Any, CultureInfo.CurrentCulture, number) Then
                    problem = raw & " is not a number"
                    Return ""
                End If
                ' Implied decimals: with 2 decimals, a fixed-length "12345" becomes 123.45, while
                ' "123.45" already has a separator and is left alone.
                If isFixed AndAlso g.gImportColumnFixedNumberOfDecimals(idx) > 0 AndAlso Not raw.Contains(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) Then
                    number /= 10 ^ g.gImportColumnFixedNumberOfDecimals(idx)
                End If
                ' The range is checked only when max is above min, so equal limits such as 0 and 0
                ' turn it off. It is checked after scaling.
                If g.gImportColumnMaxVal(idx) > g.gImportColumnMinVal(idx) AndAlso
                   (number < g.gImportColumnMinVal(idx) OrElse number > g.gImportColumnMaxVal(idx)) Then
                    problem = raw & " is outside " & g.gImportColumnMinVal(idx) & " to " & g.gImportColumnMaxVal(idx)
                    Return ""
                End If
                ' The formatted text is what is stored and what later duplicate checks compare.
                Return Microsoft.VisualBasic.Format(number, g.gImportColumnFormat(idx))
            Case TELTANORGridNET.ColumnImportType.eCITBoolean
                ' Matching is case-insensitive, and the stored value is always "True" or "False".
                Select Case raw.ToUpperInvariant()
                    Case "Y", "YES", "T", "TRUE", "1" : Return "True"
                    Case "N", "NO", "F", "FALSE", "0" : Return "False"
                End Select
                problem = raw & " is not yes or no"
                Return ""
            Case TELTANORGridNET.ColumnImportType.eCITAcctClass
                If g.gImportColumnStripAcct(idx) Then
                    ' Keeps only letters, digits and "?", so "12-34 A" becomes "1234A".
                    raw = New String(raw.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "?"c).ToArray())
                End If
        End Select

        ' Numeric and boolean values return earlier, so only other kinds reach the length checks.
        ' These measure the text after stripping, and a failure still returns the text, but the
        ' set problem makes ReadFile reject the line.
        If g.gImportColumnMinLen(idx) > 0 AndAlso raw.Length < g.gImportColumnMinLen(idx) Then
            problem = raw & " is shorter than " & g.gImportColumnMinLen(idx) & " characters"
        ElseIf g.gImportColumnMaxLen(idx) > 0 AndAlso raw.Length > g.gImportColumnMaxLen(idx) Then
            problem = raw & " is longer than " & g.gImportColumnMaxLen(idx) & " characters"
        End If
        Return raw
    End Function

End Class
