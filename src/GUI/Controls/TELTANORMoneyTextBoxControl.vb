' A TextBox for money amounts. It filters keystrokes to digits, one decimal point and an optional
' single leading minus sign, reformats the text to a fixed number of decimals when Enter is
' pressed or focus leaves, and can flag amounts outside a min/max range through an ErrorProvider
' during validation. Pastes go through WndProc, which snapshots the whole clipboard, rewrites its
' text, lets the base control paste it and then puts the snapshot back. Display text comes from
' TryToFormat and TryToFormatInternal; UnformattedValue converts in both directions through
' GetUnformattedValue and AddInDecimalAndFormat. Editable, Enter, Leave and BackColorChanged share
' the back color fields, so the focus color never replaces the remembered default color.
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports LorroZo.ConstantsAndStructures

Namespace GUI.Controls
Public Class TELTANORMoneyTextBoxControl
    Inherits System.Windows.Forms.TextBox

    'Includes clipboard event handeling from the TELTANORMaskedText custom control
    '/////////////////////////

#Region "Clip board event handling code"

    '/////////////////////////

    ''' <summary>
    ''' This is for the clipboard event handeling code from the TELTANORMaskedText code.
    ''' </summary>
    ''' <remarks></remarks>
    Const WM_COPY As Integer = &H301
    Const WM_PASTE As Integer = &H302

    'cancel copy/paste to clipboard events
    Public Event BeforeTextCopy As EventHandler
    ''' <summary>
    ''' For a paste, the Before event fires after the clipboard text has already been rewritten. The
    ''' After event fires before the original clipboard content is restored.
    ''' </summary>
    Public Event AfterTextCopy As EventHandler
    Public Event BeforeTextPaste As EventHandler
    Public Event AfterTextPaste As EventHandler

    ''' <summary>
    ''' Kept as the inverse of ReadOnly by the Editable setter. The back color handlers check it to
    ''' decide whether a color change should be remembered.
    ''' </summary>
    Private _Editable As Boolean
    Private _BackColorOnUnEditable As Color
    ''' <summary>
    ''' The color restored on Leave. BackColorChanged overwrites it whenever BackColor changes while
    ''' the control is editable and the change is not the focus highlight.
    ''' </summary>
    Private _DefaultBackColor As Color

    ''' <summary>
    ''' Applied in Enter only when _ChangeBackColorOnFocus and Editable are both true.
    ''' </summary>
    Private _BackColorOnFocus As Color
    Private _ChangeBackColorOnFocus As Boolean

#End Region

    ''' <summary>
    ''' Shared by all instances and only ever incremented, so it counts controls constructed, not
    ''' controls still alive.
    ''' </summary>
    Private Shared _InstanceCount As Integer
    ''' <summary>
    ''' Snapshot of the counter taken in the constructor. The first control gets 1, the second 2,
    ''' and so on.
    ''' </summary>
    Private ReadOnly _ID As Long

    ''' <summary>
    ''' True only while Enter assigns the focus color, so BackColorChanged does not record that
    ''' color as the default.
    ''' </summary>
    Private _BackColorChangingForFocus As Boolean
    Private _AllowNegativeNumbers As Boolean
    ''' <summary>
    ''' Range limits of plus and minus 999999.99. They are only enforced in Validating, and only
    ''' when _MaxMinChecking is set.
    ''' </summary>
    Private _MaxAmount As Double = 999999.99
    Private _MinAmount As Double = (999999.99 * -1)
    Private _MaxMinChecking As Boolean = False
    Private _MaxMinLock As Boolean = False
    ''' <summary>
    ''' Number of decimal digits. It drives the format string, the keystroke limits after the point,
    ''' and where AddInDecimalAndFormat inserts the point.
    ''' </summary>
    Private _MoneyPrecision As Integer = 2
    Private _DisplayCommas As Boolean = False
    Private _DisplayZeroWhenEmpty As Boolean = False
    Private _DisplayDollarSign As Boolean = False
    ''' <summary>
    ''' Total width GetUnformattedValue pads to with zeros. A leading minus sign counts toward it.
    ''' </summary>
    Private _UnformattedLength As Integer = 10


    Private _TextAlign As HorizontalAlignment = HorizontalAlignment.Right
    Private _GridReturnUnformatted As Boolean = False

    ''' <summary>
    ''' One ErrorProvider per control. It is cleared on every text change and at the start of each
    ''' range check.
    ''' </summary>
    Private _ep As New ErrorProvider

