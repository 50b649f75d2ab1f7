Imports System.ComponentModel
Imports LorroZo.ConstantsAndStructures

Namespace GUI.Controls
''' <summary>
''' The project's text box: a caption label, focus and read-only colours, Editable, case and
''' content rules, and clipboard stripping, kept the way TELTANORComboBox,
''' TELTANORDateTimePicker and TELTANORMoneyTextBoxControl keep the same properties.
''' </summary>
<System.Drawing.ToolboxBitmapAttribute(GetType(TextBox))>
Public Class TELTANORTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' The Windows paste message, caught in WndProc below so the clipboard text can be cleaned
    ''' first.
    ''' </summary>
    Const WM_PASTE As Integer = &H302

    Private _Editable As Boolean = True
    ''' <summary>
    ''' Three colours: the read-only colour shown while Editable is False, the default restored on
    ''' Leave, and the focus colour applied on Enter.
    ''' </summary>
    Private _BackColorOnUnEditable As Color = Color.FromArgb(&HFFFFFACD)
    Private _DefaultBackColor As Color = Color.FromArgb(&HFFFFFFFF)
    Private _BackColorOnFocus As Color = Color.FromArgb(&HFFF0F8FF)
    Private _ChangeBackColorOnFocus As Boolean = True
    ''' <summary>
    ''' True only while OnEnter applies the focus colour, so OnBackColorChanged does not record that
    ''' colour as the default.
    ''' </summary>
    Private _BackColorChangingForFocus As Boolean

    Private _AssociateLabel As TELTANORLabel
    Private _HasAssociateLabel As Boolean
    Private _AssociateLabelText As String
    Private _AssociateLabelPosition As TELTANOREnumerations.TELTANORCaptionlabelPosition
    ''' <summary>
    ''' Tracks whether the label is already in the parent's Controls, so it is added only once. It
    ''' is reset when the label is removed or disposed.
    ''' </summary>
    Private _AssociateLabelAdded As Boolean
    Private _AssociateLabelAutoSize As Boolean
    Private _AssociateLabelHighlightOnFocus As Boolean
    Private _AssociateLabelPadding As Integer

    ''' <summary>
    ''' With General, OnKeyPress leaves its allowed set as Nothing and every key passes.
    ''' </summary>
    Private _ContentSpec As TELTANOREnumerations.TELTANORTextSpec = TELTANOREnumerations.TELTANORTextSpec.General
    Private _AllowNegativeNumbers As Boolean
    Private _MoneyPrecision As Integer = 2
    ''' <summary>
    ''' In StripClipboardText the tabs-and-newlines flag wins; the tabs-only flag is read only when
    ''' the other one is False.
    ''' </summary>
    Private _stripTabsAndNewlinesFromClipboardText As Boolean = False
    Private _stripTabsFromClipboardText As Boolean = True

#Region "Editable and colours"
    <Description("Indicates whether or not the control is Editable."), Category("Behavior")>
    Public Property Editable() As Boolean
        Get
            Return _Editable
        End Get
        Set(ByVal value As Boolean)
            _Editable = value
            ' _Editable is set before BackColor. That way, turning editing off does not let
            ' OnBackColorChanged store the read-only colour as the default. Turning it on writes
            ' back the default, and that value is stored again unchanged.
            Me.ReadOnly = Not value
            BackColor = IIf(value, _DefaultBackColor, _BackColorOnUnEditable)
        End Set
    End Property

    <Description("Indicates the backcolor for the control when the editable property is set to false."), Category("Appearance")>
    Public Property BackColorOnUnEditable() As Color
        Get
            Return _BackColorOnUnEditable
        End Get
        Set(ByVal value As Color)
            _BackColorOnUnEditable = value
            ' While the box is editable, the new colour is only stored and shows the next time
            ' Editable becomes False.
            If Not _Editable Then BackColor = _BackColorOnUnEditable
        End Set
    End Property

    <Description("The default back color fot the control when it gets focus."), Category("Appearance")>
    Public Property BackColorOnFocus() As Color
        Get
            Return _BackColorOnFocus
        End Get
        Set(ByVal value As Color)
            ' Applied on the next Enter. A box that already has focus keeps its current colour.
            _BackColorOnFocus = value
        End Set
    End Property

    <Description("Indicates whether or not the backcolor for the control changes on focus."), Category("Appearance")>
    Public Property ChangeBackColorOnFocus() As Boolean
        Get
            Return _ChangeBackColorOnFocus
        End Get
        Set(ByVal value As Boolean)
            _ChangeBackColorOnFocus = value
        End Set
    End Property
