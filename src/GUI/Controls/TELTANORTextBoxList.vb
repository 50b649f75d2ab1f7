' Turns a text box into a code picker whose entries are strings of the form code~description, with
' an optional third ~ field giving a row height; the chosen code is written into the text.
' DisplayList builds a control on the parent form and places it under the box, or reuses one it
' finds there by name. By default that control is a panel with a header and one row per entry, in
' list-box mode it is a ListBox, and any other option just shows a panel the caller supplies.
' Enter toggles the list, Escape or leaving the box calls HideList, and KeyUp moves or re-syncs
' the selection from the typed text through HighLight or SelectListBoxByValue. Add, ClearList, the
' Item setter and RemoveAt call RefreshList, which removes the form-level control so the next
' DisplayList rebuilds it; in list-box mode Timer1 polls the form's active control and hides the
' list once focus moves elsewhere.
Namespace GUI.Controls
<System.Drawing.ToolboxBitmapAttribute(GetType(TextBox))>
Public Class TELTANORTextBoxList

    ''' <summary>
    ''' DisplayList and HideList test for DefaultOption and ShowAsListBoxControl; both
    ''' associated-panel values fall to the branch that shows or hides AssociatePanel, and only
    ''' ShowAssociatedPanelAsDropDown also moves it under the box.
    ''' </summary>
    Public Enum DisplayOptions
        DefaultOption = 0
        ShowAssociatedPanelAsDropDown = 1
        ShowAssociatedPanelToDefaultLocation = 2
        ShowAsListBoxControl = 3
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The item area is 5 pixels narrower than the outer panel, so this color shows as a strip
        ' wherever the header and rows do not cover the panel.
        pnlList.BackColor = Color.FromArgb(127, 157, 185)
        _AssociatePanel = Nothing

        _DropDownItemHiColor = Color.FromArgb(215, 230, 253)
        ' Added to the control's form-relative origin in GetRelativeLocationFromParentForm, so by
        ' default the list sits 2 pixels left of and higher than the computed spot.
        _OffsetLocation = New System.Drawing.Point(-2, -2)

    End Sub

    Private pnlList As New Panel
    Private pnlSubList As New Panel
    Private pnlHeader As New Panel
    Private lbList As New ListBox

    Private _DropDownWidth As Integer = 200
    Private _DropDownHeight As Integer = 300
    Private _DropDownHeightAuto As Boolean = False
    Private _DropDownSize As System.Drawing.Size = New Size(200, 300)
    Private _DropDownItemHiColor As System.Drawing.Color
    Private _DropDownHeader1 As String = "Code"
    Private _DropDownHeader2 As String = "Description"
    ''' <summary>
    ''' Each entry is "code~description" with an optional "~height". A Nothing slot is skipped when
    ''' building the panel, and a Nothing in slot 0 makes Count report 0.
    ''' </summary>
    Private _Items() As String
    Private _DisplayOption As DisplayOptions = DisplayOptions.DefaultOption
    Private _AssociatePanel As Panel
    Private _ValidateCode As Boolean = False
    Private _DefaultTextValue As String = ""
    Private _SelectedIndex As Integer = -1
    ''' <summary>
    ''' The row last given the highlight color, so HighLight can reset it to white before it colors
    ''' the next row.
    ''' </summary>
    Private _SelectedIndexPrev As Integer = -1
    Private _OffsetLocation As System.Drawing.Point
    ''' <summary>
    ''' Set by KeyDown for Enter and Escape so that the matching KeyUp returns early instead of
    ''' moving or re-syncing the selection.
    ''' </summary>
    Private _ignoreKeyUp As Boolean = False
    Private _showListOnFocus As Boolean = False

    ''' <summary>
    ''' Read by KeyDown so that Enter opens the list when it is hidden and commits and closes it
    ''' when it is shown.
    ''' </summary>
    Private _isListDisplayed As Boolean

    ''' <summary>
    ''' Opens the list on focus only when ShowListOnFocus is set; in that mode KeyDown ignores every
    ''' key, so focus is the only way the list appears.
    ''' </summary>
    Private Sub TELTANORTextBoxList_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter

        If _showListOnFocus Then
            DisplayList(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Returns early with no entries, leaving _isListDisplayed unchanged; otherwise it ends by
    ''' setting _isListDisplayed, even when no associated panel is set and nothing is shown.
    ''' </summary>
    Private Sub DisplayList(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim theForm As Control
        theForm = Me.FindForm
        Dim Location As System.Drawing.Point = GetRelativeLocationFromParentForm()

        ' Turned off for every option; only the list-box branch turns it back on, because only
        ' that list is hidden from Timer1_Tick.
        Timer1.Enabled = False

        If _DisplayOption = DisplayOptions.DefaultOption Then

            'If no items then exit
            If Me.Count = 0 Then Exit Sub

            Dim idx As Integer
            Dim strDesc As String
            Dim ContentY As Integer = 0

            ' The name is the cache key: if a control with this name is already on the form, the
            ' rows are not rebuilt and only the selection is recomputed from the current text.
            pnlList.Name = "pnl_" & Me.Name
            If theForm.Controls.ContainsKey(pnlList.Name) Then
                pnlList = theForm.Controls(pnlList.Name)
                If Me.Text.Trim = String.Empty Then
                    _SelectedIndex = -1
                Else
                    _SelectedIndex = GetIndexByCodeValue(Me.Text)
                End If
            Else

                'Level 1 Suspend and Hide Panel
                pnlList.SuspendLayout()
                pnlList.Visible = False

                'Level 2 Create and Add Header
                pnlHeader.Height = 23
                pnlHeader.Dock = DockStyle.Top

                Dim tmpLabel As New TELTANORLabel
                tmpLabel.Font = Me.Font
                tmpLabel.Text = _DropDownHeader1
                tmpLabel.Location = New System.Drawing.Point(7, 5)
                tmpLabel.Font = New Font(tmpLabel.Font, FontStyle.Bold)
                tmpLabel.AutoSize = True

                pnlHeader.Controls.Add(tmpLabel)

                ' The second header caption starts 3 pixels right of the first caption's measured
                ' right edge, so it lines up after "Code" whatever the font.
                Dim HdrLabelLeft As Integer = tmpLabel.Left + tmpLabel.Width + 3

                tmpLabel = New TELTANORLabel
                tmpLabel.Font = Me.Font
                tmpLabel.Text = _DropDownHeader2
                tmpLabel.Location = New System.Drawing.Point(HdrLabelLeft, 5)
                tmpLabel.Font = New Font(tmpLabel.Font, FontStyle.Bold)
                tmpLabel.AutoSize = True
                pnlHeader.Controls.Add(tmpLabel)


                pnlList.Controls.Add(pnlHeader)

                ' The header is docked to the top of the outer panel, so the scrolling item area
                ' starts directly below its 23-pixel height.
                pnlSubList.Location = New System.Drawing.Point(0, pnlHeader.Top + pnlHeader.Height)
                ' With the default 200 x 300 list this gives 195 x 272 (300 - 23 - 5); the height
                ' is replaced after the loop by the total height of the rows.
                pnlSubList.Size = New Size(_DropDownWidth - 5, _DropDownHeight - pnlHeader.Height - 5)
                pnlSubList.AutoScroll = True

                Dim strCode As String
                Dim arrLineItem() As String
                Dim sel As Integer = 0
                ContentY = pnlSubList.Top + 5
                tmpLabel = New TELTANORLabel
                ' The default row height is a fresh label's height plus 10; a third ~ field
                ' replaces it for that row only.
                Dim objDefault_item_height As Integer = tmpLabel.Height + 10
                For idx = 0 To _Items.Length - 1
                    If _Items(idx) IsNot Nothing Then
                        ' Entries without "~" add no row at all, so they cannot be selected from
                        ' the panel.
                        If _Items(idx).Contains("~") Then
                            arrLineItem = _Items(idx).Split("~"c)
                            strCode = arrLineItem(0).Trim
                            strDesc = arrLineItem(1).Trim

                            Dim main_item_height As Integer = objDefault_item_height
                            If arrLineItem.Length > 2 Then
                                ' The third field is converted implicitly to Integer, so it must
                                ' be numeric or the build throws.
                                main_item_height = arrLineItem(2)
                            End If

                            ' Compared with the trimmed text, so the entry matching what is
                            ' already typed becomes the one highlighted when the list opens.
                            If Me.Text.Trim = strCode Then _SelectedIndex = idx

                            Dim pnlContent As New Panel
                            pnlContent.Name = "pnlContent_" & idx
                            pnlContent.BackColor = Color.White
                            pnlContent.Location = New System.Drawing.Point(5, sel)
                            pnlContent.Size = New Size(pnlSubList.Width - 25, main_item_height)
                            pnlContent.BorderStyle = BorderStyle.FixedSingle
                            AddHandler pnlContent.Click, AddressOf Item_Click

                            tmpLabel = New TELTANORLabel
                            tmpLabel.Font = Me.Font
                            tmpLabel.AutoSize = True
                            tmpLabel.Location = New System.Drawing.Point(7, 3)
                            tmpLabel.Text = strCode
                            AddHandler tmpLabel.Click, AddressOf Item_Click
                            pnlContent.Controls.Add(tmpLabel)

                            tmpLabel = New TELTANORLabel
                            tmpLabel.Font = Me.Font
                            tmpLabel.AutoSize = False
                            tmpLabel.Location = New System.Drawing.Point(42, 3)
                            tmpLabel.Width = pnlContent.Width - 50
                            tmpLabel.Text = strDesc

                            tmpLabel.Height = main_item_height

                            Dim g As Drawing.Graphics = tmpLabel.CreateGraphics
                            Dim tmp_font As Drawing.Font = tmpLabel.Font
                            Dim tmpStringWidth As Single = g.MeasureString(tmpLabel.Text, tmp_font, tmpLabel.Width).Width
                            Dim tmpStringHeight As Single = g.MeasureString(tmpLabel.Text, tmp_font, tmpLabel.Width).Height
                            g.Dispose()
                            ' A wrapped description taller than its label grows the row. With a
                            ' default row height of 33 and a measured text height of 45, the panel
                            ' becomes 33 + (45 - 10) = 68.
                            If tmpStringHeight > tmpLabel.Height Then
                                Dim diffHeight As Integer = CInt(tmpStringHeight) - 10
                                tmpLabel.Height = main_item_height + CInt(tmpStringHeight)
                                pnlContent.Height = objDefault_item_height + diffHeight
                            End If

                            AddHandler tmpLabel.Click, AddressOf Item_Click
                            pnlContent.Controls.Add(tmpLabel)

                            pnlSubList.Controls.Add(pnlContent)

                            ' Each row starts one pixel above the previous row's bottom, so
                            ' adjacent FixedSingle borders share one line; ContentY still adds the
                            ' full height.
                            sel += pnlContent.Height - 1
                            ContentY += pnlContent.Height
                        End If
                    End If
                Next
                ' ContentY began at the item area's top plus 5, so this leaves the item area
                ' exactly the sum of the row heights.
                pnlSubList.Height = ContentY - pnlSubList.Top - 5
                pnlList.Controls.Add(pnlSubList)

                theForm.Controls.Add(pnlList)

                pnlList.Width = _DropDownWidth
                pnlList.Height = _DropDownHeight
                ' With ListHeightAuto the panel is as tall as header plus rows plus 5; with a
                ' 23-pixel header and two 33-pixel rows that is 23 + 5 + 66 = 94.
                If _DropDownHeightAuto Then pnlList.Height = ContentY
            End If

            Dim pnlLocation As System.Drawing.Point = Location
            pnlLocation.Y += Me.Height
            ' Keeps the list inside the form's width: at X 700 with a 200-wide list on an 800-wide
            ' form the overflow is 100, so the list moves to X 590.
            If pnlLocation.X + pnlList.Width > FindForm.Width Then
                Dim lo As Integer = (pnlLocation.X + pnlList.Width) - FindForm.Width
                pnlLocation.X -= (lo + 10)
            End If
            pnlList.Location = pnlLocation

            ' Rows are narrowed by a further 20 pixels when the vertical scroll bar shows, so it
            ' does not cover their right edge.
            If Not pnlSubList.VerticalScroll.Visible Then
                AdjustItemsWidth(pnlSubList.Width - 5)
            Else
                AdjustItemsWidth(pnlSubList.Width - 25)
            End If

            pnlList.Visible = True
            pnlList.BringToFront()
            pnlList.ResumeLayout()

            'Find current value index then highlight
            HighLight(_SelectedIndex)

        ElseIf _DisplayOption = DisplayOptions.ShowAsListBoxControl Then

            'If no items then exit
            If Me.Count = 0 Then Exit Sub

            ' Only list-box mode keeps the timer running while the list is open; the tick hides
            ' the list when focus leaves both the box and the list.
            Timer1.Enabled = True
            Dim strCode As String
            Dim strDesc As String
            Dim strDisp As String

            lbList.Name = "lbList_" & Me.Name
            ' The ListBox is cached by name on the form like the panel; on reuse the selection is
            ' re-synced by code prefix without raising the change handler.
            If theForm.Controls.ContainsKey(lbList.Name) Then
                lbList = theForm.Controls(lbList.Name)
                If Me.Text.Trim = String.Empty Then
                    _SelectedIndex = -1
                    lbList.SelectedIndex = -1
                Else
                    SelectListBoxByValue(Me.Text, Me.MaxLength)
                    _SelectedIndex = lbList.SelectedIndex
                End If
            Else
                lbList.SelectedIndex = -1
                _SelectedIndex = -1
                Dim arrLineItem() As String
                Dim idx As Integer
                ' Codes are padded to a fixed column width of MaxLength capped at 10;
                ' SelectListBoxByValue and lbList_SelectedIndexChanged rely on the code filling
                ' exactly this many leading characters.
                Dim lngth As Integer = CInt(IIf(Me.MaxLength > 10, 10, Me.MaxLength))

                For idx = 0 To _Items.Length - 1
                    If _Items(idx).Contains("~") Then
                        arrLineItem = _Items(idx).Split("~"c)
                        ' With a column width of 4, code "AB" and description "Desc" display as
                        ' "AB   - Desc"; PadRight never shortens, so a longer code overruns the
                        ' column.
                        strCode = arrLineItem(0).Trim.PadRight(lngth, " "c)
                        strDesc = arrLineItem(1).Trim
                        strDisp = strCode + " - " + strDesc

                        If Me.Text.Trim = arrLineItem(0).Trim Then _SelectedIndex = idx

                        lbList.Items.Add(strDisp)


                    End If
                Next
                AddHandler lbList.SelectedIndexChanged, AddressOf lbList_SelectedIndexChanged
                lbList.Font = Me.Font
                theForm.Controls.Add(lbList)
                ' Not suppressed through Tag, so setting the index here raises
                ' lbList_SelectedIndexChanged, which writes the selected code into the box and
                ' focuses it.
                If lbList.Items.Count > 0 Then lbList.SelectedIndex = _SelectedIndex
            End If

            ' The size is applied on every show, so a ListSize change affects the list box without
            ' a rebuild, while the panel keeps the size it was built with.
            lbList.Size = New Drawing.Size(_DropDownWidth, _DropDownHeight)
            Dim pnlLocation As System.Drawing.Point = Location
            ' One pixel less than the box's height, so the list's top border overlaps the box's
            ' bottom border.
            pnlLocation.Y += (Me.Height - 1)
            If pnlLocation.X + lbList.Width > FindForm.Width Then
                Dim lo As Integer = (pnlLocation.X + lbList.Width) - FindForm.Width
                pnlLocation.X -= (lo + 10)
            End If

            lbList.SuspendLayout()
            lbList.Location = pnlLocation

            lbList.Visible = True
            lbList.BringToFront()
            lbList.ResumeLayout()

        ElseIf _AssociatePanel IsNot Nothing Then

            _AssociatePanel.SuspendLayout()
            _AssociatePanel.Visible = False

            ' ShowAssociatedPanelToDefaultLocation leaves the caller's panel where it already is;
            ' only the drop-down option moves it under the box with the same right-edge
            ' correction.
            If _DisplayOption = DisplayOptions.ShowAssociatedPanelAsDropDown Then
                Dim pnlLocation As System.Drawing.Point = Location
                pnlLocation.Y += Me.Height
                If pnlLocation.X + _AssociatePanel.Width > Me.FindForm.Width Then
                    Dim lo As Integer = (pnlLocation.X + _AssociatePanel.Width) - Me.FindForm.Width
                    pnlLocation.X -= (lo + 10)
                End If
                _AssociatePanel.Location = pnlLocation
            End If

            _AssociatePanel.Visible = True
            _AssociatePanel.BringToFront()
            _AssociatePanel.ResumeLayout()
        End If
        _isListDisplayed = True
    End Sub

    ''' <summary>
    ''' Removes the cached form-level control so the next DisplayList finds no control by that name
    ''' and rebuilds from _Items; associated-panel modes leave the key empty and remove nothing from
    ''' the form.
    ''' </summary>
    Private Sub RefreshList()
        Dim theForm As Control
        theForm = Me.FindForm
        Dim ControlKey As String = ""
        If _DisplayOption = DisplayOptions.DefaultOption Then
            ControlKey = "pnl_" & Me.Name
        ElseIf _DisplayOption = DisplayOptions.ShowAsListBoxControl Then
            ControlKey = "lbList_" & Me.Name
        End If
        If theForm.Controls.ContainsKey(ControlKey) Then theForm.Controls.RemoveByKey(ControlKey)
        ' Walks backwards because disposing a child removes it from its parent's collection, which
        ' would shift the indexes of a forward loop.
        For i As Integer = pnlSubList.Controls.Count - 1 To 0 Step -1
            pnlSubList.Controls(i).Dispose()
        Next
        For i As Integer = pnlHeader.Controls.Count - 1 To 0 Step -1
            pnlHeader.Controls(i).Dispose()
        Next
        pnlList.Controls.Clear()
        pnlSubList.Controls.Clear()
        pnlHeader.Controls.Clear()
        lbList.Items.Clear()
    End Sub

    Private Sub RemoveControls(ByVal ctrl As Control)
        If ctrl.Controls.Count > 0 Then
            RemoveControls(ctrl)
        Else
            For Each item As Control In ctrl.Controls
                ctrl.Controls.Remove(item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The two PointToClient calls convert the same cursor point, so their difference is the
    ''' control's origin in form client coordinates wherever the cursor is. With the cursor at (150,
    ''' 80) on the form and (30, 10) on the control, the result is (120, 70) plus the offset, which
    ''' by default gives (118, 68).
    ''' </summary>
    Private Function GetRelativeLocationFromParentForm() As System.Drawing.Point
        Dim Location As New System.Drawing.Point(0, 0)

        'Get Cursor Postion to Parent's Control
        Dim ParentLoc As System.Drawing.Point = FindForm.PointToClient(Cursor.Position)

        'Get Cursor Postion to Current Control
        Dim CurrentLoc As System.Drawing.Point = Me.PointToClient(Cursor.Position)

        'Get Location Relative to Parent with Offset adjustment
        Location.X = ParentLoc.X - CurrentLoc.X + _OffsetLocation.X
        Location.Y = ParentLoc.Y - CurrentLoc.Y + _OffsetLocation.Y

        Return Location
    End Function

    ''' <summary>
    ''' Panel children are the header at 0 and the item area at 1, in the order DisplayList adds
    ''' them. The match against each row's code label is exact and case-sensitive, and -1 means no
    ''' panel has been built yet or no code matched.
    ''' </summary>
    Public Function GetIndexByCodeValue(ByVal code As String) As Integer
        Dim Index As Integer = -1
        If pnlList.Controls.Count = 0 Then Return Index

        Dim item As Panel
        For idx As Integer = 0 To pnlList.Controls(1).Controls.Count - 1
            item = pnlList.Controls(1).Controls(idx)
            If code = item.Controls(0).Text Then
                Index = idx
                Exit For
            End If
        Next

        Return Index
    End Function

    Private Sub SelectListBoxByValue(ByVal code As String, ByVal charCount As Integer)
        With lbList
            Dim itemstring As String
            ' Tag is the flag lbList_SelectedIndexChanged checks, so the selection changes made
            ' here do not write back into the text the user is typing.
            lbList.Tag = "SuppressEvent"
            .SelectedIndex = -1
            _SelectedIndex = -1

            If charCount > 10 Then charCount = 10
            ' Both sides are padded to the same column width, so only a whole code matches: "A"
            ' becomes "A" plus spaces and does not match an item starting with "AB".
            code = code.PadRight(charCount, " "c)
            For ctr As Integer = 0 To .Items.Count - 1
                itemstring = .Items(ctr).ToString()
                ' Items shorter than the compared width are skipped because Substring would throw
                ' on them.
                If charCount > itemstring.Length Then
                    Continue For
                End If

                If itemstring.Substring(0, charCount) = code Then
                    .SelectedIndex = ctr
                    _SelectedIndex = ctr
                    Exit For
                End If
            Next
            lbList.Tag = ""
        End With
    End Sub

    Private Sub lbList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Ignores selection changes made by SelectListBoxByValue; user clicks and index changes
        ' from DisplayList or KeyUp do reach the text.
        If CStr(lbList.Tag) = "SuppressEvent" Then Exit Sub
        Dim selectedCode As String = ""
        If lbList.SelectedIndex <> -1 Then
            selectedCode = lbList.Items(lbList.SelectedIndex).ToString
            ' Takes the padded code column (MaxLength capped at 10) and trims the padding to
            ' recover the bare code.
            Dim l As Integer = CInt(IIf(Me.MaxLength > 10, 10, Me.MaxLength))
            selectedCode = selectedCode.Substring(0, l).Trim

            Me.Text = selectedCode
        End If
        Me.Focus()
        Me.Select(Me.Text.Length, 0)
    End Sub

    ''' <summary>
    ''' Does nothing until the panel has been built. An index outside the entries clears every
    ''' highlight; a valid one commits that row's code to the text, colors the row, records it as
    ''' previous and scrolls it into view.
    ''' </summary>
    Private Sub HighLight(ByVal index As Integer)
        If pnlList.Controls.Count = 0 Then Exit Sub

        pnlSubList.SuspendLayout()

        If index < _Items.Length And index >= 0 Then
            Dim item As Panel = pnlList.Controls(1).Controls(index)

            ' Clamps the previous index to the last row in case entries were removed since it was
            ' recorded.
            If _SelectedIndexPrev <> -1 Then
                If _SelectedIndexPrev >= pnlList.Controls(1).Controls.Count Then
                    _SelectedIndexPrev = pnlList.Controls(1).Controls.Count - 1
                End If
                If _SelectedIndexPrev <> -1 Then
                    pnlList.Controls(1).Controls(_SelectedIndexPrev).BackColor = Color.White
                End If
            End If


            ' A code containing "blank" in any case acts as an empty choice and clears the text
            ' instead of copying the code.
            If item.Controls(0).Text.ToLower.Contains("blank") Then
                Me.Text = ""
            Else
                Me.Text = item.Controls(0).Text
            End If

            Me.Focus()
            Me.Select(Me.Text.Length, 0)
            item.BackColor = _DropDownItemHiColor
            _SelectedIndexPrev = index
            _SelectedIndex = index
            pnlSubList.ScrollControlIntoView(item)
        Else
            ClearHighLight()
        End If

        pnlSubList.ResumeLayout()

    End Sub

    Private Sub AdjustItemsWidth(ByVal width As Integer)
        If pnlList.Controls.Count = 0 Then Exit Sub
        Dim item As Panel
        For idx As Integer = 0 To pnlList.Controls(1).Controls.Count - 1
            item = pnlList.Controls(1).Controls(idx)
            If Not item.Width = width Then item.Width = width
        Next
    End Sub

    ''' <summary>
    ''' Resets every highlighted row to white and scrolls back to the first row; _SelectedIndexPrev
    ''' and _SelectedIndex are left unchanged.
    ''' </summary>
    Private Sub ClearHighLight()
        If pnlList.Controls.Count = 0 Then Exit Sub
        Dim item As Panel
        For idx As Integer = 0 To pnlList.Controls(1).Controls.Count - 1
            item = pnlList.Controls(1).Controls(idx)
            If idx = 0 Then pnlSubList.ScrollControlIntoView(item)
            If item.BackColor = _DropDownItemHiColor Then
                item.BackColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any exception raised while opening or closing the list is caught and discarded, so a key
    ''' press never fails visibly.
    ''' </summary>
    Private Sub TELTANORTextBoxList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If _showListOnFocus Then Exit Sub 'Let text box handle keydown when show list on focus configured
            ' Enter on an open list commits the current index through HighLight before hiding, so
            ' the text ends up holding that row's code.
            If e.KeyCode = Keys.Enter Then
                _ignoreKeyUp = True
                If _isListDisplayed Then
                    HighLight(_SelectedIndex)
                    HideList(sender, e)
                Else
                    DisplayList(sender, e)
                End If
            ElseIf e.KeyCode = Keys.Escape Then
                HideList(sender, e)
                _ignoreKeyUp = True
            End If
        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs after every key that KeyDown did not flag: arrows move the selection and write its code
    ''' into the text, and any other key re-syncs the selection from what is typed.
    ''' </summary>
    Private Sub TELTANORTextBoxList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If _ignoreKeyUp Then
            _ignoreKeyUp = False
            Exit Sub
        End If

        If _DisplayOption = DisplayOptions.DefaultOption Then

            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                If e.KeyCode = Keys.Up Then
                    _SelectedIndex -= 1
                    ' Up from -1 or 0 lands on 0, and Down stops at the last slot; with 5 entries
                    ' at index 4, Down stays at 4.
                    If _SelectedIndex <= 0 Then _SelectedIndex = 0
                ElseIf e.KeyCode = Keys.Down Then
                    _SelectedIndex += 1
                    If _SelectedIndex > ListCount - 1 Then _SelectedIndex = ListCount - 1
                End If

                HighLight(_SelectedIndex)
            Else
                ' An unmatched code makes GetIndexByCodeValue return -1, which HighLight turns
                ' into clearing the highlight.
                If Me.Text.Trim.Length > 0 Then
                    _SelectedIndex = GetIndexByCodeValue(Me.Text)
                    HighLight(_SelectedIndex)
                Else
                    ClearHighLight()
                End If
            End If

        ElseIf _DisplayOption = DisplayOptions.ShowAsListBoxControl Then

            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                If e.KeyCode = Keys.Up Then
                    _SelectedIndex -= 1
                    If _SelectedIndex <= 0 Then _SelectedIndex = 0
                ElseIf e.KeyCode = Keys.Down Then
                    _SelectedIndex += 1
                    If _SelectedIndex > ListCount - 1 Then _SelectedIndex = ListCount - 1
                End If
                ' Setting the list's index is not suppressed, so the change handler copies the new
                ' code into the text and puts the caret at its end.
                If _SelectedIndex < lbList.Items.Count Then lbList.SelectedIndex = _SelectedIndex
            Else
                If Me.Text.Trim.Length > 0 Then
                    SelectListBoxByValue(Me.Text, Me.MaxLength)
                Else
                    _SelectedIndex = -1
                    lbList.SelectedIndex = -1
                End If
            End If

        End If
    End Sub

    Private Sub TELTANORTextBoxList_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        HideList(sender, e)
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, which includes showing the associated-panel branch with no panel
    ''' set; _isListDisplayed is cleared in every case.
    ''' </summary>
    Private Sub HideList(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If _DisplayOption = DisplayOptions.DefaultOption Then
                pnlList.Visible = False
                Validate()
            ElseIf _DisplayOption = DisplayOptions.ShowAsListBoxControl Then
            Else
                ' The list-box branch above does nothing; that list is hidden by Timer1_Tick once
                ' focus leaves it.
                _AssociatePanel.Visible = False
            End If
        Catch Exp As Exception

        End Try
        _isListDisplayed = False
    End Sub


    ''' <summary>
    ''' With ValidateCode, text that does not exactly equal the part before the first "~" of some
    ''' entry is replaced by DefaultTextValue; without it, only blank text resets the selection to
    ''' -1.
    ''' </summary>
    Private Sub Validate()
        If _ValidateCode Then
            Dim searchString As String = Me.Text
            Dim found As Boolean = False
            For index As Integer = 0 To _Items.Length - 1
                If Not _Items(index) Is Nothing Then
                    ' Neither side is trimmed here, unlike the display, so stray spaces in an
                    ' entry's code field make the typed code fail.
                    If _Items(index).Split("~")(0) = searchString Then
                        found = True
                        Exit For
                    End If
                End If
            Next
            If found = False Then
                Me.Text = _DefaultTextValue
                _SelectedIndex = -1
            End If
        Else
            If Me.Text.Trim = String.Empty Then _SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' The index is the number after the first underscore in the panel name, so "pnlContent_7"
    ''' gives 7. The type test is exact, so subclasses of TELTANORLabel and Panel are ignored.
    ''' </summary>
    Private Sub Item_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer = -1
        If sender.GetType Is GetType(TELTANORLabel) Then
            Dim parent As String
            parent = CType(CType(sender, TELTANORLabel).Parent, Panel).Name
            index = CInt(parent.Substring(parent.IndexOf("_") + 1))
        ElseIf sender.GetType Is GetType(Panel) Then
            Dim parent As String
            parent = CType(sender, Panel).Name
            index = CInt(parent.Substring(parent.IndexOf("_") + 1))
        End If

        If index > -1 Then
            HighLight(index)
        End If
    End Sub

#Region " Properties "

    ''' <summary>
    ''' Counts every slot, Nothing slots included, so after ClearList it is 1 while Count is 0; the
    ''' arrow-key limits in KeyUp use this value.
    ''' </summary>
    Public ReadOnly Property ListCount() As Integer
        Get
            If _Items Is Nothing Then Return 0
            Return _Items.Length
        End Get
    End Property

    Public Property Items() As String()
        Get
            Return _Items
        End Get
        Set(ByVal Value As String())
            ' Assigning the array does not call RefreshList, so a list already built on the form
            ' keeps its old rows until Add, ClearList, Item or RemoveAt runs.
            _Items = Value
        End Set
    End Property

    Public Property ListBackColor() As Color
        Get
            Return pnlList.BackColor

        End Get
        Set(ByVal Value As Color)
            pnlList.BackColor = Value
        End Set
    End Property

    Public Property ListHeightAuto() As Boolean
        Get
            Return _DropDownHeightAuto
        End Get
        Set(ByVal Value As Boolean)
            _DropDownHeightAuto = Value
        End Set
    End Property

    Public Property ListSize() As System.Drawing.Size
        Get
            Return New Size(_DropDownWidth, _DropDownHeight)
        End Get
        Set(ByVal Value As System.Drawing.Size)
            _DropDownHeight = Value.Height
            _DropDownWidth = Value.Width
        End Set
    End Property

    Public Property DisplayOption() As DisplayOptions
        Get
            Return _DisplayOption
        End Get
        Set(ByVal Value As DisplayOptions)
            ' Any option other than the default turns validation off, so ValidateCode must be set
            ' after DisplayOption for it to stay on.
            If Not Value = DisplayOptions.DefaultOption Then
                _ValidateCode = False
            End If
            _DisplayOption = Value
        End Set
    End Property

    Public Property AssociatePanel() As Panel
        Get
            Return _AssociatePanel
        End Get
        Set(ByVal Value As Panel)
            _AssociatePanel = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides opening the list on focus, this makes KeyDown ignore Enter and Escape entirely.
    ''' </summary>
    Public Property ShowListOnFocus() As Boolean
        Get
            Return _showListOnFocus
        End Get
        Set(ByVal Value As Boolean)
            _showListOnFocus = Value
        End Set
    End Property

    Public Property ValidateCode() As Boolean
        Get
            Return _ValidateCode
        End Get
        Set(ByVal Value As Boolean)
            _ValidateCode = Value
        End Set
    End Property

    Public Property DefaultTextValue() As String
        Get
            Return _DefaultTextValue
        End Get
        Set(ByVal Value As String)
            _DefaultTextValue = Value
        End Set
    End Property

    Public Property DropDownItemHiColor() As System.Drawing.Color
        Get
            Return _DropDownItemHiColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _DropDownItemHiColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the index only stores it; nothing is highlighted or written to the text until the
    ''' next HighLight or list display.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return _SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            _SelectedIndex = Value
        End Set
    End Property

    Public Property DropDownHeader1() As String
        Get
            Return _DropDownHeader1
        End Get
        Set(ByVal Value As String)
            _DropDownHeader1 = Value
        End Set
    End Property

    Public Property DropDownHeader2() As String
        Get
            Return _DropDownHeader2
        End Get
        Set(ByVal Value As String)
            _DropDownHeader2 = Value
        End Set
    End Property

    Public Property OffsetLocation() As System.Drawing.Point
        Get
            Return _OffsetLocation
        End Get
        Set(ByVal Value As System.Drawing.Point)
            _OffsetLocation = Value
        End Set
    End Property

#End Region

#Region "List"

    ''' <summary>
    ''' Keeps the list box in front while the box or the list itself is the form's active control,
    ''' compared by name; any other control validates, hides and stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If FindForm.ActiveControl Is Nothing Then Exit Sub
        Dim activeCtrl As String = FindForm.ActiveControl.Name
        If activeCtrl = Me.Name OrElse activeCtrl = lbList.Name Then
            lbList.BringToFront()
            lbList.Visible = True
        Else
            Validate()
            lbList.Visible = False
            Timer1.Enabled = False
        End If
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            If _Items Is Nothing Then Return 0
            Dim retValue As Integer = _Items.Length
            ' A first slot of Nothing, as ClearList leaves, reports an empty list even though the
            ' array has one element.
            If retValue = 0 OrElse _Items(0) Is Nothing Then
                retValue = 0
            End If
            Return retValue
        End Get
    End Property

    ''' <summary>
    ''' Returns the slot index of the new entry and makes the cached list rebuild on its next
    ''' display.
    ''' </summary>
    Public Function Add(ByVal code As String, ByVal value As String) As Integer
        Dim index As Integer
        If _Items Is Nothing Then ReDim _Items(0)
        index = _Items.Length

        ' When the array holds no real entry, it is replaced by a single slot, so the first Add
        ' after ClearList returns 0 instead of growing past the empty slot.
        If _Items.Length = 0 OrElse Me.Count = 0 Then
            index = 0
            ReDim _Items(0)
        Else
            ' Grows by one keeping existing entries: with 3 entries the array becomes length 4 and
            ' the new entry goes into index 3.
            ReDim Preserve _Items(_Items.Length)
            index = _Items.Length - 1
        End If

        _Items(index) = code & "~" & value

        RefreshList()

        Return index
    End Function

    Public Sub ClearList()
        ' Leaves one Nothing slot rather than an empty array, which Count reads as 0 and the next
        ' Add reuses.
        ReDim _Items(0)
        RefreshList()
    End Sub

    ''' <summary>
    ''' Values set here should follow the code~description form, or DisplayList adds no row for
    ''' them.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As String
        Get
            Return _Items(index)
        End Get
        Set(ByVal Value As String)
            _Items(index) = Value
            RefreshList()
        End Set
    End Property

    ''' <summary>
    ''' Indexes -1 and past the end are ignored. Removing index 1 from four entries leaves entries
    ''' 0, 2 and 3; a selected index of 3 is clamped to 2.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        If index = -1 OrElse index > ListCount - 1 Then Exit Sub
        ' Sized one less than the current array; removing the only entry leaves an empty array,
        ' and the clamp below then sets the selection to -1.
        Dim arrCodeList(_Items.Length - 2) As String
        Dim i As Integer = 0

        For idx As Integer = 0 To _Items.Length - 1
            If idx <> index Then
                arrCodeList(i) = _Items(idx)
                i += 1
            End If
        Next
        _Items = arrCodeList
        If (_Items.Length - 1) < _SelectedIndex Then _SelectedIndex = _Items.Length - 1
        RefreshList()
    End Sub
#End Region


End Class
End Namespace
