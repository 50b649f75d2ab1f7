' Prints a DataGridView page by page onto Graphics surfaces supplied by the caller, with one
' DrawDataGridView call per page. The first call measures every column and row and splits the
' visible columns into groups that fit the printable width. Each page then draws an optional page
' number and title, the header for the current column group, and as many rows as fit. When the
' rows run out, the next column group starts again from the first row, so a wide grid prints every
' row for group one and then every row for group two. Progress lives in the shared CurrentRow and
' PageNumber fields and in _ColumnPoint, and the Boolean result tells the caller whether another
' page is needed.
Imports System.Drawing.Printing

Namespace GUI.Controls
''' <summary>
''' A simple printer for DataGridView
''' </summary>
''' <remarks></remarks>
Public Class TELTANORGridNETPrinter
    Dim _TheDataGridView As DataGridView
    Dim _ThePrintDocument As PrintDocument
    Dim _IsCenterOnPage As Boolean
    Dim _IsWithTitle As Boolean
    Dim _TheTitleText As String
    Dim _TheTitleFont As Font
    Dim _TheTitleColor As System.Drawing.Color
    Dim _IsWithPaging As Boolean
    Dim _PageWidth As Integer
    Dim _PageHeight As Integer
    Dim _LeftMargin As Integer
    Dim _TopMargin As Integer
    Dim _RightMargin As Integer
    Dim _BottomMargin As Integer
    Dim _CurrentY As Single
    Dim _RowHeaderHeight As Single
    ''' <summary>
    ''' One height per measured row, appended in Calculate; DrawRows indexes it by grid row number.
    ''' </summary>
    Dim _RowsHeight As New List(Of Single)
    ''' <summary>
    ''' Widest measured text for each grid column, hidden columns included, indexed by column index.
    ''' </summary>
    Dim _ColumnsWidth As New List(Of Single)
    Dim _TheDataGridViewWidth As Single
    ''' <summary>
    ''' Each entry is {first, end} of a column group as grid column indexes, with end exclusive;
    ''' each group is one horizontal slice of the grid.
    ''' </summary>
    Dim _ColumnPoints As New List(Of Integer())
    ''' <summary>
    ''' Summed visible width of each group, used for the header background, the row backgrounds and
    ''' centring.
    ''' </summary>
    Dim _ColumnPointsWidth As New List(Of Single)
    ''' <summary>
    ''' Index of the group being printed; it wraps to 0 after the last group.
    ''' </summary>
    Dim _ColumnPoint As Integer
    ''' <summary>
    ''' Establish the requirements for a simplie printer for DataGridView with under root class : TELTANORGridNETPrinter
    ''' </summary>
    ''' <param name="aDataGridView">data grid control from module : TELTANORGridNET</param>
    ''' <param name="aPrintDocument">actual drawing printer document</param>
    ''' <param name="CenterOnPage">if the grid drawing should be centered on page</param>
    ''' <param name="WithTitle">if the grid drawing should have a title at the top</param>
    ''' <param name="aTitleText">when the grid drawing has title, draw as print</param>
    ''' <param name="aTitleFont">font as style and definition when the grid drawing has title, draw as print</param>
    ''' <param name="aTitleColor">color when the grid drawing has title, draw as print</param>
    ''' <param name="WithPaging">if the grid drawing should have a page number at the top next to title</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aDataGridView As DataGridView,
                   ByVal aPrintDocument As PrintDocument,
                   ByVal CenterOnPage As Boolean,
                   ByVal WithTitle As Boolean,
                   ByVal aTitleText As String,
                   ByVal aTitleFont As Font,
                   ByVal aTitleColor As System.Drawing.Color,
                   ByVal WithPaging As Boolean)
        _TheDataGridView = aDataGridView
        _ThePrintDocument = aPrintDocument
        _IsCenterOnPage = CenterOnPage
        _IsWithTitle = WithTitle
        _TheTitleText = aTitleText
        _TheTitleFont = aTitleFont
        _TheTitleColor = aTitleColor
        _IsWithPaging = WithPaging
        ' PageNumber and CurrentRow are Shared, so constructing any printer resets the progress
        ' kept for every instance.
        PageNumber = 0
        'Width and Height of page
        If Not _ThePrintDocument.DefaultPageSettings.Landscape Then
            _PageWidth = _ThePrintDocument.DefaultPageSettings.PaperSize.Width
            _PageHeight = _ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            ' In landscape the paper's width and height are swapped, so _PageWidth is always the
            ' horizontal extent of the printed page.
            _PageHeight = _ThePrintDocument.DefaultPageSettings.PaperSize.Width
            _PageWidth = _ThePrintDocument.DefaultPageSettings.PaperSize.Height
        End If

        'Margins
        With _ThePrintDocument.DefaultPageSettings.Margins
            _LeftMargin = .Left
            _TopMargin = .Top
            _RightMargin = .Right
            _BottomMargin = .Bottom
        End With

        'First page
        CurrentRow = 0
    End Sub
    ''' <summary>
    ''' Calculate the required drawing width for each columns, the required height for each rows, print from module : TELTANORGridNET as its initial grid control
    ''' </summary>
    ''' <param name="g">actual draw providing io at graphic</param>
    ''' <remarks></remarks>
    Private Sub Calculate(ByVal g As Graphics)
        ' Measurement runs once per instance. After the first call _ColumnPoints is non-empty, so
        ' later pages and later print runs reuse the same widths, heights and groups.
        If PageNumber <> 0 OrElse _ColumnPoints.Count <> 0 Then Exit Sub
        Dim TheSize As SizeF
        Dim TheWidth As Single
        Dim TheFont As Font
        Dim i As Integer, j As Integer, k As Integer
        Dim w As Single, l As Single
        TheSize = New SizeF
        _TheDataGridViewWidth = 0
        For i = 0 To _TheDataGridView.Columns.Count - 1
            'Get caption of columns
            TheFont = _TheDataGridView.ColumnHeadersDefaultCellStyle.Font

            If TheFont.Equals(DBNull.Value) Then
                TheFont = _TheDataGridView.DefaultCellStyle.Font
            End If

            TheSize = g.MeasureString(_TheDataGridView.Columns.Item(i).HeaderText, TheFont)
            TheWidth = TheSize.Width
            ' Overwritten for each column, so every page uses the header height measured for the
            ' last column's caption.
            _RowHeaderHeight = TheSize.Height

            ' This inner loop runs once per column, so _RowsHeight gets Rows.Count entries per
            ' column. DrawRows reads only the first Rows.Count entries, the ones added while
            ' measuring column 0.
            For j = 0 To _TheDataGridView.Rows.Count - 1
                'Calculate height for each rows
                If Not _TheDataGridView.Rows.Item(j).DefaultCellStyle.Font Is Nothing Then
                    TheFont = _TheDataGridView.Rows.Item(j).DefaultCellStyle.Font
                Else
                    TheFont = _TheDataGridView.DefaultCellStyle.Font
                End If
                If TheFont.Equals(DBNull.Value) Then
                    TheFont = _TheDataGridView.DefaultCellStyle.Font
                End If
                ' Row height comes from a fixed sample text in the row's font, which gives one
                ' line's height whatever the cell holds.
                TheSize = g.MeasureString("Anything", TheFont)
                _RowsHeight.Add(TheSize.Height)
                'Calculate the widest cell in this column
                Try
                    ' If this throws, TheSize keeps the sample-text measurement from just above,
                    ' and that width takes part in the widest-cell comparison instead.
                    TheSize = g.MeasureString(_TheDataGridView.Rows.Item(j).Cells(i).EditedFormattedValue.ToString, TheFont)
                Catch TestException As Exception
                End Try
                If TheSize.Width > TheWidth Then TheWidth = TheSize.Width
            Next
            'Add widest column width
            If _TheDataGridView.Columns.Item(i).Visible Then _TheDataGridViewWidth += TheWidth
            _ColumnsWidth.Add(TheWidth)
        Next
        ' j becomes the first visible column and k one past the last visible one; with no visible
        ' column they stay 0 and Columns.Count.
        j = 0
        For i = 0 To _TheDataGridView.Columns.Count - 1
            If _TheDataGridView.Columns.Item(i).Visible Then
                j = i
                Exit For
            End If
        Next
        k = _TheDataGridView.Columns.Count

        For i = _TheDataGridView.Columns.Count - 1 To 0 Step -1
            If _TheDataGridView.Columns.Item(i).Visible Then
                k = i + 1
                Exit For
            End If
        Next
        w = _TheDataGridViewWidth
        l = _PageWidth - (_LeftMargin + _RightMargin)
        ' Greedy split used when the visible width exceeds the printable width l. Columns join the
        ' current group until one would overflow; the group then closes before that column and a
        ' new group starts at it. Example with l = 500 and three visible columns of 200: after
        ' columns 0 and 1 w is 400, and column 2 makes 600, so {0,2} with width 400 is stored. The
        ' last group, {2,3} with width 200, is added after the loop.
        If _TheDataGridViewWidth > l Then
            w = 0
            For i = 0 To _TheDataGridView.Columns.Count - 1
                If _TheDataGridView.Columns.Item(i).Visible Then
                    w += _ColumnsWidth(i)
                    If w > l Then
                        w -= _ColumnsWidth(i)
                        _ColumnPoints.Add(New Integer() {j, k})
                        _ColumnPointsWidth.Add(w)
                        j = i
                        w = _ColumnsWidth(i)
                    End If
                End If
                ' Set on every column, hidden or not, so when a group closes k equals the index of
                ' the overflowing column.
                k = i + 1
            Next
        End If
        _ColumnPoints.Add(New Integer() {j, k})
        _ColumnPointsWidth.Add(w)
        _ColumnPoint = 0
    End Sub
    ''' <summary>
    ''' Draw header of rows the gridControl as per required size from calculation
    ''' </summary>
    ''' <param name="g">actual draw providing io at graphic</param>
    ''' <remarks></remarks>
    Private Sub DrawHeader(ByVal g As Graphics)
        ' Each page starts at the top margin; the page number, title, header and rows then push
        ' _CurrentY down.
        _CurrentY = _TopMargin
        Dim CurrentX As Single
        CurrentX = _LeftMargin
        Dim brush As SolidBrush
        Dim ForeColor As System.Drawing.Color
        Dim Backbrush As SolidBrush
        Dim BackColor As System.Drawing.Color
        Dim pen As Pen
        Dim TheFont As Font
        Dim TheR As RectangleF
        Dim TheSF As StringFormat
        Dim TheWidth As Single
        Dim TheR_Int As Integer

        If _IsWithPaging Then
            ' Counted only when paging is on; the text is drawn right-aligned across the printable
            ' width.
            PageNumber += 1
            Dim thePageNumber As String
            thePageNumber = "Page " & PageNumber.ToString
            Dim sf As New StringFormat
            Dim f As Font
            Dim r As RectangleF
            sf.Trimming = StringTrimming.Word

            sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit _
                Or StringFormatFlags.NoClip

            sf.Alignment = StringAlignment.Far
            f = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            r = New RectangleF(_LeftMargin, _CurrentY, _PageWidth - _RightMargin - _LeftMargin, g.MeasureString(thePageNumber, f).Height)
            g.DrawString(thePageNumber, f, Brushes.Black, r, sf)
            _CurrentY += g.MeasureString(thePageNumber, f).Height
            f.Dispose()
        End If

        If _IsWithTitle Then
            Dim sf As New StringFormat
            Dim r As RectangleF
            sf.Trimming = StringTrimming.Word

            sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit _
                Or StringFormatFlags.NoClip

            If _IsCenterOnPage Then
                sf.Alignment = StringAlignment.Center
            Else
                sf.Alignment = StringAlignment.Near
            End If

            r = New RectangleF(_LeftMargin, _CurrentY, _PageWidth - _RightMargin - _LeftMargin, g.MeasureString(_TheTitleText, _TheTitleFont).Height)
            Using titleBrush As New SolidBrush(_TheTitleColor)
                g.DrawString(_TheTitleText, _TheTitleFont, titleBrush, r, sf)
            End Using
            _CurrentY += g.MeasureString(_TheTitleText, _TheTitleFont).Height
        End If
        If _IsCenterOnPage Then
            ' Centres the current group within the printable width. With a page width of 850,
            ' margins of 100 and a group of 400, X becomes 100 + (850 - 100 - 100 - 400) / 2 =
            ' 225.
            CurrentX = CurrentX + (_PageWidth - _RightMargin - CurrentX - _ColumnPointsWidth(_ColumnPoint)) / 2
        End If

        ForeColor = _TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If ForeColor.IsEmpty Then ForeColor = _TheDataGridView.DefaultCellStyle.ForeColor

        brush = New SolidBrush(ForeColor)
        BackColor = _TheDataGridView.ColumnHeadersDefaultCellStyle.BackColor
        If BackColor.IsEmpty Then BackColor = _TheDataGridView.DefaultCellStyle.BackColor
        Backbrush = New SolidBrush(BackColor)

        pen = New Pen(_TheDataGridView.GridColor, 1)

        TheFont = _TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If TheFont.Equals(DBNull.Value) Then TheFont = _TheDataGridView.DefaultCellStyle.Font
        TheR = New RectangleF(CurrentX, _CurrentY, _ColumnPointsWidth(_ColumnPoint), _RowHeaderHeight)
        g.FillRectangle(Backbrush, TheR)
        'Draw column header
        TheSF = New StringFormat
        TheSF.Trimming = StringTrimming.Word

        TheSF.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit _
                Or StringFormatFlags.NoClip

        For TheR_Int = CInt(_ColumnPoints(_ColumnPoint).GetValue(0)) To CInt(_ColumnPoints(_ColumnPoint).GetValue(1)) - 1
            If _TheDataGridView.Columns.Item(TheR_Int).Visible Then
                TheWidth = _ColumnsWidth(TheR_Int)

                ' DataGridViewContentAlignment names such as TopRight or MiddleCenter are matched
                ' by their text, so only the horizontal part of the alignment is kept.
                If _TheDataGridView.ColumnHeadersDefaultCellStyle.Alignment.ToString.Contains("Right") Then
                    TheSF.Alignment = StringAlignment.Far
                ElseIf _TheDataGridView.ColumnHeadersDefaultCellStyle.Alignment.ToString.Contains("Center") Then
                    TheSF.Alignment = StringAlignment.Center
                Else
                    TheSF.Alignment = StringAlignment.Near
                End If

                TheR = New RectangleF(CurrentX, _CurrentY, TheWidth, _RowHeaderHeight)
                g.DrawString(_TheDataGridView.Columns.Item(TheR_Int).HeaderText, TheFont, brush, TheR, TheSF)

                ' Header cell borders follow RowHeadersBorderStyle, not the column header border
                ' style.
                If _TheDataGridView.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                    g.DrawRectangle(pen, CurrentX, _CurrentY, TheWidth, _RowHeaderHeight)
                End If
                CurrentX += TheWidth
            End If
        Next
        brush.Dispose()
        Backbrush.Dispose()
        pen.Dispose()
        _CurrentY += _RowHeaderHeight
    End Sub
    ''' <summary>
    ''' Draw rows of the grid control as per required height from calculation
    ''' </summary>
    ''' <param name="g">actual draw providing io at graphic</param>
    ''' <returns>if drawing has been completed, resulting in more pages required</returns>
    ''' <remarks></remarks>
    Private Function DrawRows(ByVal g As Graphics) As Boolean
        Dim ThePen As New Pen(_TheDataGridView.GridColor, 1)
        Dim TheFont As Font = Nothing
        Dim ForeColor As System.Drawing.Color
        Dim BackColor As System.Drawing.Color
        Dim brush As SolidBrush
        Dim OddBackbrush As SolidBrush
        Dim EvenBackbrush As SolidBrush
        Dim TheSF As New StringFormat
        Dim CurrentX As Single
        Dim TheWidth As Single
        TheSF.Trimming = StringTrimming.Word

        TheSF.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit

        ' Continues from the row where the previous page stopped, since CurrentRow survives
        ' between calls; hidden rows are passed over but still advance it.
        Do While CurrentRow < _TheDataGridView.Rows.Count
            'Start new page when requested
            If _TheDataGridView.Rows.Item(CurrentRow).Visible Then
                'Get font if defined other wise default
                If Not _TheDataGridView.Rows.Item(CurrentRow).DefaultCellStyle.Font Is Nothing Then
                    TheFont = _TheDataGridView.Rows.Item(CurrentRow).DefaultCellStyle.Font
                    If TheFont.Equals(DBNull.Value) Then
                        TheFont = _TheDataGridView.DefaultCellStyle.Font
                    End If
                Else
                    TheFont = _TheDataGridView.DefaultCellStyle.Font
                End If

                'Get ForeColor and BackColor
                ForeColor = _TheDataGridView.Rows.Item(CurrentRow).DefaultCellStyle.ForeColor
                If ForeColor.IsEmpty Then ForeColor = _TheDataGridView.DefaultCellStyle.ForeColor
                brush = New SolidBrush(ForeColor)

                BackColor = _TheDataGridView.Rows.Item(CurrentRow).DefaultCellStyle.BackColor
                ' A row-level back colour fills the row whatever its position. Otherwise even and
                ' odd rows alternate between the default style and the alternating style.
                If BackColor.IsEmpty Then
                    OddBackbrush = New SolidBrush(_TheDataGridView.DefaultCellStyle.BackColor)
                    EvenBackbrush = New SolidBrush(_TheDataGridView.AlternatingRowsDefaultCellStyle.BackColor)
                Else
                    OddBackbrush = New SolidBrush(BackColor)
                    EvenBackbrush = New SolidBrush(BackColor)
                End If

                'Calculate new X
                CurrentX = _LeftMargin
                If _IsCenterOnPage Then
                    CurrentX = CurrentX + (_PageWidth - _RightMargin - CurrentX - _ColumnPointsWidth(_ColumnPoint)) / 2
                End If

                'Fill background
                Dim TheR As New RectangleF(CurrentX, _CurrentY, _ColumnPointsWidth(_ColumnPoint), _RowsHeight(CurrentRow))
                ' Parity comes from the grid row index, so hidden rows count toward the striping.
                If CurrentRow Mod 2 = 0 Then
                    g.FillRectangle(OddBackbrush, TheR)
                Else
                    g.FillRectangle(EvenBackbrush, TheR)
                End If

                'Draw columns in row that belongs to PrintColumn group
                For TheR_Int As Integer = CInt(_ColumnPoints(_ColumnPoint).GetValue(0)) To CInt(_ColumnPoints(_ColumnPoint).GetValue(1)) - 1
                    If _TheDataGridView.Columns.Item(TheR_Int).Visible Then
                        If _TheDataGridView.Columns.Item(TheR_Int).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            TheSF.Alignment = StringAlignment.Far
                        ElseIf _TheDataGridView.Columns.Item(TheR_Int).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            TheSF.Alignment = StringAlignment.Center
                        Else
                            TheSF.Alignment = StringAlignment.Near
                        End If


                        TheWidth = _ColumnsWidth(TheR_Int)
                        TheR = New RectangleF(CurrentX, _CurrentY, TheWidth, _RowsHeight(CurrentRow))
                        If TheFont Is Nothing Then TheFont = _TheDataGridView.DefaultCellStyle.Font

                        g.DrawString(_TheDataGridView.Rows.Item(CurrentRow).Cells(TheR_Int).EditedFormattedValue.ToString, TheFont, brush, TheR, TheSF)
                        If _TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                            g.DrawRectangle(ThePen, CurrentX, _CurrentY, TheWidth, _RowsHeight(CurrentRow))
                        End If

                        CurrentX = CurrentX + TheWidth
                    End If
                Next
                brush.Dispose()
                OddBackbrush.Dispose()
                EvenBackbrush.Dispose()
                _CurrentY += _RowsHeight(CurrentRow)
                ' The page is full once _CurrentY, measured from the paper's top edge, passes the
                ' page height minus both margins; a height of 1100 with margins of 100 gives 900.
                ' The check runs after the row is drawn, so the last row on a page may reach into
                ' the bottom margin. CurrentRow moves past that row, so the next page starts with
                ' the following one.
                If CInt(_CurrentY) > (_PageHeight - _TopMargin - _BottomMargin) Then
                    CurrentRow += 1
                    Return True
                End If
            End If
            CurrentRow += 1
        Loop
        ' Every row is done for this group, so rows restart at 0 for the next group. False comes
        ' back only after the last group, with _ColumnPoint back at 0 for another run.
        CurrentRow = 0
        _ColumnPoint += 1
        If _ColumnPoint = _ColumnPoints.Count Then
            _ColumnPoint = 0
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Draw DataGridView from class : PrintDataGridView on the grid representing columns and rows that has enable the printing ability
    ''' </summary>
    ''' <param name="g">actual draw providing io at graphic</param>
    ''' <returns>if drawing has been completed, resulting in more pages required</returns>
    ''' <remarks></remarks>
    Public Function DrawDataGridView(ByVal g As Graphics) As Boolean
        ' Any exception is shown in a message box and ends the print by returning False.
        Try
            'Calculation
            Calculate(g)
            'Draw title and header
            DrawHeader(g)
            'Draw rows
            Return DrawRows(g)
        Catch TheException As Exception
            MessageBox.Show("Operation failed: " + TheException.Message.ToString, Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore", 0, Nothing, ContentAlignment.TopLeft)
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Shared by all printer instances and reset by every constructor call.
    ''' </summary>
    Private Shared CurrentRow As Integer
    Private Shared PageNumber As Integer

End Class

End Namespace