#End Region

#Region "Content"
    <Description("What the control accepts: DATE, INTEGER, NUMERIC and CURRENCY limit the keys typed."), Category("Behavior")>
    Public Property ContentSpec() As TELTANOREnumerations.TELTANORTextSpec
        Get
            Return _ContentSpec
        End Get
        Set(ByVal value As TELTANOREnumerations.TELTANORTextSpec)
            ' Only limits keys typed afterwards; text already present or set in code is not
            ' checked.
            _ContentSpec = value
        End Set
    End Property

    <DefaultValue(False), Description("Allows the user to enter a negative sign in the control."), Category("Money")>
    Public Property AllowNegativeNumbers() As Boolean
        Get
            Return _AllowNegativeNumbers
        End Get
        Set(ByVal value As Boolean)
            _AllowNegativeNumbers = value
        End Set
    End Property

    <DefaultValue(2), Description("Specify the number of digits allowed after the decimal."), Category("Money")>
    Public Property MoneyPrecision() As Integer
        Get
            Return _MoneyPrecision
        End Get
        Set(ByVal value As Integer)
            ' OnKeyPress uses this only to decide whether a dot may be typed: 0 forbids the dot,
            ' and any positive value allows one.
            _MoneyPrecision = value
        End Set
    End Property

    Public Property EnforceUpperCase() As Boolean
        Get
            ' The three Enforce properties are views of the one CharacterCasing value, so exactly
            ' one of them reads True at any time.
            Return CharacterCasing = CharacterCasing.Upper
        End Get
        Set(ByVal value As Boolean)
            SetCasing(CharacterCasing.Upper, value)
        End Set
    End Property

    Public Property EnforceLowerCase() As Boolean
        Get
            Return CharacterCasing = CharacterCasing.Lower
        End Get
        Set(ByVal value As Boolean)
            SetCasing(CharacterCasing.Lower, value)
        End Set
    End Property

    Public Property EnforceNormalCase() As Boolean
        Get
            Return CharacterCasing = CharacterCasing.Normal
        End Get
        Set(ByVal value As Boolean)
            SetCasing(CharacterCasing.Normal, value)
        End Set
    End Property

    ''' <summary>
    ''' Turning a casing on selects it. Turning it off goes back to normal only if it was the one
    ''' in force, so the designer's three False settings leave a chosen casing alone.
    ''' </summary>
    Private Sub SetCasing(ByVal casing As CharacterCasing, ByVal value As Boolean)
        ' Example: with Upper in force, setting EnforceLowerCase to False finds Lower is not
        ' current, so Upper stays.
        If value Then
            CharacterCasing = casing
        ElseIf CharacterCasing = casing Then
            CharacterCasing = CharacterCasing.Normal
        End If
    End Sub
#End Region

