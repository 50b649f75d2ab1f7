Imports System.Reflection
Imports LorroZo.GUI.Controls
Imports E = LorroZo.ConstantsAndStructures.TELTANOREnumerations

''' <summary>
''' Tests the library's WinForms controls by placing them on a real form and raising their protected
''' On... handlers the way window messages would. Each test then checks properties, layout or
''' rendered pixels. Host builds a 500x400 form, adds the controls, shows it and calls Pump before
''' returning it. This means every control has a handle and a parent before the test touches it.
''' Shot renders one control into a bitmap of its own size, so a pixel's coordinates are control
''' coordinates. Each test disposes its form with Using.
''' </summary>
Public Class ControlsTests

    ' Raises a control's protected On... event method, as the window would on a key or mouse message.
    Private Shared Sub Fire(c As Control, name As String, args As EventArgs)
        ' GetMethod matches the argument's runtime type exactly, so a MouseEventArgs selects
        ' OnMouseDown(MouseEventArgs). If no overload takes that exact type, GetMethod returns
        ' Nothing and the Invoke call fails with a NullReferenceException. An exception thrown
        ' inside the handler reaches the test wrapped in a TargetInvocationException.
        c.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(c, {args})
    End Sub

    Private Shared Function Host(ParamArray cs As Control()) As Form
        ' With a manual start position, the form stays at its Location instead of being placed by
        ' Windows. The 500x400 size leaves room for controls placed at x 200 and for captions to
        ' their left.
        Dim f As New Form With {.Size = New Size(500, 400), .StartPosition = FormStartPosition.Manual}
        f.Controls.AddRange(cs)
        ' The form is shown before the controls are returned, so they already have window handles
        ' and a visible parent when the test starts firing events.
        f.Show() : Pump()
        Return f
    End Function

    Private Shared Function Shot(c As Control) As Bitmap
        Dim b As New Bitmap(c.Width, c.Height)
        ' The bitmap has exactly the control's size and drawing starts at (0,0), so the whole
        ' control is captured with no offset.
        c.DrawToBitmap(b, New Rectangle(0, 0, c.Width, c.Height))
        Return b
    End Function

    <Fact>
    Public Sub PanelPaintsVerticalGradientRoundCornersAndResizesByMouse()
        ' The 120x100 panel fades from red at the top to blue at the bottom. All corners are
        ' rounded with curvature 20, and the south-east resize grip is on.
        Dim p As New TELTANORPanel With {.Size = New Size(120, 100), .BackColor = Color.Red, .BackColor2 = Color.Blue,
            .GradientMode = LinearGradientMode.Vertical, .CurveMode = CornerCurveMode.All, .Curvature = 20, .ResizeSE = True}
        Using f = Host(p)
            Dim b = Shot(p)
            ' Rows 3 and 96 are near the top and bottom edges but at the middle column, clear of
            ' the rounded corners. The top pixel should lean red and the bottom pixel blue.
            Dim top = b.GetPixel(60, 3), bottom = b.GetPixel(60, 96)
            Assert.True(top.R > top.B AndAlso bottom.B > bottom.R, $"top {top} bottom {bottom}")
            Assert.Equal(b.GetPixel(60, 3), b.GetPixel(20, 3)) ' the gradient runs down, not across
            ' Pixel (0,0) lies outside a corner curved by 20, so it must not match the gradient
            ' colour painted on the same row further in.
            Assert.NotEqual(b.GetPixel(60, 3).ToArgb(), b.GetPixel(0, 0).ToArgb()) ' corner left unpainted
            ' (115,95) is 5 pixels inside the bottom-right corner of the 120x100 panel, on the
            ' south-east grip.
            Fire(p, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 115, 95, 0))
            ' The drag moves +30 in both directions, from (115,95) to (145,125), so the panel
            ' should grow from 120x100 to 150x130.
            Fire(p, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 145, 125, 0))
            Fire(p, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 145, 125, 0))
            Assert.Equal(New Size(150, 130), p.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ComboBoxKeepsTagsGrowsHoldsReadOnlyAndPlacesCaption()
        ' The combo box is placed at x 200 with a width of 60, so its right edge is 260. The grow
        ' mode lets it widen over its caption.
        Dim c As New TELTANORComboBox With {.Name = "cmb", .Location = New Point(200, 50), .Width = 60,
            .GrowToFit = E.TELTANORControlGrowToFitSpecs.teltanorControlGrowOverAssociateLabel}
        Using f = Host(c)
            ' Each item is stored with a tag. The second text is too long for 60 pixels, which is
            ' what the drop-down growth reacts to.
            c.AddItem("One", 1) : c.AddItem("A much longer second item", 2)
            ' ListItemTag(1) returns the second item's tag, 2. ContainsTag("1") finds the integer
            ' tag 1 even though it is passed as text.
            Assert.Equal(2, c.ListItemTag(1)) : Assert.True(c.ContainsTag("1"))
            c.HasAssociateLabel = True : c.AssociateLabelText = "Pick:"
            ' Once shown, the caption label belongs to the form and sits entirely left of the
            ' combo box.
            c.ShowAssociateLabel()
            Assert.Same(f, c.AssociateLabel.Parent)
            Assert.True(c.AssociateLabel.Right <= c.Left)
            Dim caption = c.AssociateLabel.Bounds
            ' Raising OnDropDown widens the box. The right edge stays at 260, so the extra width
            ' extends to the left, over the caption.
            Fire(c, "OnDropDown", EventArgs.Empty)
            Assert.True(c.Width > 60 AndAlso c.Right = 260, $"grown to {c.Bounds}")
            Assert.Equal(caption, c.AssociateLabel.Bounds) ' grown over its caption, which stays put
            c.SelectedIndex = 0
            ' Making the box non-editable turns its back colour LemonChiffon. A Down key is then
            ' suppressed, so the selection cannot be changed from the keyboard.
            c.Editable = False
            Assert.Equal(Color.LemonChiffon, c.BackColor)
            Dim k As New KeyEventArgs(Keys.Down)
            Fire(c, "OnKeyDown", k)
            Assert.True(k.SuppressKeyPress)
            ' Adding an item with a Nothing tag, or a Nothing item, is accepted. The next lookups
            ' for tag "3" and item 3 still find nothing.
            c.AddItem("No tag", CObj(Nothing)) : c.AddItem(CObj(Nothing))
            Assert.False(c.ContainsTag("3")) : Assert.False(c.ContainsItem(CObj(3)))
            Assert.Equal("abc", (New SharedClasses.TELTANORListItem With {.ListItemObject = "abc"}).ToString)
            ' After the caption is switched off, changing its position must not attach it to the
            ' form again.
            c.HasAssociateLabel = False
            c.AssociateLabelPosition = E.TELTANORCaptionlabelPosition.teltanorLabelRightOfCntrol
            Assert.Null(c.AssociateLabel.Parent) ' switched off, it stays off
        End Using
        Dim d As New TELTANORComboBox With {.Location = New Point(200, 50), .HasAssociateLabel = True, .AssociateLabelText = "Pick:"}
        Dim t As New TELTANORTextBox With {.Location = New Point(200, 90), .HasAssociateLabel = True, .AssociateLabelText = "Qty"}
        Dim p As New TELTANORDateTimePicker With {.Location = New Point(200, 130)}
        Using f As New Form With {.StartPosition = FormStartPosition.Manual}
            f.Controls.AddRange({d, t, p})
            ' ShowDialog blocks, so the timer is started first. Every 200 ms it sets DialogResult,
            ' which ends whichever modal loop is running. A form closed after ShowDialog is
            ' hidden, not disposed, so the same form can be shown again with new handles.
            Dim tm As New Timer With {.Interval = 200}
            AddHandler tm.Tick, Sub() f.DialogResult = DialogResult.OK
            tm.Start() : f.ShowDialog() : f.ShowDialog() : tm.Dispose() ' a dialog shown twice keeps its captions and the date entry box
            Assert.Same(f, d.AssociateLabel.Parent) : Assert.False(d.AssociateLabel.IsDisposed)
            Assert.Same(f, t.AssociateLabel.Parent) : Assert.False(t.AssociateLabel.IsDisposed)
            Assert.Same(f, p.MaskedTB.Parent) : Assert.False(p.MaskedTB.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub DatePickerTakesTypedDatesInEachFormatAndAppliesBadDateRules()
        Dim d As New TELTANORDateTimePicker With {.Location = New Point(10, 10)}
        Dim other As New TextBox With {.Location = New Point(10, 60)}
        Using f = Host(d, other)
            ' Each format writes 15 March 2024 into the mask. The mask must be complete, and the
            ' on-screen text must parse back to the same date.
            For Each fmt In {E.TELTANORDateTimeFormat.MM_DD_YYYY, E.TELTANORDateTimeFormat.MM_DD_YY, E.TELTANORDateTimeFormat.yyyy_MM_dd}
                d.DateTimeFormat = fmt
                d.Value = New Date(2024, 3, 15)
                Assert.True(d.MaskedTB.MaskCompleted, $"{fmt}: {d.ValueOnScreen}")
                Assert.Equal(New Date(2024, 3, 15), d.DateOnScreen)
            Next
            d.DateTimeFormat = E.TELTANORDateTimeFormat.MM_DD_YYYY
            ' Typed text is only taken as the value when validation runs, which ValidateChildren
            ' triggers.
            d.MaskedTB.Text = "07/04/2023" : f.ValidateChildren()
            Assert.Equal(New Date(2023, 7, 4), d.Value)
            ' Month 13 and day 45 do not form a date. Under the default rule the previous value
            ' stays and the box is emptied; separators are stripped before the text is compared.
            d.MaskedTB.Text = "13/45/2023" : f.ValidateChildren()
            Assert.Equal(New Date(2023, 7, 4), d.Value) ' no overwrite
            Assert.Equal("", d.MaskedTB.Text.Replace("/", "").Trim())
            d.DateOnError = E.TELTANORDateOnErrorSpecs.BadDateToToday
            d.MaskedTB.Text = "13/45/2023" : f.ValidateChildren()
            ' Only the date part is compared, because the value set on a bad date may carry a time
            ' of day.
            Assert.Equal(Date.Today, d.Value.Date)
            d.DateOnError = E.TELTANORDateOnErrorSpecs.BadDateToBlank
            d.MaskedTB.Text = "13/45/2023" : f.ValidateChildren()
            ' The blank rule puts ZERO_DATE on screen instead of keeping the old date.
            Assert.Equal(TELTANORDateTimePicker.ZERO_DATE, d.DateOnScreen)
            d.DateTimeFormat = E.TELTANORDateTimeFormat.DD_MM_YY
            ' In DD_MM_YY the first field is the day, so "25/03/2024 10:30" becomes 25 March 2024
            ' at 10:30.
            d.MaskedTB.Text = "25/03/2024 10:30" : f.ValidateChildren()
            Assert.Equal(New Date(2024, 3, 25, 10, 30, 0), d.Value)
            d.DateTimeFormat = E.TELTANORDateTimeFormat.yy_MM_dd
            ' In yy_MM_dd, "24/03/16" is read year first, giving 16 March 2024.
            d.MaskedTB.Text = "24/03/16" : f.ValidateChildren()
            Assert.Equal(New Date(2024, 3, 16), d.Value)
            ' Making the masked box the form's active control gives it focus, which sets the focus
            ' colour.
            f.ActiveControl = d.MaskedTB
            Assert.Equal(Color.FromArgb(&HFFF0F8FF).ToArgb(), d.MaskedTB.BackColor.ToArgb()) ' the focus colour
            d.Editable = False
            Assert.True(d.MaskedTB.ReadOnly)
            ' Changing BackColorOnUnEditable while the control is read-only repaints the masked
            ' box at once.
            d.BackColorOnUnEditable = Color.Pink
            Assert.Equal(Color.Pink, d.MaskedTB.BackColor)
            ' The static formatter gives MM/dd/yyyy text for a real date and an empty string for
            ' ZERO_DATE.
            Assert.Equal("03/15/2024", TELTANORDateTimePicker.GetDateInTELTANORStandardFormat(New Date(2024, 3, 15), True))
            Assert.Equal("", TELTANORDateTimePicker.GetDateInTELTANORStandardFormat(TELTANORDateTimePicker.ZERO_DATE, True))
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxShowsCaptionColoursFocusAndLimitsContent()
        ' The text box accepts only integers, forces upper case, and has a caption placed below
        ' it.
        Dim t As New TELTANORTextBox With {.Name = "txt", .Location = New Point(150, 20), .ContentSpec = E.TELTANORTextSpec.INTEGER,
            .HasAssociateLabel = True, .AssociateLabelText = "Qty", .AssociateLabelPosition = E.TELTANORCaptionlabelPosition.below, .EnforceUpperCase = True}
        Using f = Host(t)
            Assert.Same(f, t.AssociateLabel.Parent)
            ' A caption placed below starts exactly at the text box's bottom edge, with no gap.
            Assert.Equal(t.Bottom, t.AssociateLabel.Top)
            Dim k As New KeyPressEventArgs("x"c)
            ' A letter is marked Handled and so dropped under the INTEGER spec. A digit is let
            ' through.
            Fire(t, "OnKeyPress", k) : Assert.True(k.Handled)
            k = New KeyPressEventArgs("7"c)
            Fire(t, "OnKeyPress", k) : Assert.False(k.Handled)
            Assert.Equal(CharacterCasing.Upper, t.CharacterCasing)
            Fire(t, "OnEnter", EventArgs.Empty)
            Assert.Equal(t.BackColorOnFocus, t.BackColor)
            Dim l = t.AssociateLabel, s As New Bitmap(4, l.Height)
            ' The frame is drawn on the form just left of the caption, outside the label's bounds.
            ' The test therefore reads real screen pixels: a 4-pixel strip from l.Left - 4,
            ' converted to screen points through the form. The form must be visible and uncovered
            ' for this to work.
            Using g = Graphics.FromImage(s) : g.CopyFromScreen(f.PointToScreen(New Point(l.Left - 4, l.Top)), Point.Empty, s.Size) : End Using
            Assert.Equal(l.OnFocusForeColor, l.ForeColor) ' caption coloured and framed just left of it
            ' At least one of the 4 columns, sampled at the caption's mid height, must carry the
            ' border colour.
            Assert.True(Enumerable.Range(0, 4).Any(Function(x) s.GetPixel(x, l.Height \ 2).ToArgb() = l.BorderColor.ToArgb()), "no border")
            Fire(t, "OnLeave", EventArgs.Empty)
            Assert.Equal(Color.White.ToArgb(), t.BackColor.ToArgb())
            t.Editable = False
            Assert.True(t.ReadOnly) : Assert.Equal(t.BackColorOnUnEditable, t.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxListPickListFillsCodeAndRejectsUnknownCode()
        ' With ValidateCode on, a code that is not in the list is cleared when the control loses
        ' focus.
        Dim l As New TELTANORTextBoxList With {.Name = "lst", .Location = New Point(10, 10), .ValidateCode = True}
        Using f = Host(l)
            l.Add("A", "Alpha") : l.Add("B", "Beta")
            l.Focus()
            ' Enter down and up open the pick list. It is added to the form as a panel named
            ' "pnl_" plus the control's name.
            Fire(l, "OnKeyDown", New KeyEventArgs(Keys.Enter)) ' opens the list
            Fire(l, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            Assert.True(f.Controls.ContainsKey("pnl_lst"))
            ' Two Down key-ups move the highlight to the second row, so Enter takes code "B".
            Fire(l, "OnKeyUp", New KeyEventArgs(Keys.Down))
            Fire(l, "OnKeyUp", New KeyEventArgs(Keys.Down))
            Fire(l, "OnKeyDown", New KeyEventArgs(Keys.Enter)) ' takes the row and closes
            Assert.Equal("B", l.Text)
            ' "Z" was never added, so leaving the control with that text empties it.
            l.Text = "Z"
            Fire(l, "OnLeave", EventArgs.Empty)
            Assert.Equal("", l.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxListAsListBoxPreselectsTypedCode()
        Dim l As New TELTANORTextBoxList With {.Name = "lb", .Location = New Point(10, 10), .MaxLength = 4,
            .DisplayOption = TELTANORTextBoxList.DisplayOptions.ShowAsListBoxControl}
        Using f = Host(l)
            ' Add returns the new item's zero-based position.
            Assert.Equal(0, l.Add("A", "Alpha")) : Assert.Equal(1, l.Add("B", "Beta"))
            ' A Down key that arrives before the list has ever been built must not fail.
            Fire(l, "OnKeyUp", New KeyEventArgs(Keys.Down)) ' before the list is first built
            l.Text = "B" : l.Focus()
            ' Opening the list with "B" typed selects the row holding that code, index 1.
            Fire(l, "OnKeyDown", New KeyEventArgs(Keys.Enter)) ' opens the list on the typed code
            Assert.Equal(1, l.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub MoneyBoxFormatsToPrecisionAndFlagsAmountsOutOfRange()
        ' The box shows commas and 3 decimals, rejects amounts above 100, and blocks validation
        ' while an amount is out of range.
        Dim m As New TELTANORMoneyTextBoxControl With {.DisplayCommas = True, .MoneyPrecision = 3, .MaxAmount = 100, .MaxMinErrorChecking = True, .MaxMinErrorLock = True}
        Using f = Host(m)
            m.ClipText = "1234.5"
            ' With precision 3 and commas on, 1234.5 is shown as "1,234.500".
            Assert.Equal("1,234.500", m.Text)
            ' 1234.5 is above the maximum of 100 and the lock is on, so validation fails. Once 99
            ' is entered, it passes.
            Assert.False(f.ValidateChildren()) ' above MaxAmount and locked
            m.ClipText = "99"
            Assert.True(f.ValidateChildren())
            Dim k As New KeyPressEventArgs("-"c)
            Fire(m, "OnKeyPress", k) : Assert.True(k.Handled) ' negatives not allowed
            k = New KeyPressEventArgs(ChrW(3)) : Fire(m, "OnKeyPress", k) : Assert.False(k.Handled) ' Ctrl+C
            ' The unformatted value holds no decimal point. With precision 3, the last three
            ' digits are the fraction: "123456" shows as 123.456.
            m.UnformattedValue = "123456" : Assert.Equal("123.456", m.Text)
            ' -12.34 at precision 3 is 12340 thousandths. It is stored as a sign plus zero-padded
            ' digits, ten characters in all: "-000012340".
            m.ClipText = "-12.34" : Assert.Equal("-000012340", m.UnformattedValue)
            m.UnformattedValue = "-000012340" : Assert.Equal("-12.340", m.Text) ' and back
            ' A box left at its defaults shows two decimals, so 0.5 becomes "0.50".
            Dim z As New TELTANORMoneyTextBoxControl : z.ClipText = "0.5" : Assert.Equal("0.50", z.Text) ' commas off
        End Using
    End Sub

    <Fact>
    Public Sub CheckBoxNotEditableUndoesAClick()
        Dim c As New TELTANORCheckBox With {.Editable = False}
        Using f = Host(c)
            ' On a non-editable box a click is pending after a mouse down, so the Checked = True
            ' that follows is undone.
            Fire(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            c.Checked = True
            Assert.False(c.Checked)
            Fire(c, "OnKeyDown", New KeyEventArgs(Keys.Space)) : Fire(c, "OnKeyUp", New KeyEventArgs(Keys.Space))
            Assert.False(c.Checked)
            ' Releasing the mouse at (300,300), outside the box, ends the pending click. The later
            ' programmatic Checked = True then stays.
            Fire(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Fire(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 300, 300, 0)) ' released off the box
            c.Checked = True
            Assert.True(c.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub CommandButtonSwapsImageWhenDisabled()
        Dim b As New TELTANORCommandButton
        Dim onImg As New Bitmap(4, 4), offImg As New Bitmap(4, 4)
        Using f = Host(b)
            ' An image set while the button is enabled is kept as the enabled image; one set while
            ' disabled becomes the disabled image. Toggling Enabled switches between them.
            b.BackgroundImage = onImg
            b.Enabled = False : b.BackgroundImage = offImg
            b.Enabled = True
            Assert.Same(onImg, b.BackgroundImage)
            b.Enabled = False
            Assert.Same(offImg, b.BackgroundImage)
        End Using
    End Sub

    <Fact>
    Public Sub ControlContainerStacksRows()
        Dim cc As New TELTANORControlContainer With {.Size = New Size(300, 200)}
        Dim a As New TextBox, b As New TextBox
        Using f = Host(cc)
            ' Each new row is placed 4 pixels below the bottom of the row before it. The indexer
            ' returns rows in the order they were added.
            cc.AddRow(a) : cc.AddRow(b)
            Assert.Equal(2, cc.RowCount)
            Assert.Equal(a.Bottom + 4, b.Top)
            Assert.Same(b, cc(1))
            Dim c As New TextBox With {.Multiline = True, .Height = 60}
            ' A third row is added, then rows 2 and 1 are removed, leaving only a. The next row is
            ' therefore placed straight after a.
            cc.AddRow(New TextBox) : cc.RemoveAt(2) : cc.RemoveAt(1) ' the last rows taken off
            cc.AddRow(c, 4)
            Assert.Same(c, cc(1)) ' not the removed b
            Assert.Equal(a.Bottom + 4, c.Top) ' just below a, whatever c's height
        End Using
    End Sub

    <Fact>
    Public Sub LabelsPaintTheirText()
        ' The vertical label is 30x120. Column 12, near its middle, should cross the glyphs of the
        ' text drawn down its length.
        Dim v As New TELTANORVerticalLabel With {.Text = "VERTICAL", .Size = New Size(30, 120), .ForeColor = Color.Black, .Font = New Font(FontFamily.GenericSansSerif, 12)}
        Dim g As New TELTANORGradientLabel With {.Text = "ZalvoTo", .Location = New Point(50, 0), .Size = New Size(200, 40), .Font = New Font(FontFamily.GenericSansSerif, 20),
            .StartColor = Color.Red, .EndColor = Color.Red, .ShadowColor = Color.Black, .XOffset = 2, .YOffset = 2, .TextAlign = ContentAlignment.MiddleCenter}
        Using f = Host(v, g, New TELTANORLabel With {.Text = "plain", .Location = New Point(50, 60)})
            Dim vb = Shot(v), gb = Shot(g)
            Dim dark = Enumerable.Range(0, 120).Count(Function(y) vb.GetPixel(12, y).GetBrightness() < 0.3)
            Assert.True(dark > 3, "vertical text drawn down the label")
            Dim reds = 0, blacks = 0
            ' Every second pixel of the 200x40 label is sampled, 100 x 20 = 2000 samples. Strong
            ' red counts as text and near black counts as shadow.
            For x = 0 To 199 Step 2
                For y = 0 To 39 Step 2
                    Dim px = gb.GetPixel(x, y)
                    If px.R > 200 AndAlso px.G < 60 Then reds += 1
                    If px.R < 40 AndAlso px.G < 40 AndAlso px.B < 40 Then blacks += 1
                Next
            Next
            Assert.True(reds > 10 AndAlso blacks > 3, $"red {reds} shadow {blacks}")
        End Using
    End Sub

    <Fact>
    Public Sub SearchBoxRaisesSearchAfterTypingStops()
        Dim s As New TELTANORSearchBoxWF With {.Width = 250}
        Dim got As New List(Of String)
        AddHandler s.SearchInvolked, Sub(t) got.Add(t)
        Using f = Host(s)
            ' Waiting 700 ms and then clearing the list drops any event raised while the box was
            ' starting up.
            Pump(700) : got.Clear()
            s.ReadyTextboxForEntry()
            For Each ch In "abc"
                ' One character is added every 100 ms. No search may fire while typing continues.
                s.Controls.Find("txtSearch", True)(0).Text &= ch : Pump(100)
                Assert.Empty(got)
            Next
            ' After 700 ms with no typing, exactly one event carries the full text "abc".
            Pump(700)
            Assert.Equal({"abc"}, got.ToArray())
            s.Controls.Find("txtSearch", True)(0).Text = "" : Pump(700) ' emptied: the placeholder comes back, the query is empty
            Assert.Equal({"abc", ""}, got.ToArray())
        End Using
    End Sub

    ' Mono's DataGridViewTextBoxCell.InitializeEditingControl puts its own text box in place of the
    ' cell's EditType, so BeginEdit can't host these editors there; the grid's calls are made here.
    <Fact>
    Public Sub GridColumnTypesShowAndEditInADataGridView()
        ' With the new-row line off, the grid holds only the row added below, row 0.
        Dim g As New DataGridView With {.Size = New Size(480, 200), .AllowUserToAddRows = False}
        ' The masked column is built from a cell template with mask "000-00"; the other columns
        ' are created from their own column types.
        g.Columns.AddRange(New TELTANORTextBoxColumn With {.Name = "t"}, New TELTANORUpDownColumn With {.Name = "up"},
            New TELTANORDatePickerColumn With {.Name = "d"}, New DataGridViewColumn(New TELTANORDataGridViewMaskedTextCell With {.Mask = "000-00"}),
            New TELTANORProgressBarColumn With {.Name = "p"}, New TELTANORMoneyTextBoxColumn With {.Name = "m"})
        Using f = Host(g)
            g.Rows.Add("x", "1", New Date(2024, 1, 2), "12345", 40, "12.5")
            Assert.Equal("12.5", g(5, 0).FormattedValue) ' a money cell outside a TELTANORGridNET
            ' The typed columns reject cell templates of other types by throwing
            ' InvalidCastException from the CellTemplate setter.
            Assert.Throws(Of InvalidCastException)(Sub() g.Columns(0).CellTemplate = New DataGridViewCheckBoxCell)
            For Each i In {0, 1, 4, 5} ' text box, up-down, progress and money columns take only their own cells
                Assert.Throws(Of InvalidCastException)(Sub() g.Columns(i).CellTemplate = New DataGridViewTextBoxCell)
            Next
            g.CurrentCell = g(3, 0)
            ' The editing control is attached to the grid by hand, the way the grid would do
            ' before an edit.
            Dim mt As New TELTANORDataGridViewMaskedTextEditingControl With {.EditingControlDataGridView = g}
            mt.Text = "99999"
            ' Text typed into the editing control stays there until a commit, so the cell still
            ' holds "12345".
            Assert.Equal("12345", g(3, 0).Value) ' written only on commit
            g.CurrentCell = g(2, 0)
            Dim dp As New TELTANORDateTimePickerEditingControl With {.EditingControlDataGridView = g}
            dp.Value = New Date(2025, 6, 7)
            Assert.True(dp.EditingControlValueChanged)
            ' This is the grid's commit done by hand: the editor's commit text is parsed against
            ' the cell's inherited style and stored as the cell value.
            g(2, 0).Value = g(2, 0).ParseFormattedValue(dp.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit), g(2, 0).InheritedStyle, Nothing, Nothing)
            Assert.Equal(New Date(2025, 6, 7), g(2, 0).Value)
            Dim mo As New TELTANORMoneyTextBoxEditingControl With {.EditingControlDataGridView = g, .DisplayCommas = True}
            ' 1234.5 with commas on, at the default two decimals, gives "1,234.50".
            mo.EditingControlFormattedValue = "1234.5"
            Assert.Equal("1,234.50", mo.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
            mo.GridReturnUnformatted = True
            ' When GridReturnUnformatted is set, the value is 123450 hundredths, padded to ten
            ' digits: "0000123450".
            Assert.Equal("0000123450", mo.EditingControlFormattedValue)
            Dim tb As New TELTANORTextBoxEditingControl With {.EditingControlDataGridView = g}
            tb.Text = "typed"
            Assert.True(tb.EditingControlValueChanged)
            Assert.Equal("typed", tb.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
            Assert.False(tb.EditingControlWantsInputKey(Keys.Tab, True)) ' Tab goes to the grid
        End Using
    End Sub

    <Fact>
    Public Sub DatePickerHelpClosesOnItsCloseLink()
        Using h As New frmDatePicker2Help
            h.Show() : Pump(200)
            ' The page's close link, as the browser reports it (Mono's WebBrowser has no engine).
            Dim wb = h.Controls.Find("WebBrowser1", True)(0)
            ' OnNavigating is raised by reflection with the page's close address. The help form
            ' hides itself and sets DialogResult to OK.
            GetType(WebBrowser).GetMethod("OnNavigating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wb, {New WebBrowserNavigatingEventArgs(New Uri("about:$close"), "")})
            Assert.False(h.Visible)
            Assert.Equal(DialogResult.OK, h.DialogResult)
        End Using
    End Sub

End Class