#Region "clipboard strip tabs"
    ''' <summary>
    ''' Gets or sets the value determining whether newline and tab characters
    ''' are removed from the clipboard text before it is pasted.
    ''' </summary>
    Private _stripTabsAndNewlinesFromClipboardText As Boolean = False
    ''' <summary>
    ''' When true, WndProc takes this branch and ignores StripTabsFromClipboardText.
    ''' </summary>
    Public Property StripTabsAndNewlinesFromClipboardText() As Boolean
        Get
            Return _stripTabsAndNewlinesFromClipboardText
        End Get
        Set(value As Boolean)
            _stripTabsAndNewlinesFromClipboardText = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to true, so pasted tabs become spaces unless the broader newline option is on or
    ''' this is turned off.
    ''' </summary>
    Private _stripTabsFromClipboardText As Boolean = True
    Public Property StripTabsFromClipboardText() As Boolean
        Get
            Return _stripTabsFromClipboardText
        End Get
        Set(value As Boolean)
            _stripTabsFromClipboardText = value
        End Set

    End Property
#End Region

    ''' <summary>
    ''' Sets editable state and the three back colors, then takes the next instance number as the
    ''' ID.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _Editable = True
        _BackColorOnUnEditable = Color.FromArgb(&HFFFFFACD)
        _BackColorOnFocus = Color.FromArgb(&HFFF0F8FF)
        ' Starting default color. Any BackColor assignment made while the control is editable
        ' replaces it.
        _DefaultBackColor = Color.FromArgb(&HFFFFFFFF)
        _ChangeBackColorOnFocus = True
        _InstanceCount += 1
        _ID = _InstanceCount 'used to better diagnose why a particular control was firing events wrong
    End Sub
    ''' <summary>
    ''' Chains to the parameterless constructor so the colors and ID are set before the name is
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal name As String)
        Me.New
        Me.Name = name
    End Sub

    <DefaultValue(False),
     Description("Allows the user to enter a negative sign in the control."),
     Category("Money")>
    Public Property AllowNegativeNumbers() As Boolean
        Get
            Return (_AllowNegativeNumbers)
        End Get
        Set(value As Boolean)
            _AllowNegativeNumbers = value
        End Set
    End Property

    <Description("The default back color fot the control when it gets focus."), Category("Appearance")>
    Public Property BackColorOnFocus() As Color
        Get
            Return _BackColorOnFocus
        End Get
        Set(value As Color)
            _BackColorOnFocus = value
        End Set
    End Property

    <Description("Indicates whether or not the backcolor for the control changes on focus."), Category("Appearance")>
    Public Property ChangeBackColorOnFocus() As Boolean
        Get
            Return _ChangeBackColorOnFocus
        End Get
        Set(value As Boolean)
            _ChangeBackColorOnFocus = value
        End Set
    End Property

    <Description("Indicates the backcolor for the control when the editable property is set to false."),
     Category("Appearance")>
    Public Property BackColorOnUnEditable() As Color
        Get
            Return (_BackColorOnUnEditable)
        End Get
        Set(value As Color)
            _BackColorOnUnEditable = value
            ' Takes effect at once only while the control is not editable. Otherwise the color is
            ' just stored for the next time Editable is set to false.
            If Not _Editable Then
                BackColor = _BackColorOnUnEditable
            End If
        End Set
    End Property

    <DefaultValue(False),
     Description("Indicates if the control will display commas in the entered amount."),
     Category("Money")>
    Public Property DisplayCommas() As Boolean
        Get
            Return (_DisplayCommas)
        End Get
        Set(value As Boolean)
            _DisplayCommas = value
        End Set
    End Property

    <DefaultValue(False),
     Description("Indicates if the control will display a dollar sign for the amount entered."),
     Category("Money")>
    Public Property DisplayDollarSign() As Boolean
        Get
            Return (_DisplayDollarSign)
        End Get
        Set(value As Boolean)
            _DisplayDollarSign = value
        End Set
    End Property

    <DefaultValue(False),
     Description("Indicates if the control will display zero when the value is set to zero, space, null or nothing."),
     Category("Money")>
    Public Property DisplayZeroWhenEmpty() As Boolean
        Get
            Return (_DisplayZeroWhenEmpty)
        End Get
        Set(value As Boolean)
            _DisplayZeroWhenEmpty = value
        End Set
    End Property

    <Description("Indicates whether or not the control is Editable."), Category("Behavior")>
    Public Property Editable() As Boolean
        Get
            Return (_Editable)
        End Get
        Set(value As Boolean)
            _Editable = value
            ' _Editable is assigned before BackColor changes below. That lets the BackColorChanged
            ' handler see the new state, so the uneditable color is never saved as the default.
            Me.ReadOnly = Not value
            BackColor = IIf(value, _DefaultBackColor, _BackColorOnUnEditable)
        End Set
    End Property

    <Description("The value of the textbox field in a proper format."),
     Category("Money")>
    Public Property FormattedValue() As String
        Get
            ' Formats a copy of the current Text and leaves the control itself unchanged.
            Return TryToFormat(Text)
        End Get
        Set(ByVal value As String)
            Text = TryToFormat(value)
        End Set
    End Property

    <Description("This is the field to set if you are setting the value programmatically."),
     Category("Money")>
    Public WriteOnly Property ClipText() As String
        Set(ByVal value As String)
            ' The raw value is stored first so the FormattedValue getter can format it. For
            ' example, "1234.5" with precision 2 ends as "1234.50". Each assignment raises
            ' TextChanged.
            Text = value
            Text = FormattedValue
        End Set
    End Property

    <Browsable(False),
     Description("This allows the grid to return the unformatted value instead of a formated value."),
     Category("Money")>
    Public Property GridReturnUnformatted As Boolean
        Get
            Return _GridReturnUnformatted
        End Get
        Set(value As Boolean)
            _GridReturnUnformatted = value
        End Set
    End Property

    <DefaultValue(999999.99),
     Description("Specify the maximum dollar amount allowed."),
     Category("Money")>
    Public Property MaxAmount() As Double
        Get
            Return (_MaxAmount)
        End Get
        Set(value As Double)
            _MaxAmount = value
        End Set
    End Property

    <DefaultValue(False),
     Description("Indicates whether or not the control will check the maximum and minimum amounts."),
     Category("Money")>
    Public Property MaxMinErrorChecking() As Boolean
        Get
            Return (_MaxMinChecking)
        End Get
        Set(value As Boolean)
            _MaxMinChecking = value
        End Set
    End Property

    <DefaultValue(False),
     Description("Indicates whether or not the control will allow the user to leave the field if a MaxMinError occurs."),
     Category("Money")>
    Public Property MaxMinErrorLock() As Boolean
        Get
            Return (_MaxMinLock)
        End Get
        Set(value As Boolean)
            _MaxMinLock = value
        End Set
    End Property
    <DefaultValue(999999.99 * -1),
     Description("Specify the minimum dollar amount allowed."),
     Category("Money")>
    Public Property MinAmount() As Double
        Get
            Return (_MinAmount)
        End Get
        Set(value As Double)
            _MinAmount = value
        End Set
    End Property

    <DefaultValue(2),
     Description("Specify the number of digits allowed after the decimal."),
     Category("Money")>
    Public Property MoneyPrecision() As Integer
        Get
            Return (_MoneyPrecision)
        End Get
        Set(value As Integer)
            _MoneyPrecision = value
        End Set
    End Property

    <Description(
        "The value in the database format, without the dollar sign, comma, or decimal.  Example $1,234.56 would be 123456."
        ),
     Category("Money")>
    Public Property UnformattedValue() As String
        Get
            ' Writes the formatted text back into the control before stripping it, so reading this
            ' property changes Text and clears any error. With Text "1234.5", precision 2 and
            ' length 10, Text becomes "1234.50" and the result is "0000123450".
            Text = FormattedValue
            Return (GetUnformattedValue())
        End Get
        Set(value As String)
            ' The reverse of the getter. "123456" with precision 2 displays as 1234.56.
            Text = AddInDecimalAndFormat(value)
        End Set
    End Property

    <DefaultValue(10),
     Description("The length for the UnformattedValue that will be returned in the UnformattedValue property."),
     Category("Money")>
    Public Property UnformattedLength() As Integer
        Get
            Return (_UnformattedLength)
        End Get
        Set(value As Integer)
            _UnformattedLength = value
        End Set
    End Property

    <Browsable(False), Description("A read only property that is the instance count when the control was created.")>
    Public ReadOnly Property ID() As Long
        Get
            Return _ID
        End Get
    End Property

    Public Shared ReadOnly Property InstanceCount() As Integer
        Get
            Return _InstanceCount
        End Get
    End Property

    <DefaultValue(HorizontalAlignment.Right)>
    Public Overloads Property TextAlign() As HorizontalAlignment
        Get
            Return _TextAlign
        End Get
        Set(value As HorizontalAlignment)
            _TextAlign = value
            ' The stored value is pushed to the base TextBox only when this setter runs.
            MyBase.TextAlign = _TextAlign
        End Set
    End Property