#Region "Clipboard strip tabs"
    <Description("Indicates whether tab and newline characters are replaced by spaces in clipboard text before it is pasted."),
     Category("Behavior")>
    Public Property StripTabsAndNewlinesFromClipboardText() As Boolean
        Get
            Return _stripTabsAndNewlinesFromClipboardText
        End Get
        Set(ByVal value As Boolean)
            _stripTabsAndNewlinesFromClipboardText = value
        End Set
    End Property

    <Description("Indicates whether tab characters are replaced by spaces in clipboard text before it is pasted."),
     Category("Behavior")>
    Public Property StripTabsFromClipboardText() As Boolean
        Get
            Return _stripTabsFromClipboardText
        End Get
        Set(ByVal value As Boolean)
            _stripTabsFromClipboardText = value
        End Set
    End Property

    ''' <summary>
    ''' As in TELTANORMoneyTextBoxControl: the clipboard text is cleaned before the base control
    ''' pastes it, and the original is put back afterwards.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg <> WM_PASTE Then
            MyBase.WndProc(m)
            Exit Sub
        End If
        ' Stays Nothing unless the clipboard was swapped, so the restore after the paste runs only
        ' when there is something to put back.
        Dim oDataObject As DataObject = Nothing
        Try
            ' Any exception while reading or replacing the clipboard is swallowed. The paste then
            ' goes ahead with whatever the clipboard holds.
            Dim stringFormat As String = StripClipboardText(Clipboard.GetData(DataFormats.StringFormat))
            If Not String.IsNullOrEmpty(stringFormat) Then
                ' The copy is taken before SetData overwrites the clipboard text.
                oDataObject = TELTANORMoneyTextBoxControl.CopyClipboardData()
                Clipboard.SetData(DataFormats.StringFormat, stringFormat)
            End If
        Catch ex As Exception
        End Try
        ' The base control performs the paste in every case, reading the cleaned text if the swap
        ' happened.
        MyBase.WndProc(m)
        Try
            ' Passing True keeps the restored data on the clipboard even after the application
            ' exits.
            If oDataObject IsNot Nothing Then Clipboard.SetDataObject(oDataObject, True)
        Catch ex As Exception
        End Try
    End Sub

    Protected Friend Function StripClipboardText(ByVal stringFormat As String) As String
        ' Nothing and empty text are returned as they are.
        If String.IsNullOrEmpty(stringFormat) Then Return stringFormat
        If StripTabsAndNewlinesFromClipboardText Then
            ' Each tab, carriage return and line feed becomes one space, so a CRLF line break
            ' becomes two spaces: "a" tab "b" CRLF "c" becomes "a b  c".
            stringFormat = stringFormat.Replace(vbTab, Space(1)).Replace(vbCr, Space(1)).Replace(vbLf, Space(1))
        ElseIf StripTabsFromClipboardText Then
            stringFormat = stringFormat.Replace(vbTab, Space(1))
        End If
        ' The cut uses the whole MaxLength, not the room left in the box. With MaxLength 5,
        ' "123456789" becomes "12345".
        If stringFormat.Length > Me.MaxLength Then stringFormat = stringFormat.Substring(0, Me.MaxLength)
        Return stringFormat
    End Function
#End Region

#Region "Associate label"
    Public Property AssociateLabelPadding() As Integer
        Get
            Return _AssociateLabelPadding
        End Get
        Set(ByVal value As Integer)
            _AssociateLabelPadding = value
        End Set
    End Property

    Public Property AssociateLabelAutoSize() As Boolean
        Get
            Return _AssociateLabelAutoSize
        End Get
        Set(ByVal value As Boolean)
            _AssociateLabelAutoSize = value
            ' Lays the label out again at once when it is showing, because AutoSize changes its
            ' width.
            If _HasAssociateLabel Then ShowAssociateLabel()
        End Set
    End Property

    Public Property AssociateLabelHighlightOnFocus() As Boolean
        Get
            Return _AssociateLabelHighlightOnFocus
        End Get
        Set(ByVal value As Boolean)
            _AssociateLabelHighlightOnFocus = value
        End Set
    End Property

    Public Property AssociateLabelText() As String
        Get
            Return _AssociateLabelText
        End Get
        Set(ByVal value As String)
            _AssociateLabelText = value
            ' Updates a live label immediately; otherwise the text waits for ShowAssociateLabel.
            If _AssociateLabel IsNot Nothing Then _AssociateLabel.Text = value
        End Set
    End Property

    Public Property AssociateLabel() As TELTANORLabel
        Get
            Return _AssociateLabel
        End Get
        Set(ByVal value As TELTANORLabel)
            ' Assigning a label here does not change the parent's controls or
            ' _AssociateLabelAdded.
            _AssociateLabel = value
        End Set
    End Property

    Public Property HasAssociateLabel() As Boolean
        Get
            Return _HasAssociateLabel
        End Get
        Set(ByVal value As Boolean)
            _HasAssociateLabel = value
            If value Then
                ' Creates the label on first use, then places it. Without a parent,
                ' ShowAssociateLabel does nothing and the later creation, move or resize tries
                ' again.
                If _AssociateLabel Is Nothing Then InitializeAssociateLabel()
                If Not _AssociateLabelAdded Then ShowAssociateLabel()
            ElseIf _AssociateLabel IsNot Nothing AndAlso Parent IsNot Nothing Then
                Parent.Controls.Remove(_AssociateLabel)
                _AssociateLabelAdded = False
            End If
        End Set
    End Property

    Public Property AssociateLabelPosition() As TELTANOREnumerations.TELTANORCaptionlabelPosition
        Get
            Return _AssociateLabelPosition
        End Get
        Set(ByVal value As TELTANOREnumerations.TELTANORCaptionlabelPosition)
            _AssociateLabelPosition = value
            ' Re-places the label at once only when it exists and is switched on.
            If _HasAssociateLabel AndAlso _AssociateLabel IsNot Nothing Then ShowAssociateLabel()
        End Set
    End Property

    Protected Sub InitializeAssociateLabel()
        ' The label is named after the box. Padding becomes 5 and highlighting becomes True here,
        ' replacing any earlier values, while text is filled in only if none was set. Example:
        ' Name "txtCity" gives the label "txtCity.Label" with text "txtCity<label>".
        _AssociateLabel = New TELTANORLabel(Me.Name & ".Label")
        _AssociateLabel._AssociateControl = Me
        _AssociateLabel.TextAlign = ContentAlignment.MiddleRight
        _AssociateLabelAdded = False
        If _AssociateLabelText Is Nothing Then _AssociateLabelText = Me.Name & "<label>"
        _AssociateLabelHighlightOnFocus = True
        _AssociateLabelPadding = 5
    End Sub

    ''' <summary>
    ''' Places the label beside the box in the parent's controls, as TELTANORComboBox does. Without
    ''' a parent nothing is shown, and creation, move and paint try again.
    ''' </summary>
    Public Sub ShowAssociateLabel()
        If Parent Is Nothing OrElse _AssociateLabel Is Nothing Then Exit Sub
        Try
            If Not _AssociateLabelAdded Then
                ' The flag stops the label being added again on each move or resize.
                Parent.Controls.Add(_AssociateLabel)
                _AssociateLabelAdded = True
            End If
            With _AssociateLabel
                .Text = _AssociateLabelText
                .AutoSize = _AssociateLabelAutoSize
                Select Case _AssociateLabelPosition
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Left
                        .Top = Top
                        ' The label's right edge sits padding pixels left of the box. Box Left
                        ' 100, label Width 60 and padding 5 give a label Left of 35.
                        .Left = Left - .Width - _AssociateLabelPadding
                        .Height = Height
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Right
                        .Top = Top
                        .Left = Left + Width + _AssociateLabelPadding
                        .Height = Height
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Above
                        ' Above and below take the box's width and left edge; no padding is
                        ' applied in these two cases.
                        .Top = Top - .Height
                        .Left = Left
                        .Width = Width
                        .Height = Height
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.below
                        ' Starts directly under the box's bottom edge.
                        .Top = Top + Height
                        .Left = Left
                        .Width = Width
                        .Height = Height
                End Select
                ' The Try around this layout swallows errors, so a failed placement never
                ' interrupts the move or paint that triggered it.
                .Visible = True
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Overrides and events"
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Usually the first point where Parent is known, so a label switched on in the designer
        ' appears here.
        If _HasAssociateLabel Then ShowAssociateLabel()
    End Sub

    Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
        MyBase.OnLocationChanged(e)
        ' Keeps the label beside the box when the box moves.
        If _HasAssociateLabel Then ShowAssociateLabel()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Keeps the label aligned when the box's width or height changes.
        If _HasAssociateLabel Then ShowAssociateLabel()
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        MyBase.OnHandleDestroyed(e)
        ' Disposing is True only while the box itself is being disposed, so the label goes with it
        ' but survives a handle being recreated.
        If _AssociateLabel IsNot Nothing AndAlso Disposing Then
            _AssociateLabelAdded = False
            _AssociateLabel.Dispose()
        End If
    End Sub

    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        ' Any colour set while editable, other than the focus colour, is the one Leave restores.
        If _Editable AndAlso Not _BackColorChangingForFocus Then _DefaultBackColor = BackColor
        MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If _HasAssociateLabel AndAlso _AssociateLabel IsNot Nothing Then
            ' The focus flag is set even when highlighting is off.
            _AssociateLabel.IsAssociateInFocus = True
            If _AssociateLabelHighlightOnFocus Then
                Try
                    ' The border rectangle is worked out before it is drawn. Errors are swallowed
                    ' so that a focus change is never blocked.
                    _AssociateLabel.GetBorderRect()
                    _AssociateLabel.DrawBorder()
                Catch ex As Exception
                End Try
            End If
        End If
        If _ChangeBackColorOnFocus AndAlso _Editable Then
            ' The flag wraps only this assignment, so OnBackColorChanged skips recording the focus
            ' colour.
            _BackColorChangingForFocus = True
            BackColor = _BackColorOnFocus
            _BackColorChangingForFocus = False
        End If
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        If _HasAssociateLabel AndAlso _AssociateLabel IsNot Nothing Then
            _AssociateLabel.IsAssociateInFocus = False
            If _AssociateLabelHighlightOnFocus Then
                Try
                    _AssociateLabel.EraseBorder()
                Catch ex As Exception
                End Try
            End If
        End If
        ' Restores the last colour recorded outside focus. This is skipped when not editable, so
        ' the read-only colour stays.
        If _ChangeBackColorOnFocus AndAlso _Editable Then BackColor = _DefaultBackColor
        MyBase.OnLeave(e)
    End Sub

    ''' <summary>
    ''' INTEGER takes digits, NUMERIC and CURRENCY also one dot (none when MoneyPrecision is 0),
    ''' DATE digits and date separators; a minus sign only with AllowNegativeNumbers. Control
    ''' characters such as backspace always pass.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        ' Stays Nothing for any spec not listed, which turns filtering off.
        Dim allowed As String = Nothing
        Select Case _ContentSpec
            Case TELTANOREnumerations.TELTANORTextSpec.INTEGER
                allowed = "1234567890"
            Case TELTANOREnumerations.TELTANORTextSpec.NUMERIC, TELTANOREnumerations.TELTANORTextSpec.CURRENCY
                ' A dot is offered only while precision is above 0 and the text has no dot yet.
                ' Typing "." into "12.5" is rejected, even if the existing dot is selected for
                ' replacement.
                allowed = "1234567890" & IIf(_MoneyPrecision > 0 AndAlso Not Text.Contains("."), ".", "")
            Case TELTANOREnumerations.TELTANORTextSpec.DATE
                allowed = "1234567890/-."
        End Select
        ' A minus is added only outside DATE and only while the text has none. Its position is not
        ' checked, so it can be typed anywhere.
        If allowed IsNot Nothing AndAlso _AllowNegativeNumbers AndAlso _ContentSpec <> TELTANOREnumerations.TELTANORTextSpec.DATE AndAlso Not Text.Contains("-") Then allowed &= "-"
        ' Handled is set before the base call, so KeyPress handlers see a rejected key as already
        ' handled and the character is not inserted.
        If allowed IsNot Nothing AndAlso Not Char.IsControl(e.KeyChar) AndAlso allowed.IndexOf(e.KeyChar) < 0 Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub
#End Region

End Class
End Namespace
