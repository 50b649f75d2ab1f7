' This form builds a printable copy of another grid: PopulateGrid copies the visible columns of a
' plain DataGridView or a TELTANORGridNET into grdPrint, with their layout, and turns every cell
' into formatted text. PopulateGrid has to run before any output command, because each toolbar and
' menu handler only passes this form and a target to one shared frmPrintOptions instance and shows
' it modally. When that dialog raises OptionsClosed, every grdPrint column is made visible again,
' so hiding done through ShowHideColumns or HideAllColumns ends with the dialog. CountPages asks
' grdPrint for its page count and reports it.
Imports System.Windows.Forms
Imports LorroZo.TELTANORNetBase
Friend Class frmPrintGrid

    ''' <summary>
    ''' One options dialog is created with this form and reused by every output command; each use
    ''' calls SetUpForm again with a new target, and WithEvents lets OptionsClosed be handled here.
    ''' </summary>
    Private WithEvents _optionsForm As New frmPrintOptions

    ''' <summary>
    ''' Menu items use the same icon keys as the matching toolbar buttons, so both show the same
    ''' images; only the toolbar buttons get tooltips.
    ''' </summary>
    Private Sub SetUpMenu()

        tsmCreateFile.Image = TELTANORGlobal.GetTELTANORIcon("icoCREATE24").ToBitmap
        tsmCreatePDF.Image = TELTANORGlobal.GetTELTANORIcon("icoADOBE24").ToBitmap
        tsmOpenInWord.Image = TELTANORGlobal.GetTELTANORIcon("icoWORD24").ToBitmap
        tsmOpenInExcel.Image = TELTANORGlobal.GetTELTANORIcon("icoEXCEL24").ToBitmap
        tsmOpenWithExcelWizard.Image = TELTANORGlobal.GetTELTANORIcon("icoEXCELWIZ24").ToBitmap
        tsmExit.Image = TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap
        tsmPrint.Image = TELTANORGlobal.GetTELTANORIcon("icoPRINT24").ToBitmap
        tsmCountPages.Image = TELTANORGlobal.GetTELTANORIcon("icoCALC24").ToBitmap

    End Sub

    Private Sub SetUpToolbar()

        ' The shortcut text in these tooltips is only display text, so changing a shortcut
        ' elsewhere means editing these strings as well.
        tsbCreateFile.Image = TELTANORGlobal.GetTELTANORIcon("icoCREATE24").ToBitmap
        tsbCreateFile.ToolTipText = "Create Text File [Ctrl + F4]"
        tsbCreatePDF.Image = TELTANORGlobal.GetTELTANORIcon("icoADOBE24").ToBitmap
        tsbCreatePDF.ToolTipText = "Create PDF [Ctrl + F]"
        tsbOpenInWord.Image = TELTANORGlobal.GetTELTANORIcon("icoWORD24").ToBitmap
        tsbOpenInWord.ToolTipText = "Open in Word [Ctrl + W]"
        tsbOpenInExcel.Image = TELTANORGlobal.GetTELTANORIcon("icoEXCEL24").ToBitmap
        tsbOpenInExcel.ToolTipText = "Open in Excel [Ctrl + X]"
        tsbOpenWithExcelWizard.Image = TELTANORGlobal.GetTELTANORIcon("icoEXCELWIZ24").ToBitmap
        tsbOpenWithExcelWizard.ToolTipText = "Open with Excel Wizard [Ctrl + Z]"
        tsbPrint.Image = TELTANORGlobal.GetTELTANORIcon("icoPRINT24").ToBitmap
        tsbPrint.ToolTipText = "Send to Printer [Ctrl + F11]"
        tsbCountPages.Image = TELTANORGlobal.GetTELTANORIcon("icoCALC24").ToBitmap
        tsbCountPages.ToolTipText = "Count Pages [Ctrl + F2]"

    End Sub

    ''' <summary>
    ''' Counts only visible columns, and returns 0 when Columns is Nothing. This count sets
    ''' grdPrint.ColumnCount and the size of the row buffer, so it must agree with the Visible
    ''' checks in the copy loops.
    ''' </summary>
    Private Function getMothergridColumnCount(motherGrid As GUI.Controls.TELTANORGridNET) As Integer
        Dim intCount As Integer = 0, objColumn As DataGridViewColumn
        If motherGrid.Columns Is Nothing Then
            Return 0
        Else
            For Each objColumn In motherGrid.Columns
                If objColumn.Visible Then
                    intCount += 1
                End If
            Next
            Return intCount
        End If
    End Function

    ''' <summary>
    ''' Overload for a plain DataGridView; a TELTANORGridNET argument binds to the more specific
    ''' overload above.
    ''' </summary>
    Private Function getMothergridColumnCount(motherGrid As DataGridView) As Integer
        Dim intCount As Integer = 0, objColumn As DataGridViewColumn
        If motherGrid.Columns Is Nothing Then
            Return 0
        Else
            For Each objColumn In motherGrid.Columns
                If objColumn.Visible Then
                    intCount += 1
                End If
            Next
            Return intCount
        End If
    End Function

    ''' <summary>
    ''' Copies column layout first, then every source row as an array of strings. A cell that is
    ''' DBNull or fails to convert becomes an empty string.
    ''' </summary>
    Friend Sub PopulateGrid(motherGrid As DataGridView)
        If motherGrid Is Nothing OrElse motherGrid.Rows Is Nothing Then Return
        GUI.Controls.TELTANORGridNET.UpdateDisplayIndices(motherGrid)
        With grdPrint
            ' A blank or whitespace-only save location is replaced by grdPrint's default, while
            ' one that is already set is kept.
            If String.IsNullOrEmpty(Trim(.FileSaveLocation)) Then
                .FileSaveLocation = .GetDefaultFileSaveLocation
            End If
            .AutoSizeRowsMode = motherGrid.AutoSizeRowsMode
            ' Rows are cleared before ColumnCount is reset, so a form reused for another source
            ' starts empty and has exactly as many columns as the source shows.
            .Rows.Clear()
            .ColumnCount = getMothergridColumnCount(motherGrid)
            Dim intCount As Integer = 0, objColumn As DataGridViewColumn
            ' intCount maps the n-th visible source column to grdPrint column n; with columns A
            ' (visible), B (hidden) and C (visible), A goes to 0 and C to 1.
            For Each objColumn In motherGrid.Columns
                If objColumn.Visible Then
                    .Columns(intCount).DisplayIndex = objColumn.DisplayIndex
                    .Columns(intCount).HeaderText = objColumn.HeaderText
                    .Columns(intCount).AutoSizeMode = objColumn.AutoSizeMode
                    .Columns(intCount).DefaultCellStyle = objColumn.DefaultCellStyle

                    intCount += 1
                End If
            Next

            ' One buffer sized to the visible column count is refilled for each row. Every visible
            ' column writes either a value or an empty string, so no slot keeps text from the row
            ' before.
            Dim strTemp(.ColumnCount - 1) As String
            Dim intColumnCount As Integer = 0
            For Each objDataRow As DataGridViewRow In motherGrid.Rows
                intColumnCount = 0
                For Each objColumn In motherGrid.Columns
                    If objColumn.Visible Then
                        ' Widths are reassigned on every row, and with no rows they are never
                        ' copied. A source column at its minimum width gets 120 here instead.
                        .Columns(intColumnCount).Width = objColumn.Width
                        If objColumn.Width = objColumn.MinimumWidth Then
                            .Columns(intColumnCount).Width = 120
                        End If
                        Try
                            ' Branch order decides the format: DBNull gives blank; a format
                            ' containing "HH" or "MM" (case-sensitive) is parsed as a date and
                            ' reformatted; any "N" gives two decimals with a leading digit, so
                            ' 1234.5 in an "N0" column still prints with two decimals; "C2" gives
                            ' two-decimal currency; anything else is plain text.
                            If motherGrid.Item(objColumn.Index, objDataRow.Index).Value Is DBNull.Value Then
                                strTemp(intColumnCount) = ""
                            ElseIf objColumn.DefaultCellStyle.Format.Contains("HH") Or objColumn.DefaultCellStyle.Format.Contains("MM") Then
                                strTemp(intColumnCount) = CDate(motherGrid.Item(objColumn.Index, objDataRow.Index).Value.ToString).ToString(objColumn.DefaultCellStyle.Format)
                            ElseIf objColumn.DefaultCellStyle.Format.Contains("N") Then
                                strTemp(intColumnCount) = FormatNumber(motherGrid.Item(objColumn.Index, objDataRow.Index).Value.ToString, 2, TriState.True)
                            ElseIf objColumn.DefaultCellStyle.Format.Contains("C2") Then
                                strTemp(intColumnCount) = FormatCurrency(motherGrid.Item(objColumn.Index, objDataRow.Index).Value.ToString, 2, TriState.True)
                            Else
                                Dim datevalue As String = motherGrid.Item(objColumn.Index, objDataRow.Index).Value.ToString
                                ' Text that IsDate accepts but that contains a dot, such as "1.5",
                                ' stays as raw text. Accepted text goes through CDate, and
                                ' assigning the result to the String slot gives the date's default
                                ' string form.
                                If IsDate(datevalue.ToString) AndAlso InStr(datevalue.ToString, ".") = 0 Then
                                    strTemp(intColumnCount) = CDate(datevalue.ToString)
                                Else
                                    strTemp(intColumnCount) = datevalue.ToString
                                End If
                            End If
                        Catch ex As Exception
                            strTemp(intColumnCount) = ""
                        Finally
                            intColumnCount += 1
                        End Try
                    End If
                Next
                .AddRow(strTemp)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Works like the DataGridView overload with these differences: the save location is always
    ''' taken from the source, cells are read through GetCellValue, widths are copied only from the
    ''' first row, the format checks are finer, and a failed conversion falls back to the raw text
    ''' instead of blank.
    ''' </summary>
    Friend Sub PopulateGrid(motherGrid As GUI.Controls.TELTANORGridNET)
        If motherGrid Is Nothing OrElse motherGrid.Rows Is Nothing Then Return
        motherGrid.UpdateDisplayIndices()

        With grdPrint
            .AutoSizeRowsMode = motherGrid.AutoSizeRowsMode
            .FileSaveLocation = motherGrid.FileSaveLocation
            .Rows.Clear()
            .ColumnCount = getMothergridColumnCount(motherGrid)
            Dim intCount As Integer = 0, objColumn As DataGridViewColumn
            For Each objColumn In motherGrid.Columns
                If objColumn.Visible Then
                    .Columns(intCount).DisplayIndex = objColumn.DisplayIndex
                    .Columns(intCount).HeaderText = objColumn.HeaderText
                    .Columns(intCount).AutoSizeMode = objColumn.AutoSizeMode
                    .Columns(intCount).DefaultCellStyle = objColumn.DefaultCellStyle

                    intCount += 1
                End If
            Next
            Dim strTemp(.ColumnCount - 1) As String
            Dim intColumnCount As Integer = 0
            Dim strFormat As String = ""
            Dim objItem As Object = Nothing
            ' Holds column references by index, and Visible and Width are read from it; the format
            ' string is still read through motherGrid.Columns.
            Dim colMotherColumns(motherGrid.ColumnCount - 1) As DataGridViewColumn
            For intBigLoop As Integer = 0 To motherGrid.ColumnCount - 1
                colMotherColumns(intBigLoop) = motherGrid.Columns(intBigLoop)
            Next

            For intBigLoop As Integer = 0 To motherGrid.RowCount - 1
                intColumnCount = 0
                For intLittleLoop As Integer = 0 To motherGrid.ColumnCount - 1
                    Try
                        If colMotherColumns(intLittleLoop).Visible Then
                            ' Widths are set only on row 0, so with zero source rows grdPrint
                            ' keeps its default widths.
                            If intBigLoop = 0 Then
                                .Columns(intColumnCount).Width = colMotherColumns(intLittleLoop).Width
                                If colMotherColumns(intLittleLoop).Width = colMotherColumns(intLittleLoop).MinimumWidth Then
                                    .Columns(intColumnCount).Width = 120
                                End If
                            End If
                            ' GetCellValue takes the column index first and then the row. The slot
                            ' is reset to "" so that a Nothing value prints blank.
                            objItem = motherGrid.GetCellValue(intLittleLoop, intBigLoop)
                            strTemp(intColumnCount) = ""
                            If Not objItem Is DBNull.Value Then
                                strFormat = motherGrid.Columns(intLittleLoop).DefaultCellStyle.Format
                                ' The checks run in order: date, "N4", "N2", any other "N", "C4",
                                ' "C2", then plain text. "N4" and "N2" must come before the bare
                                ' "N" test, because that test would match them and drop the extra
                                ' decimals. Each branch jumps to Catch_Exception, so only the
                                ' first match applies.
                                If strFormat.Contains("HH") Or strFormat.Contains("MM") Then
                                    Try
                                        ' If conversion fails, the cell keeps its raw text; for
                                        ' example "abc" in an "N2" column prints as "abc".
                                        strTemp(intColumnCount) = CDate(objItem.ToString).ToString(motherGrid.Columns(intLittleLoop).DefaultCellStyle.Format)
                                    Catch ex As Exception
                                        If Not objItem Is Nothing Then
                                            strTemp(intColumnCount) = objItem.ToString
                                        End If
                                    End Try
                                    GoTo Catch_Exception
                                End If
                                If strFormat.Contains("N4") Then
                                    Try
                                        strTemp(intColumnCount) = FormatNumber(objItem.ToString, 4, TriState.True)
                                    Catch ex As Exception
                                        If Not objItem Is Nothing Then
                                            strTemp(intColumnCount) = objItem.ToString
                                        End If
                                    End Try
                                    GoTo Catch_Exception
                                End If
                                If strFormat.Contains("N2") Then
                                    Try
                                        strTemp(intColumnCount) = FormatNumber(objItem.ToString, 2, TriState.True)
                                    Catch ex As Exception
                                        If Not objItem Is Nothing Then
                                            strTemp(intColumnCount) = objItem.ToString
                                        End If
                                    End Try
                                    GoTo Catch_Exception
                                End If
                                If strFormat.Contains("N") Then
                                    Try
                                        strTemp(intColumnCount) = FormatNumber(objItem.ToString, 2, TriState.True)
                                    Catch ex As Exception
                                        If Not objItem Is Nothing Then
                                            strTemp(intColumnCount) = objItem.ToString
                                        End If
                                    End Try
                                    GoTo Catch_Exception
                                End If
                                ' A currency format other than "C4" or "C2", such as "C3", falls
                                ' through to the plain-text branch below.
                                If strFormat.Contains("C4") Then
                                    Try
                                        strTemp(intColumnCount) = FormatCurrency(objItem.ToString, 4, TriState.True)
                                    Catch ex As Exception
                                        If Not objItem Is Nothing Then
                                            strTemp(intColumnCount) = objItem.ToString
                                        End If
                                    End Try
                                    GoTo Catch_Exception
                                End If
                                If strFormat.Contains("C2") Then
                                    Try
                                        strTemp(intColumnCount) = FormatCurrency(objItem.ToString, 2, TriState.True)
                                    Catch ex As Exception
                                        If Not objItem Is Nothing Then
                                            strTemp(intColumnCount) = objItem.ToString
                                        End If
                                    End Try
                                    GoTo Catch_Exception
                                End If
                                If Not objItem Is Nothing Then
                                    If IsDate(objItem.ToString) AndAlso InStr(objItem.ToString, ".") = 0 Then
                                        strTemp(intColumnCount) = CDate(objItem.ToString)
                                    Else
                                        strTemp(intColumnCount) = objItem.ToString
                                    End If
                                End If
                            End If
' This label is only the jump target after a matched format branch, not part of the outer Catch;
' it advances to the next visible output column.
Catch_Exception:
                            intColumnCount += 1
                        End If
                    Catch ex As Exception
                        strTemp(intColumnCount) = ""
                        intColumnCount += 1
                    End Try
                Next

                .AddRow(strTemp)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Pass in a true (hide) or false (show) value for each column.
    ''' </summary>
    Friend Sub ShowHideColumns(OnOff() As Boolean)
        ' Element i of OnOff controls grdPrint column i by index, not by display order, and True
        ' hides the column. A shorter array leaves the remaining columns unchanged, and a longer
        ' one fails at the first index past the last column.
        Dim i As Integer = 0
        For Each hide As Boolean In OnOff
            grdPrint.Columns(i).Visible = Not hide
            i += 1
        Next
    End Sub

    Friend Sub ShowAllColumns()
        For Each objColumn As DataGridViewColumn In grdPrint.Columns
            objColumn.Visible = True
        Next
    End Sub

    Friend Sub HideAllColumns()
        For Each objColumn As DataGridViewColumn In grdPrint.Columns
            objColumn.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Restoring visibility once the dialog closes means the next command starts with every column
    ''' shown.
    ''' </summary>
    Private Sub _optionsForm_OptionsClosed(sender As Object, e As EventArgs) Handles _optionsForm.OptionsClosed
        ShowAllColumns()
    End Sub

    Private Sub tsbPrint_Click(sender As Object, e As EventArgs) Handles tsbPrint.Click
        ' Each output handler only sets the target and shows the dialog modally, so this handler
        ' does not return until the dialog closes. The menu and toolbar handlers for the same
        ' target are identical.
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToPrinter)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsbOpenInWord_Click(sender As Object, e As EventArgs) Handles tsbOpenInWord.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToWord)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsbOpenInExcel_Click(sender As Object, e As EventArgs) Handles tsbOpenInExcel.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToExcel)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsbCreateFile_Click(sender As Object, e As EventArgs) Handles tsbCreateFile.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToTextFile)
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Icons and tooltips are assigned once for each form instance, when it loads.
    ''' </summary>
    Private Sub frmPrintGrid_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetUpMenu()
        SetUpToolbar()
    End Sub

    Private Sub tsbCountPages_Click(sender As Object, e As EventArgs) Handles tsbCountPages.Click
        CountPages()
    End Sub

    Private Sub tsmPrint_Click(sender As Object, e As EventArgs) Handles tsmPrint.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToPrinter)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsmCreateFile_Click(sender As Object, e As EventArgs) Handles tsmCreateFile.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToTextFile)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsbCreatePDF_Click(sender As Object, e As EventArgs) Handles tsbCreatePDF.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToPDF)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsmCreatePDF_Click(sender As Object, e As EventArgs) Handles tsmCreatePDF.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToPDF)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsmOpenInWord_Click(sender As Object, e As EventArgs) Handles tsmOpenInWord.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToWord)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsmOpenInExcel_Click(sender As Object, e As EventArgs) Handles tsmOpenInExcel.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToExcel)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsbOpenWithExcelWizard_Click(sender As Object, e As EventArgs) Handles tsbOpenWithExcelWizard.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToExcelWizard)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsmOpenWithExcelWizard_Click(sender As Object, e As EventArgs) Handles tsmOpenWithExcelWizard.Click
        With _optionsForm
            .SetUpForm(Me, frmPrintOptions.PrintTarget.ToExcelWizard)
            .ShowDialog()
        End With
    End Sub

    Private Sub tsmCountPages_Click(sender As Object, e As EventArgs) Handles tsmCountPages.Click
        CountPages()
    End Sub

    ''' <summary>
    ''' Me.Activate() runs after the page calculation and before the message box, bringing this form
    ''' forward so the box appears over it.
    ''' </summary>
    Private Sub CountPages()
        Dim intPageCount As Integer = grdPrint.CalculatePageCount(True)
        Me.Activate()
        MsgBox("The number of pages to be printed is: " & intPageCount)
    End Sub

    Private Sub tsmExit_Click(sender As Object, e As EventArgs) Handles tsmExit.Click
        Me.Close()
    End Sub

    Private Sub grdPrint_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdPrint.DataError
        ' Handling DataError stops the grid's default error dialog. Setting Cancel abandons the
        ' operation that raised the error, such as a cell text that the copied cell style cannot
        ' convert.
        e.Cancel = True
    End Sub

End Class