#Region "Hide unimplemented properties for the money control"

    ''' <summary>
    ''' These Boolean members shadow the base TextBox members and are hidden from the Properties
    ''' window. Getters return False and setters discard the value. Code holding a plain TextBox
    ''' reference still reaches the base members.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property AutoCompleteCustomSource As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property AutoCompleteMode As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property AutoCompleteSource As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property


    <Browsable(False)>
    Public Overloads Property CharacterCasing As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property


    <Browsable(False)>
    Public Overloads Property HideSelection As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property


    <Browsable(False)>
    Public Overloads Property Lines As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property Multiline As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property PasswordChar As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property RightToLeft As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property ScrollBars As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property UseSystemPasswordChar As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    <Browsable(False)>
    Public Overloads Property WordWrap As Boolean
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

#End Region

    Protected Overloads Overrides Sub WndProc(ByRef m As Message)
        Dim baseCalled As Boolean = False
        ' Stays Nothing unless the clipboard held non-empty text, so the restore after pasting
        ' only happens when the clipboard was rewritten.
        Dim oDataObject As DataObject = Nothing
        Try
            If (m.Msg = WM_COPY) Then
                RaiseEvent BeforeTextCopy(Me, New EventArgs())
            ElseIf (m.Msg = WM_PASTE) Then
                ' the whole clipboard is copied below for restore later
                Dim stringFormat As String = Clipboard.GetData(DataFormats.StringFormat)
                ' update clipboard value
                If Not (String.IsNullOrEmpty(stringFormat)) Then
                    ' Snapshots every clipboard format before SetData below replaces the clipboard
                    ' with plain text.
                    oDataObject = CopyClipboardData()
                    If (StripTabsAndNewlinesFromClipboardText) Then
                        Try
                            'Can't have newlines or tabs in a control
                            stringFormat = stringFormat.Replace(vbTab, Space(1))
                            ' vbCr is replaced before vbCrLf, so a CR LF pair becomes two spaces:
                            ' CR first, then LF on the next line. The vbCrLf replacement then
                            ' finds nothing.
                            stringFormat = stringFormat.Replace(vbCr, Space(1))
                            stringFormat = stringFormat.Replace(vbCrLf, Space(1))
                            stringFormat = stringFormat.Replace(vbLf, Space(1))
                        Catch ex As Exception

                        End Try

                    ElseIf StripTabsFromClipboardText Then
                        Try
                            stringFormat = stringFormat.Replace(vbTab, Space(1))
                        Catch ex As Exception

                        End Try

                    End If

                    Try
                        ' Truncates to the full MaxLength, not to the room left in the current
                        ' text.
                        If stringFormat.Length > Me.MaxLength Then
                            stringFormat = stringFormat.Substring(0, Me.MaxLength)
                        End If
                    Catch ex As Exception

                    End Try

                    ' The base control's paste reads this cleaned text. Other formats are gone
                    ' from the clipboard until the snapshot is restored.
                    Clipboard.SetData(DataFormats.StringFormat, stringFormat)
                End If
                ' raise before paste to clipboard event
                RaiseEvent BeforeTextPaste(Me, New EventArgs())
            End If

            ' Set before calling the base so that an exception thrown by the base or by an After
            ' handler does not make the Catch dispatch the same message a second time.
            baseCalled = True
            MyBase.WndProc(m)

            If (m.Msg = WM_COPY) Then
                RaiseEvent AfterTextCopy(Me, New EventArgs())
            ElseIf (m.Msg = WM_PASTE) Then
                'raise after paste to clipboard event 
                RaiseEvent AfterTextPaste(Me, New EventArgs())
                ' The original clipboard content is restored only after AfterTextPaste runs, so
                ' handlers of that event still see the cleaned clipboard text.
                If oDataObject IsNot Nothing Then
                    ' The second argument keeps the restored data on the clipboard after the
                    ' application exits.
                    Clipboard.SetDataObject(oDataObject, True)
                End If
            End If
        Catch ex As Exception
            ' let the base control handle the message
            If Not baseCalled Then
                ' Reached when an exception occurs before the base call, so the message is still
                ' processed once.
                MyBase.WndProc(m)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies each format the clipboard reports natively, without auto-conversion. Formats whose
    ''' data throws or is Nothing are skipped, so the copy may hold fewer formats than the source.
    ''' </summary>
    Friend Shared Function CopyClipboardData() As DataObject
        Dim copy As New DataObject()
        Dim source As IDataObject = Clipboard.GetDataObject()
        If source IsNot Nothing Then
            For Each format As String In source.GetFormats(False)
                Try
                    Dim data As Object = source.GetData(format, False)
                    If data IsNot Nothing Then
                        copy.SetData(format, False, data)
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
        Return copy
    End Function

    ''' <summary>
    ''' Maps a text spec to a parse check: DATE uses IsDate, INTEGER uses Integer.TryParse, and
    ''' NUMERIC or CURRENCY uses Double.TryParse. Any other spec passes, and any exception yields
    ''' False.
    ''' </summary>
    Private Function ValidateContentSpec(spec As TELTANOREnumerations.TELTANORTextSpec, str As String) As Boolean
        Dim result As Boolean = False
        Try
            If spec = TELTANOREnumerations.TELTANORTextSpec.DATE Then
                result = IsDate(str)
            ElseIf spec = TELTANOREnumerations.TELTANORTextSpec.INTEGER Then
                Dim testValue = 0
                result = Integer.TryParse(str, testValue)
            ElseIf spec = TELTANOREnumerations.TELTANORTextSpec.NUMERIC OrElse spec = TELTANOREnumerations.TELTANORTextSpec.CURRENCY Then
                Dim testValue = 0.00
                result = [Double].TryParse(str, testValue)
            Else
                result = True
            End If
        Catch ex As Exception

        End Try

        Return result
    End Function

    Private Sub TELTANORMoneyTextBoxControl_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        ' Clears a range error as soon as the user edits. Validating sets it again if the new
        ' amount is still out of range.
        _ep.Clear()

    End Sub

    Private Sub TELTANORMoneyTextBoxControl_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles Me.Validating
        If _MaxMinChecking Then
            _ep.Clear()
            ' Blank text skips the range check entirely, so an empty field always passes.
            If Not Text.Trim() = "" Then
                Dim value As Double
                Try
                    ' Implicit String to Double conversion. Text that fails to convert ends the
                    ' check with no error shown and no cancel.
                    value = Me.Text
                Catch ex As Exception
                    Exit Sub
                End Try
                ' The two checks are independent. For example, with MaxAmount 100 and lock on,
                ' entering 150 shows the error and cancels Validating, which keeps focus in the
                ' control.
                If value > _MaxAmount Then
                    _ep.SetError(Me, "The amount entered exceeds the maximum allowed amount.")
                    If _MaxMinLock Then
                        e.Cancel = True
                    End If
                End If
                If value < _MinAmount Then
                    _ep.SetError(Me, "The amount entered is less than the minimum allowed amount.")
                    If _MaxMinLock Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TELTANORMoneyTextBoxControl_BackColorChanged(sender As Object, e As EventArgs) Handles Me.BackColorChanged
        ' A color set by a designer or caller while the control is editable becomes the color
        ' restored on Leave.
        If _Editable Then
            If Not _BackColorChangingForFocus Then
                _DefaultBackColor = Me.BackColor
            End If
        End If
    End Sub

    Private Sub TELTANORMoneyTextBoxControl_Enter(sender As Object, e As EventArgs) Handles Me.Enter

        If _ChangeBackColorOnFocus Then
            If Editable Then
                Try
                    ' The flag brackets the assignment so the BackColorChanged event it raises
                    ' does not replace _DefaultBackColor.
                    _BackColorChangingForFocus = True
                    BackColor = _BackColorOnFocus
                    _BackColorChangingForFocus = False
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub TELTANORMoneyTextBoxControl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim AllowedChars As String

        ' Enter formats the text and returns without setting Handled, so the key still reaches the
        ' base control.
        If e.KeyChar = ControlChars.Cr Then
            Try
                Me.Text = TryToFormat(Me.Text)
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        If AllowNegativeNumbers Then
            AllowedChars = "-1234567890."
        Else
            AllowedChars = "1234567890."
        End If
        Try
            ' Control characters (but not the DEL of Ctrl+Backspace), such as backspace and the copy,
            ' cut and paste keys, are the only characters outside AllowedChars that are let through.
            If InStr(AllowedChars, e.KeyChar) = 0 Then
                If Not Char.IsControl(e.KeyChar) OrElse e.KeyChar = ChrW(127) Then
                    e.Handled = True
                End If
            ElseIf e.KeyChar = "." Then
                ' InStr returns a position, and any non-zero position converts to True, meaning a
                ' point already exists.
                If InStr(Me.Text, ".") Then
                    'Don't allow 2 dots.
                    e.Handled = True
                End If
                If Me.MoneyPrecision = 0 Then
                    'Don't allow a decimal when no precision is set.
                    e.Handled = True
                End If
            ElseIf e.KeyChar = "-" Then
                ' Only one minus sign is allowed, and only at the start of the text.
                If InStr(Me.Text, "-") OrElse Me.SelectionStart <> 0 Then
                    'Don't allow multiple negative signs
                    e.Handled = True
                End If
            Else

                If Me.Text.IndexOf(".") <> -1 Then 'Decimal point exists
                    If String.IsNullOrEmpty(SelectedText) Then
                        'Don't allow them to type more numbers after the precision is full.
                        Dim totalLength As Integer = Me.Text.Length
                        Dim decimalPosition As Integer = Me.Text.IndexOf(".")
                        If decimalPosition >= 0 Then
                            ' For example, with Text "12.34", the point is at 2 and the length is
                            ' 5. Since 5 - 2 = 3 is greater than 2, a digit typed after the point
                            ' is blocked, while one typed before it is still allowed. A non-empty
                            ' selection skips this check because typing replaces it.
                            If totalLength - decimalPosition > Me.MoneyPrecision Then
                                If Me.SelectionStart > decimalPosition Then
                                    e.Handled = True
                                End If
                            End If
                        End If
                    End If
                ElseIf (Me.Text.IndexOf(".") <> 0) Then 'Decimal Point does not exist
                    If Me.MoneyPrecision > 0 Then
                        ' Reserves room for the point and the decimals. With MaxLength 10 and
                        ' precision 2, o is 7, so an eighth whole digit is refused. Only equality
                        ' is tested.
                        Dim o As Integer = Me.MaxLength - MoneyPrecision - 1
                        If Me.Text.Length = o Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores the default color and formats the text. Both happen only when
    ''' ChangeBackColorOnFocus and Editable are true.
    ''' </summary>
    Private Sub TELTANORMoneyTextBoxControl_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        If _ChangeBackColorOnFocus Then
            If Editable Then
                Try
                    BackColor = _DefaultBackColor
                Catch ex As Exception

                End Try

                Try
                    Text = TryToFormat(Text)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Function TryToFormat(value As String) As String
        If IsDBNull(value) Then
            If DisplayZeroWhenEmpty Then
                Return (TryToFormatInternal(0))
            Else
                Return ("")
            End If
        ElseIf value = Nothing Then
            If DisplayZeroWhenEmpty Then
                Return (TryToFormatInternal(0))
            Else
                Return ("")
            End If
        ElseIf value.Trim() = "" Then
            If DisplayZeroWhenEmpty Then
                Return (TryToFormatInternal(0))
            Else
                Return ("")
            End If
        Else
            Dim localvalue As Double
            Try
                ' Commas from an earlier display are removed so the conversion sees a plain
                ' number.
                value = Replace(value, ",", "")
                localvalue = CType(value, Double)
            Catch ex As Exception
                ' Unconvertible text becomes zero or an empty string, depending on
                ' DisplayZeroWhenEmpty.
                If DisplayZeroWhenEmpty Then
                    Return (TryToFormatInternal(0))
                Else
                    Return ("")
                End If
            End Try
            Try
                Return (TryToFormatInternal(localvalue))
            Catch ex As Exception
                If DisplayZeroWhenEmpty Then
                    Return (TryToFormatInternal(0))
                Else
                    Return ("")
                End If
            End Try
        End If
    End Function

    Private Function TryToFormatInternal(value As Double) As String
        Dim fs As New System.Text.StringBuilder(1000)
        Dim t As String
        t = ""
        Try

            ' Builds a composite format string. With commas off and precision 0, it is "{0:0}".
            fs.Append("{0:")
            If _DisplayCommas Then
                ' With commas on and a precision of 2, the format is
                ' "{0:###,###,###,###,###,##0.00}", so 1234.5 gives "1,234.50". With commas off,
                ' "0.00" follows the colon.
                fs.Append("###,###,###,###,###,##0")
            Else
                fs.Append("0")
            End If
            If _MoneyPrecision > 0 Then
                fs.Append(".")
                For i As Integer = 1 To _MoneyPrecision
                    fs.Append("0")
                Next
            End If
            fs.Append("}")
        Catch ex As Exception
            ' Returned without applying the dollar sign, and only if building the format string
            ' throws.
            t = "{#0}"
            Return t
        End Try
        ' String.Format uses the current culture, so the group and decimal separators follow it.
        t = String.Format(fs.ToString(), value)
        If _DisplayDollarSign Then
            ' The sign is placed before any minus, so -12.3 with precision 2 shows as "$-12.30".
            t = "$" & t
        End If
        Return t
    End Function

    Private Function GetUnformattedValue() As String
        Dim ufv As String
        ufv = ""
        Try
            ufv = Me.Text
            ' Removes the display symbols and the point, so the digits carry an implied
            ' MoneyPrecision scale.
            ufv = ufv.Replace("$", "")
            ufv = ufv.Replace(",", "")
            ufv = ufv.Replace(".", "")
            If ufv.StartsWith("-") Then
                ' The minus stays in front and the digits are padded to one less than the width.
                ' For example, "-12.30" with length 10 gives "-000001230". Text already wider than
                ' the length is left unpadded.
                ufv = "-" & ufv.Substring(1).PadLeft(_UnformattedLength - 1, "0")
            Else
                ufv = ufv.PadLeft(_UnformattedLength, "0")
            End If
        Catch ex As Exception

        End Try

        Return (ufv)
    End Function

    Private Function AddInDecimalAndFormat(value As String) As String
        Dim t As String = ""
        Try
            ' The value is padded and a dot is placed before the last MoneyPrecision characters.
            ' For example with a precision of 2, "123456" becomes
            ' "…001234.56", which formats as 1234.56. An empty input becomes all zeros and formats
            ' as zero, not as "". A leading minus sign stays in front of the padding.
            Dim neg As Boolean = value.StartsWith("-")
            ' Padding to 100 characters keeps the insert index above the precision for any
            ' precision under 100.
            value = value.TrimStart("-"c).PadLeft(100, "0")
            Dim i As Integer
            i = Len(value)
            ' With precision 0, no point is inserted and the whole string is read as a whole
            ' number.
            If _MoneyPrecision > 0 AndAlso i > _MoneyPrecision Then
                value = value.Insert(i - _MoneyPrecision, ".")
            End If
            If neg Then value = "-" & value
        Catch ex As Exception

        End Try
        ' The result goes through TryToFormat, so non-numeric input, or a Nothing value that made
        ' StartsWith throw, shows as "" or as zero.
        t = TryToFormat(value)

        Return t
    End Function

End Class
End Namespace
