Imports LorroZo.TELTANORNetBase

''' <summary>
''' A form used in place of MessageBox.Show. ShowMsg sets the caption, the button texts, the layout
''' and the default and cancel buttons, opens the form modally and returns its DialogResult.
''' Timer1_Tick moves focus to the default button.
''' </summary>
Friend Class MessageBoxCustom
    Friend Function ShowMsg(ByVal text As String,
                            Optional ByVal caption As String = "",
                            Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK,
                            Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None,
                            Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                            Optional ByVal OKButtonText As String = "OK",
                            Optional ByVal YesButtonText As String = "Yes",
                            Optional ByVal NoButtonText As String = "No",
                            Optional ByVal CancelButtonText As String = "Cancel",
                            Optional ByVal AbortButtonText As String = "Abort",
                            Optional ByVal RetryButtonText As String = "Retry",
                            Optional ByVal IgnoreButtonText As String = "Ignore",
                            Optional ByVal minimumWidth As Integer = 0,
                            Optional ByVal backgroundImagery As Image = Nothing,
                            Optional ByVal alignText As ContentAlignment = ContentAlignment.TopLeft) As DialogResult
        ' The layout runs in a fixed order: form width, then buttons, then label size, then form
        ' height and button row. Each step reads sizes set by the step before it.
        Label1.TextAlign = alignText
        ' minimumWidth only widens the form. The button cases below may widen it further, and
        ' nothing here narrows it.
        If minimumWidth > 0 AndAlso Me.Width < minimumWidth Then Me.Width = minimumWidth
        If backgroundImagery IsNot Nothing Then
            ' An exception while assigning the image is ignored, and the form keeps its existing
            ' background.
            Try
                Me.BackgroundImage = backgroundImagery
            Catch ex As Exception

            End Try
        End If
        ' An empty caption falls back to TELTANORGlobal.ApplicationFriendlyName.
        If caption = "" Then caption = TELTANORGlobal.ApplicationFriendlyName
        Me.Text = caption
        ' The font is reset on every call so that the text measurement further down uses the same
        ' 10-point font the label draws with.
        Label1.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular,
            GraphicsUnit.Point, CType(0, Byte))
        Label1.Text = text
        OK.Text = OKButtonText
        Yes.Text = YesButtonText
        No.Text = NoButtonText
        Cancel.Text = CancelButtonText
        Abort.Text = AbortButtonText
        Retry.Text = RetryButtonText
        Ignore.Text = IgnoreButtonText
        Dim totalWidth As Integer
        Dim textSize As Size
        Dim textHeight As Integer
        Dim pos As Integer

        ' Each case widens the form to the buttons' combined width plus 100 if needed, then lines
        ' the buttons up from the right: the last sits 30 pixels in and the others 10 apart. For
        ' example, with OK and Cancel both 75 wide on a 300-wide form, Cancel goes at 195 and OK
        ' at 110. Only the buttons of the chosen set are made visible here.
        Select Case buttons
            Case Windows.Forms.MessageBoxButtons.AbortRetryIgnore
                totalWidth = Abort.Width + Retry.Width + Ignore.Width + 100
                If totalWidth > Me.Width Then Me.Width = totalWidth

                Ignore.Left = Me.Width - Ignore.Width - 30
                Retry.Left = Ignore.Left - Retry.Width - 10
                Abort.Left = Retry.Left - Abort.Width - 10

                Abort.Visible = True
                Retry.Visible = True
                Ignore.Visible = True

                ' A defaultButton that names no button of this set leaves AcceptButton as Nothing,
                ' so Enter triggers no button.
                Select Case defaultButton
                    Case MessageBoxDefaultButton.Button1
                        AcceptButton = Abort
                    Case MessageBoxDefaultButton.Button2
                        AcceptButton = Retry
                    Case MessageBoxDefaultButton.Button3
                        AcceptButton = Ignore
                    Case Else
                        AcceptButton = Nothing
                End Select

                ' With CancelButton set to Nothing, the Esc key is tied to no button of this set.
                CancelButton = Nothing
            Case MessageBoxButtons.OK
                totalWidth = OK.Width + 100
                If totalWidth > Me.Width Then Me.Width = totalWidth

                OK.Left = Me.Width - OK.Width - 30

                OK.Visible = True
                AcceptButton = OK
                ' OK is both AcceptButton and CancelButton, so Enter and Esc both press it.
                CancelButton = OK
            Case MessageBoxButtons.OKCancel
                totalWidth = OK.Width + Cancel.Width + 100
                If totalWidth > Me.Width Then Me.Width = totalWidth

                Cancel.Left = Me.Width - Cancel.Width - 30
                OK.Left = Cancel.Left - OK.Width - 10

                OK.Visible = True
                Cancel.Visible = True

                Select Case defaultButton
                    Case MessageBoxDefaultButton.Button1
                        AcceptButton = OK
                    Case MessageBoxDefaultButton.Button2
                        AcceptButton = Cancel
                    ' In this set an unmatched defaultButton still makes OK the default, whereas
                    ' the other sets fall back to no default.
                    Case Else
                        AcceptButton = OK
                End Select

                CancelButton = Cancel
            Case MessageBoxButtons.RetryCancel
                totalWidth = Retry.Width + Cancel.Width + 100
                If totalWidth > Me.Width Then Me.Width = totalWidth

                Cancel.Left = Me.Width - Cancel.Width - 30
                ' Retry sits 30 pixels left of Cancel rather than the 10 used by the other sets.
                Retry.Left = Cancel.Left - Retry.Width - 30

                Retry.Visible = True
                Cancel.Visible = True

                Select Case defaultButton
                    Case MessageBoxDefaultButton.Button1
                        AcceptButton = Retry
                    Case MessageBoxDefaultButton.Button2
                        AcceptButton = Cancel
                    Case Else
                        AcceptButton = Nothing
                End Select

                CancelButton = Cancel
            Case MessageBoxButtons.YesNoCancel
                totalWidth = Yes.Width + No.Width + Cancel.Width + 100
                If totalWidth > Me.Width Then Me.Width = totalWidth

                Cancel.Left = Me.Width - Cancel.Width - 30
                No.Left = Cancel.Left - No.Width - 10
                Yes.Left = No.Left - Yes.Width - 10

                Yes.Visible = True
                No.Visible = True
                Cancel.Visible = True

                Select Case defaultButton
                    Case MessageBoxDefaultButton.Button1
                        AcceptButton = Yes
                    Case MessageBoxDefaultButton.Button2
                        AcceptButton = No
                    Case MessageBoxDefaultButton.Button3
                        AcceptButton = Cancel
                    Case Else
                        AcceptButton = Nothing
                End Select

                CancelButton = Cancel
            Case MessageBoxButtons.YesNo
                totalWidth = Yes.Width + No.Width + 100
                If totalWidth > Me.Width Then Me.Width = totalWidth

                No.Left = Me.Width - No.Width - 30
                Yes.Left = No.Left - Yes.Width - 10

                Yes.Visible = True
                No.Visible = True

                Select Case defaultButton
                    Case MessageBoxDefaultButton.Button1
                        AcceptButton = Yes
                    Case MessageBoxDefaultButton.Button2
                        AcceptButton = No
                    Case Else
                        AcceptButton = Nothing
                End Select

                CancelButton = Nothing
        End Select

        PictureBox1.Image = GetIcon(icon)
        ' With no icon the label starts where the picture box does, so the text takes that space.
        If icon = MessageBoxIcon.None Then
            Label1.Left = PictureBox1.Left
        Else
            Label1.Left = PictureBox1.Left + PictureBox1.Width + 7
        End If
        ' The label stretches to one pixel short of the form's right edge.
        Label1.Width = Me.Width - Label1.Left - 1

        ' MeasureString is given no width limit, so it breaks lines only at explicit line breaks.
        ' Wrapped height is therefore estimated below by scaling.
        Using g As Graphics = Label1.CreateGraphics
            textSize = g.MeasureString(Label1.Text, Label1.Font).ToSize
        End Using
        textHeight = textSize.Height
        totalWidth = textSize.Width + Label1.Padding.Horizontal
        ' Text wider than the label has its height multiplied by the ratio of the widths, plus
        ' vertical padding plus 5. For example, text 600 wide in a 200-wide label with height 16
        ' gives factor 3, then 48, then 53 with no padding; the Decimal product is rounded back to
        ' Integer.
        If totalWidth > Label1.Width Then
            Dim factor As Decimal = totalWidth / Label1.Width
            textHeight *= factor
            textHeight += (Label1.Padding.Vertical + 5)
        End If
        ' The label is never shorter than the icon, and 10 pixels are added in either case.
        If textHeight > PictureBox1.Height Then
            Label1.Height = textHeight + 10
        Else
            Label1.Height = PictureBox1.Height + 10
        End If

        ' The form's height is the label's bottom plus one button row plus 20. All seven buttons
        ' then share one Top, with their bottoms 50 pixels above the form's bottom edge.
        Me.Height = Label1.Top + Label1.Height + OK.Height + 20

        pos = Me.Height - OK.Height - 50
        OK.Top = pos
        Yes.Top = pos
        No.Top = pos
        Cancel.Top = pos
        Abort.Top = pos
        Retry.Top = pos
        Ignore.Top = pos

        ' NotifyDefault(True) gives the accept button the default-button appearance before the
        ' form opens.
        If AcceptButton IsNot Nothing Then AcceptButton.NotifyDefault(True)

        ' ShowDialog blocks until the form closes, so the DialogResult returned is the one the
        ' form holds at that point.
        ShowDialog()

        Return DialogResult
    End Function


    ''' <summary>
    ''' MessageBoxIcon.Error and Stop share Hand's value, Warning shares Exclamation's and
    ''' Information shares Asterisk's, so these names map here as well. Any other value gives no
    ''' image.
    ''' </summary>
    Private Function GetIcon(ByVal icon As System.Windows.Forms.MessageBoxIcon) As Image
        Select Case icon
            Case MessageBoxIcon.Asterisk
                Return SystemIcons.Asterisk.ToBitmap()
            Case MessageBoxIcon.Hand
                Return SystemIcons.Error.ToBitmap()
            Case MessageBoxIcon.Exclamation
                Return SystemIcons.Exclamation.ToBitmap()
            Case MessageBoxIcon.None
                Return Nothing
            Case MessageBoxIcon.Question
                Return SystemIcons.Question.ToBitmap()
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The timer disables itself first, so the body runs once per enabling. DoEvents then processes
    ''' pending messages before focus moves to whichever button is AcceptButton; nothing is focused
    ''' if none is set.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Application.DoEvents()
        If AcceptButton IsNot Nothing Then
            If AcceptButton Is OK Then
                OK.Focus()
            ElseIf AcceptButton Is Yes Then
                Yes.Focus()
            ElseIf AcceptButton Is No Then
                No.Focus()
            ElseIf AcceptButton Is Cancel Then
                Cancel.Focus()
            ElseIf AcceptButton Is Abort Then
                Abort.Focus()
            ElseIf AcceptButton Is Retry Then
                Retry.Focus()
            ElseIf AcceptButton Is Ignore Then
                Ignore.Focus()
            End If
        End If
    End Sub
End Class
