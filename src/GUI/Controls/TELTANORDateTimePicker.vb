' A date picker that lays a masked text box over itself on the parent control, so dates are typed
' through a mask while the picker's own drop-down button stays uncovered for the calendar. The
' Value setter keeps the two in step: it writes the picker's value and prints it into the box in
' CustomFormat, but a date on or before ZERO_DATE leaves the box blank and the picker on today.
' Typed text comes back through the box's Validating event, where ValidateData parses it with that
' same CustomFormat and HandleBadDate applies DateOnError. The box's focus, key and validation
' events are raised again as the picker's own. The layout, paint and visibility overrides keep the
' box, and an optional caption label, placed on the parent.
Imports LorroZo.GUI.Controls
Imports System.ComponentModel
Imports LorroZo.ConstantsAndStructures

Namespace GUI.Controls
Partial Public Class TELTANORDateTimePicker
    ''' <summary>
    ''' Used by ExpandMe and the DropDown handler to post a simulated left click on the picker's
    ''' drop-down button, so the Enter key can open the calendar.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True)> _
    Friend Shared Function PostMessage(ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) As Boolean
    End Function
    ' Constants for MOUSE events
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202

    ''' <summary>
    ''' Sentinel for "no date": any date on or before it clears the box, and DateOnScreen returns it
    ''' for blank or unreadable text.
    ''' </summary>
    Private Shared ReadOnly _ZERO_DATE As Date = New Date(1899, 12, 31)
    ''' <summary>
    ''' DateOnScreen treats any parsed date before this as blank and returns ZERO_DATE, so a typed
    ''' year of 1899 reads as no date.
    ''' </summary>
    Private Shared ReadOnly _CUTOFF_DATE As Date = New Date(1900, 1, 1)
    ''' <summary>
    ''' Set once when the class is first initialised; nothing shown updates it afterwards.
    ''' </summary>
    Private Shared _CURR_DATE As Date = Date.Today

    Private _Editable As Boolean
    Private _BackColorOnUnEditable As Color
    Private _DefaultBackColor As Color
    Private _AssociateLabel As TELTANORLabel
    Private _HasAssociateLabel As Boolean
    Private _AssociateLabelText As String
    Private _AssociateLabelPosition As TELTANOREnumerations.TELTANORCaptionlabelPosition
    Private _AssociateLabelAdded As Boolean
    Private _AssociateLabelAutoSize As Boolean
    Private _AssociateLabelHighlightOnFocus As Boolean
    Private _DateTimeFormat As TELTANOREnumerations.TELTANORDateTimeFormat
    Private _DateOnError As TELTANOREnumerations.TELTANORDateOnErrorSpecs
    Private WithEvents _MaskedTB As MaskedTextBox
    Private _MaskedTBAdded As Boolean
    Private _LastValue As Date
    Private _BackColorOnFocus As Color
    Private _ChangeBackColorOnFocus As Boolean
    Private _BackColorChangingForFocus As Boolean
    Private _AssociateLabelPadding As Integer
    ''' <summary>
    ''' Shared by every instance and only ever incremented, so it counts constructions rather than
    ''' live pickers; the first picker gets ID 1.
    ''' </summary>
    Private Shared _InstanceCount As Integer
    Private ReadOnly _ID As Long
    Private _BackColor As Color
#Region "Standard constructors and overrides"
    Public Sub New()
        InitializeComponent()
        _HasAssociateLabel = False
        If _HasAssociateLabel = True Then InitializeAssociateLabel()
        ' The box must exist before DateTimeFormat and Style are set below, because both setters
        ' write to it.
        _MaskedTB = New MaskedTextBox
        _Editable = True
        _BackColorOnUnEditable = Color.LemonChiffon
        _DefaultBackColor = Color.FromKnownColor(KnownColor.Window)
        _AssociateLabelAutoSize = False
        _BackColorOnFocus = Color.FromArgb(&HFFF0F8FF)
        _ChangeBackColorOnFocus = True
        _MaskedTBAdded = False
        DateTimeFormat = TELTANOREnumerations.TELTANORDateTimeFormat.MM_DD_YYYY
        _DateOnError = TELTANOREnumerations.TELTANORDateOnErrorSpecs.BadDateNoOverwrite
        ' Seeds the revert point used by Escape and by closing the calendar on a read-only picker.
        _LastValue = Value
        Style = TELTANOREnumerations.TELTANORDatePickerStyle.ClassicStyle
        _InstanceCount += 1
        _ID = _InstanceCount
    End Sub

    ''' <summary>
    ''' Same defaults as the parameterless constructor, then the control name;
    ''' InitializeAssociateLabel later builds the label's name and default text from it.
    ''' </summary>
    Public Sub New(ByVal ipName As String)
        Me.New()
        Name = ipName
    End Sub

    Public ReadOnly Property MaskedTB() As MaskedTextBox
        Get
            Return _MaskedTB
        End Get
    End Property

    Shared ReadOnly Property ZERO_DATE() As DateTime
        Get
            Return _ZERO_DATE
        End Get
    End Property
    Shared ReadOnly Property CURR_DATE() As DateTime
        Get
            Return _CURR_DATE
        End Get
    End Property

    ''' <summary>
    ''' Kept in its own field and copied to the box; assigning it does not change the base picker's
    ''' colour. Until it is set it returns an empty Color.
    ''' </summary>
    Overrides Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal Value As Color)
            _BackColor = Value
            If Not _MaskedTB Is Nothing Then _MaskedTB.BackColor = Value
        End Set
    End Property

    ReadOnly Property ID() As Long
        Get
            Return _ID
        End Get
    End Property

    Property AssociateLabelPadding() As Integer
        Get
            Return _AssociateLabelPadding
        End Get
        Set(ByVal Value As Integer)
            _AssociateLabelPadding = Value
        End Set
    End Property
    ReadOnly Property HasFocus() As Boolean
        Get
            Return Me.ContainsFocus
        End Get
    End Property

    ''' <summary>
    ''' Raw box text, including any mask literals, whether or not it forms a date.
    ''' </summary>
    ReadOnly Property ValueOnScreen() As String
        Get
            Return _MaskedTB.Text
        End Get
    End Property

    ''' <summary>
    ''' Parsed with IsDate and CDate, which follow the current culture rather than CustomFormat.
    ''' Blank or unparseable text, or a date before the cutoff, comes back as ZERO_DATE. Assigning
    ''' goes through Value, so the box is rewritten too.
    ''' </summary>
    Property DateOnScreen() As Date
        Get
            Dim lsDate As String = _MaskedTB.Text
            If IsDate(lsDate) Then
                If CDate(lsDate) < _CUTOFF_DATE Then
                    Return _ZERO_DATE
                Else
                    Return CDate(lsDate)
                End If
            Else
                Return _ZERO_DATE
            End If
        End Get
        Set(ByVal Value As Date)
            Me.Value = Value
        End Set

    End Property

    Shared ReadOnly Property InstanceCount() As Integer
        Get
            Return _InstanceCount
        End Get
    End Property
#End Region

#Region "Style"
    Dim _style As TELTANOREnumerations.TELTANORDatePickerStyle
    Property Style() As TELTANOREnumerations.TELTANORDatePickerStyle
        Get
            Return _style
        End Get
        Set(ByVal value As TELTANOREnumerations.TELTANORDatePickerStyle)
            _style = value
            EnforceStyle(value)
        End Set
    End Property
    ''' <summary>
    ''' The flag stops SetVisibleCore and the VisibleChanged handler copying the picker's visibility
    ''' onto the box. In XP style the picker hides while the box stays on screen.
    ''' </summary>
    Private Sub EnforceStyle(ByVal theStyle As TELTANOREnumerations.TELTANORDatePickerStyle)
        _dontHideMaskedTextBox = True
        Visible = theStyle = TELTANOREnumerations.TELTANORDatePickerStyle.ClassicStyle
        _dontHideMaskedTextBox = False
    End Sub
#End Region

    Property DateOnError() As TELTANOREnumerations.TELTANORDateOnErrorSpecs
        Get
            DateOnError = _DateOnError
        End Get
        Set(ByVal Value As TELTANOREnumerations.TELTANORDateOnErrorSpecs)
            _DateOnError = Value
        End Set
    End Property

    ''' <summary>
    ''' Each branch sets the picker's CustomFormat and the box's mask to the same layout, because
    ''' Value writes the box with CustomFormat and ValidateData parses it back with it. A value with
    ''' no matching branch leaves both unchanged but still empties the box. HandleBadDate relies on
    ''' that emptying when it reassigns the current format.
    ''' </summary>
    Property DateTimeFormat() As TELTANOREnumerations.TELTANORDateTimeFormat
        Get
            Return _DateTimeFormat
        End Get
        Set(ByVal Value As TELTANOREnumerations.TELTANORDateTimeFormat)
            'Note: There is a quite un-documented issue which is important to note here.
            ' If you change only the format, but leave the date intact(for example, from mm/dd/yyyy to
            '    dmy) the control display will get garbled.  For example "31/01/2001 12:31:00 AM".
            '    This is because the _MaskedTB.Text did not get cleared.  It is thus necessary to
            '    clear _MaskedTB.Text (set it to an empty string) in order to prevent this from happening.
            _DateTimeFormat = Value
            With _MaskedTB
                .Text = String.Empty
                If Value = TELTANOREnumerations.TELTANORDateTimeFormat.DD_MM_YY Then
                    ' In the masks, 0 is a required digit and 9 an optional one.
                    Format = DateTimePickerFormat.Custom
                    CustomFormat = "dd/MM/yyyy HH:mm"
                    ' Only this format carries a time. "HH" always prints two hour digits, which
                    ' fill the optional first hour digit as well.
                    .Mask = "00/00/0000 90:00"
                ElseIf Value = TELTANOREnumerations.TELTANORDateTimeFormat.MM_DD_YY Then
                    Format = DateTimePickerFormat.Custom
                    CustomFormat = "MM/dd/yy"
                    .Mask = "00/00/00"

                ElseIf Value = TELTANOREnumerations.TELTANORDateTimeFormat.MM_DD_YYYY Then

                    Format = DateTimePickerFormat.Custom
                    CustomFormat = "MM/dd/yyyy"

                    .Mask = "00/00/0000"

                ElseIf Value = TELTANOREnumerations.TELTANORDateTimeFormat.yy_MM_dd Then
                    Format = DateTimePickerFormat.Custom
                    CustomFormat = "yy/MM/dd"
                    .Mask = "00/00/00"
                ElseIf Value = TELTANOREnumerations.TELTANORDateTimeFormat.yyyy_MM_dd Then
                    Format = DateTimePickerFormat.Custom
                    CustomFormat = "yyyy/MM/dd"
                    .Mask = "0000/00/00"
                End If
            End With
        End Set
    End Property

    ''' <summary>
    ''' Re-lays out the label at once when there is one, so a width measured earlier is replaced by
    ''' auto-sizing or the reverse.
    ''' </summary>
    Property AssociateLabelAutoSize() As Boolean
        Get
            Return _AssociateLabelAutoSize
        End Get
        Set(ByVal Value As Boolean)
            _AssociateLabelAutoSize = Value
            If _HasAssociateLabel Then ShowAssociateLabel()
        End Set
    End Property

    Property AssociateLabelHighlightOnFocus() As Boolean
        Get
            Return _AssociateLabelHighlightOnFocus
        End Get
        Set(ByVal Value As Boolean)
            _AssociateLabelHighlightOnFocus = Value
        End Set
    End Property
    Property AssociateLabelText() As String
        Get
            Return _AssociateLabelText
        End Get
        Set(ByVal Value As String)
            _AssociateLabelText = Value
            If Not _AssociateLabel Is Nothing Then _AssociateLabel.Text = Value
        End Set
    End Property
    Property AssociateLabel() As TELTANORLabel
        Get
            Return _AssociateLabel
        End Get
        Set(ByVal Value As TELTANORLabel)
            _AssociateLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only mode greys the box with BackColorOnUnEditable and blocks typing. The DropDown
    ''' handler also marks a read-only picker to revert whatever the calendar picks.
    ''' </summary>
    Property Editable() As Boolean
        Get
            Return _Editable
        End Get
        Set(ByVal Value As Boolean)
            'Update the backcolor of the date time picker
            _Editable = Value
            BackColor = IIf(Value, _DefaultBackColor, _BackColorOnUnEditable)
            _MaskedTB.ReadOnly = Not Value
        End Set
    End Property
    ''' <summary>
    ''' Only repaints the box at once when the picker is read-only; otherwise the colour is used the
    ''' next time Editable is turned off.
    ''' </summary>
    Property BackColorOnUnEditable() As Color
        Get
            Return _BackColorOnUnEditable
        End Get
        Set(ByVal Value As Color)
            _BackColorOnUnEditable = Value
            If Not _Editable Then _MaskedTB.BackColor = _BackColorOnUnEditable
        End Set
    End Property
    ''' <summary>
    ''' Turning this on builds the label on first use and adds it to the parent. Turning it off only
    ''' removes it from the parent and keeps the object, so turning it on again reuses it.
    ''' InitializeAssociateLabel resets text, position and padding, so set those after turning this
    ''' on for the first time. Exceptions while removing are swallowed.
    ''' </summary>
    Property HasAssociateLabel() As Boolean
        Get
            Return _HasAssociateLabel
        End Get
        Set(ByVal Value As Boolean)
            _HasAssociateLabel = Value
            If Value Then
                If _AssociateLabel Is Nothing Then InitializeAssociateLabel()
                If _AssociateLabelAdded = False Then ShowAssociateLabel()
            Else
                Try
                    If _AssociateLabel Is Nothing Then
                        _AssociateLabelAdded = False
                        Exit Property
                    End If
                    If Me.Parent Is Nothing Then Exit Property
                    Me.Parent.Controls.Remove(_AssociateLabel)
                    _AssociateLabelAdded = False
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property
    ''' <summary>
    ''' Repositions through the overload that does not re-measure the text, so the label keeps its
    ''' current width unless AutoSize is on.
    ''' </summary>
    Property AssociateLabelPosition() As TELTANOREnumerations.TELTANORCaptionlabelPosition
        Get
            Return _AssociateLabelPosition
        End Get
        Set(ByVal Value As TELTANOREnumerations.TELTANORCaptionlabelPosition)
            _AssociateLabelPosition = Value
            If _HasAssociateLabel AndAlso Not _AssociateLabel Is Nothing Then
                Try
                    ShowAssociateLabel(Value)
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter is the base picker's value, which cannot be blank. A "blank" date is therefore
    ''' stored as today with an empty box, and DateOnScreen is the way to tell it apart. A date
    ''' after ZERO_DATE is stored and printed into the box in CustomFormat. Every path ends by
    ''' re-placing the box.
    ''' </summary>
    Overloads Property Value() As Date
        Get
            Return MyBase.Value
        End Get
        Set(ByVal Value As Date)
            ' During OnCreateControl's first load the date passed in is ignored; the picker gets
            ' today and the box is left empty.
            If _InitialLoad Then
                _DontUpdateMaskedControl = True
                MyBase.Value = Today
                _MaskedTB.Clear()
                _DontUpdateMaskedControl = False
            Else
                If Value <= _ZERO_DATE Then
                    _DontUpdateMaskedControl = True
                    MyBase.Value = Today
                    _MaskedTB.Clear()
                    _DontUpdateMaskedControl = False
                Else
                    ' The box is written in the picker's CustomFormat, which DateTimeFormat sets
                    ' to match the mask.
                    _DontUpdateMaskedControl = True
                    MyBase.Value = Value
                    _MaskedTB.Text = Strings.Format(Value, CustomFormat)
                    _DontUpdateMaskedControl = False
                End If
            End If
            Try
                ShowMaskedTB()
            Catch ex As Exception
            End Try
        End Set

    End Property
    ''' <summary>
    ''' A read-only picker had _RevertDate set when the calendar opened, so the pick is discarded
    ''' and the last committed value comes back. Otherwise a pick that differs from what the box
    ''' shows is assigned back through Value, which prints it into the box. For example, a blank box
    ''' reads ZERO_DATE, so any calendar pick fills it.
    ''' </summary>
    Protected Overrides Sub OnCloseUp(ByVal eventargs As EventArgs)
        Try
            If _RevertDate Then
                Value = _LastValue
                _RevertDate = False
            Else
                If Value = DateOnScreen Then Exit Try
                Dim ldDate As Date = Value
                Value = ldDate
            End If
        Catch ex As Exception
        End Try
        MyBase.OnCloseUp(eventargs)
    End Sub
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        _MaskedTB.Enabled = Me.Enabled
    End Sub
    ''' <summary>
    ''' While editable, a new colour becomes the default that the box returns to when it loses
    ''' focus. BackColor here is this class's own field.
    ''' </summary>
    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnBackColorChanged(e)
        If _Editable Then
            Try
                _DefaultBackColor = BackColor
            Catch ex As Exception
            End Try
        End If
        Try
            _MaskedTB.BackColor = BackColor
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The box and label live on the parent rather than inside the picker, so every move has to
    ''' move them too.
    ''' </summary>
    Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
        MyBase.OnLocationChanged(e)
        Try
            ShowMaskedTB()
        Catch ex As Exception
        End Try
        If _HasAssociateLabel Then
            Try
                ShowAssociateLabel()
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Try
            ShowMaskedTB()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' An empty or unreadable box on first creation is put in the blank state: picker on today, box
    ''' cleared.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        If Not IsDate(ValueOnScreen) Then
            _DontUpdateMaskedControl = True
            _InitialLoad = True
            Value = _CURR_DATE
            _InitialLoad = False
            _DontUpdateMaskedControl = False
        End If
        Try
            ShowMaskedTB()
        Catch ex As Exception
        End Try
        If _HasAssociateLabel Then
            Try
                ShowAssociateLabel()
            Catch ex As Exception
            End Try
        End If
    End Sub
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Try
            ShowMaskedTB()
        Catch ex As Exception
        End Try
        If _HasAssociateLabel Then
            Try
                ShowAssociateLabel()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Repositions on each paint, so the overlay catches layout changes that raise no location or
    ''' size event. This also shows the label again after HideAssociateLabel.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            ShowMaskedTB()
        Catch ex As Exception
        End Try
        If _HasAssociateLabel Then
            Try
                ShowAssociateLabel()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The box and label are disposed only when the picker itself is being disposed, not when its
    ''' handle is merely recreated.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        MyBase.OnHandleDestroyed(e)
        If Not _AssociateLabel Is Nothing AndAlso Disposing Then
            _AssociateLabelAdded = False
            _AssociateLabel.Dispose()
        End If
        If Not _MaskedTB Is Nothing AndAlso Disposing Then
            _MaskedTBAdded = False
            _MaskedTB.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the picker's visibility onto the box unless EnforceStyle or the XP-style Leave
    ''' handler is hiding only the picker.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        MyBase.SetVisibleCore(value)
        If _dontHideMaskedTextBox = False Then
            _MaskedTB.Visible = Visible
        End If
    End Sub
#Region "Public subs & functions - Date specific"
    ''' <summary>
    ''' The picker keeps today as its value while the box goes blank.
    ''' </summary>
    Sub ClearDate()
        Value = _ZERO_DATE
    End Sub
    ''' <summary>
    ''' The date as the picker's default format (MM/dd/yyyy) writes it. With ipBlankIfZeroDate a
    ''' date on or before ZERO_DATE gives an empty string, as the picker shows a blank date.
    ''' </summary>
    Shared Function GetDateInTELTANORStandardFormat(ByVal ipDate As Date, ByVal ipBlankIfZeroDate As Boolean) As String
        If ipBlankIfZeroDate AndAlso ipDate <= _ZERO_DATE Then Return String.Empty
        Return Strings.Format(ipDate, "MM/dd/yyyy")
    End Function
#End Region
#Region "Public subs & functions - AssociateLabel"
    ''' <summary>
    ''' Width comes from measuring the text in the picker's font on a one-pixel bitmap, and is used
    ''' only when AutoSize is off. For the left position the label ends Padding pixels before the
    ''' picker: a picker at Left 120 with a 60-pixel label and padding 5 puts the label at 55. The
    ''' label is added to the parent once; any exception is swallowed.
    ''' </summary>
    Sub ShowAssociateLabel()
        Dim loFont As Font = New Font(Font.Name, Font.Size)
        Dim loSize As SizeF
        Dim loBitmap As New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim loGraphics As Graphics = Graphics.FromImage(loBitmap)
        loSize = loGraphics.MeasureString(_AssociateLabelText, loFont)
        Try
            If (_AssociateLabelAdded = False) AndAlso Not (Me.Parent Is Nothing) Then
                Me.Parent.Controls.Add(_AssociateLabel)
                _AssociateLabelAdded = True
            End If
            With _AssociateLabel
                .Text = _AssociateLabelText
                .AutoSize = _AssociateLabelAutoSize
                If .AutoSize = False Then .Width = loSize.Width
            End With
            Select Case _AssociateLabelPosition
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Left
                    With _AssociateLabel
                        .Top = Me.Top
                        .Left = Me.Left - _AssociateLabel.Width - _AssociateLabelPadding
                        .Height = Me.Height
                        .Visible = True
                    End With
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Right
                    With _AssociateLabel
                        .Top = Me.Top
                        .Left = Me.Left + Me.Width + _AssociateLabelPadding
                        .Height = Me.Height
                        .Text = _AssociateLabelText
                        .Visible = True
                    End With
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Above
                    With _AssociateLabel
                        ' The label's current height is used here; the next lines then give it the
                        ' picker's height.
                        .Top = Me.Top - _AssociateLabel.Height
                        .Left = Me.Left
                        .Width = Me.Width
                        .Height = Me.Height
                        .Visible = True
                    End With
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.below
                    With _AssociateLabel
                        .Top = Me.Top + Me.Height
                        .Left = Me.Left
                        .Width = Me.Width
                        .Height = Me.Height
                        .Visible = True
                    End With
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same placement as the parameterless version, but it takes the position from the argument and
    ''' does not re-measure the width.
    ''' </summary>
    Sub ShowAssociateLabel(ByVal ipPosition As TELTANOREnumerations.TELTANORCaptionlabelPosition)
        Try
            If (_AssociateLabelAdded = False) AndAlso Not (Me.Parent Is Nothing) Then
                Me.Parent.Controls.Add(_AssociateLabel)
                _AssociateLabelAdded = True
            End If
            With _AssociateLabel
                .Text = _AssociateLabelText
                .AutoSize = _AssociateLabelAutoSize
            End With
            Select Case ipPosition
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Left
                    With _AssociateLabel
                        .Top = Me.Top
                        .Left = Me.Left - _AssociateLabel.Width - _AssociateLabelPadding
                        .Height = Me.Height
                        .Visible = True
                    End With
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Right
                    With _AssociateLabel
                        .Top = Me.Top
                        .Left = Me.Left + Me.Width + _AssociateLabelPadding
                        .Height = Me.Height
                        .Visible = True
                    End With
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.Above
                    With _AssociateLabel
                        .Top = Me.Top - _AssociateLabel.Height
                        .Left = Me.Left
                        .Width = Me.Width
                        .Height = Me.Height
                        .Visible = True
                    End With
                Case TELTANOREnumerations.TELTANORCaptionlabelPosition.below
                    With _AssociateLabel
                        .Top = Me.Top + Me.Height
                        .Left = Me.Left
                        .Width = Me.Width
                        .Height = Me.Height
                        .Visible = True
                    End With
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only hides the label; it stays on the parent, and the next paint, move or handle creation
    ''' with HasAssociateLabel on shows it again.
    ''' </summary>
    Sub HideAssociateLabel()
        If Not _AssociateLabel Is Nothing Then
            Try
                _AssociateLabel.Visible = False
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region
#Region "Private subs and functions"
    ''' <summary>
    ''' ParseExact needs the whole text to match, so a blank or partly filled box fails, and so does
    ''' a month of 13. A parsed date at or before ZERO_DATE still goes through Value and blanks the
    ''' box.
    ''' </summary>
    Private Sub ValidateData()
        Try
            Dim lsDate As String = _MaskedTB.Text
            ' The text is read in the CustomFormat the box is written in. Text that does not parse,
            ' or any exception while assigning the parsed date, is handled according to DateOnError.
            Value = Date.ParseExact(lsDate, CustomFormat, Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            HandleBadDate()
        End Try
    End Sub
    ''' <summary>
    ''' BadDateNoOverwrite reassigns the current format, which only empties the box and leaves the
    ''' picker's value as it was. BadDateToBlank blanks the box and puts today in the picker.
    ''' BadDateToToday writes the current date and time. BadDateExcept does nothing here, so the bad
    ''' text stays in the box.
    ''' </summary>
    Private Sub HandleBadDate()
        Select Case _DateOnError
            Case TELTANOREnumerations.TELTANORDateOnErrorSpecs.BadDateNoOverwrite
                DateTimeFormat = _DateTimeFormat
            Case TELTANOREnumerations.TELTANORDateOnErrorSpecs.BadDateToBlank
                Value = _ZERO_DATE
            Case TELTANOREnumerations.TELTANORDateOnErrorSpecs.BadDateToToday
                Value = DateAndTime.Now
            Case TELTANOREnumerations.TELTANORDateOnErrorSpecs.BadDateExcept
        End Select
    End Sub
    ''' <summary>
    ''' The box is added to the picker's parent once and laid over the picker, 15 pixels narrower
    ''' than its client area. This leaves the drop-down button visible: a client width of 120 gives
    ''' a 105-pixel box. BringToFront keeps it above the picker. Once disposed, nothing further is
    ''' done.
    ''' </summary>
    Private Sub ShowMaskedTB()
        If _MaskedTB.IsDisposed Then Exit Sub
        If (_MaskedTBAdded = False) AndAlso Not (Me.Parent Is Nothing) Then
            Me.Parent.Controls.Add(_MaskedTB)
            _MaskedTBAdded = True
        End If
        With _MaskedTB
            .Top = Me.Top
            .Left = Me.Left
            .Height = Me.Height
            .Width = Me.ClientSize.Width - 15
            .Visible = True
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Sets the label defaults and gives the label a back-reference to this picker.
    ''' HasAssociateLabel calls it only when no label exists yet.
    ''' </summary>
    Private Sub InitializeAssociateLabel()
        _AssociateLabel = New TELTANORLabel(Me.Name & ".Label")
        _AssociateLabel._AssociateControl = Me
        _AssociateLabel.TextAlign = ContentAlignment.MiddleRight
        _AssociateLabelAdded = False
        _AssociateLabelText = Me.Name & "<label>"
        _AssociateLabelHighlightOnFocus = True
        _AssociateLabelPosition = TELTANOREnumerations.TELTANORCaptionlabelPosition.Left
        _AssociateLabelPadding = 5
    End Sub
#End Region
#Region "Event handling subs - MaskedTB"
    ''' <summary>
    ''' The flag set in the Enter handler keeps the focus colour from being stored as the default
    ''' colour.
    ''' </summary>
    Private Sub _MaskedTB_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.BackColorChanged
        If _Editable Then
            If Not _BackColorChangingForFocus Then
                _DefaultBackColor = BackColor
            End If
        End If
        Try
            ' A colour change on the box is raised as the picker's own BackColorChanged. The base
            ' call raises it without the override, which would put the picker's colour back on the
            ' box and undo the focus or read-only colour.
            MyBase.OnBackColorChanged(e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The focus colour, and the picker's own Enter event, happen only when ChangeBackColorOnFocus
    ''' is on and the picker is editable.
    ''' </summary>
    Private Sub _MaskedTB_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.Enter
        If _HasAssociateLabel Then
            _AssociateLabel.IsAssociateInFocus = True
            If _AssociateLabelHighlightOnFocus Then _AssociateLabel.DrawBorder()
        End If
        If _ChangeBackColorOnFocus Then
            If Editable Then
                Try
                    _BackColorChangingForFocus = True
                    _MaskedTB.BackColor = _BackColorOnFocus
                    _BackColorChangingForFocus = False
                Catch ex As Exception
                End Try
                '... Fire the DTP's OnEnter event.
                Try
                    OnEnter(e)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting all only when every required mask position is filled lets a partly typed date keep
    ''' its caret.
    ''' </summary>
    Private Sub _MaskedTB_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.GotFocus
        If _HasAssociateLabel Then
            _AssociateLabel.IsAssociateInFocus = True
            If _AssociateLabelHighlightOnFocus Then _AssociateLabel.DrawBorder()
        End If
        Try
            If _MaskedTB.MaskCompleted Then _MaskedTB.SelectAll()
        Catch ex As Exception
        End Try
        '... Fire the DTP's OnGotFocus event.
        Try
            OnGotFocus(e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keys.Return and Keys.Enter are the same key code; either opens the calendar through
    ''' ExpandMe.
    ''' </summary>
    Private Sub _MaskedTB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _MaskedTB.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Enter Then Me.ExpandMe()
        '... Fire the DTP's OnKeyDown event.
        Try : OnKeyDown(e) : Catch : End Try
    End Sub

    ''' <summary>
    ''' Nothing here runs on a read-only picker or while a revert is pending, including forwarding
    ''' KeyUp. Return makes the picker's value the new revert point and reprints it. Escape restores
    ''' that point, or leaves the box empty if it was blank before the calendar opened.
    ''' </summary>
    Private Sub _MaskedTB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _MaskedTB.KeyUp
        If Not _RevertDate And Editable Then
            If e.KeyCode = Keys.Return Then
                _LastValue = Value
                _MaskedTB.Text = Strings.Format(Value, CustomFormat)
            ElseIf e.KeyCode = Keys.Escape Then
                '... The code below is fo the rare case when the picker is dropped down, and user hits
                '    escape key to exit and close the drop down, but then ends up reverting to the
                '    date in th emasketdtextbox.  This prevents the reversion to the masketdtextbox
                '    text because chances are that it is empty at this point (i.e. _ZERO_DATE).
                If _WasMaskEmptyBeforeDropDown Then
                    _MaskedTB.Clear()
                    _WasMaskEmptyBeforeDropDown = False
                Else
                    Value = _LastValue
                End If
            End If
            '... Fire the DTP's OnKeyUp event.
            Try
                OnKeyUp(e)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In XP style the picker hides once focus has left both it and the box; the flag keeps the box
    ''' itself visible. The default colour, and the picker's Leave event, again need
    ''' ChangeBackColorOnFocus and an editable picker.
    ''' </summary>
    Private Sub _MaskedTB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.Leave
        If _HasAssociateLabel Then
            _AssociateLabel.IsAssociateInFocus = False
            If _AssociateLabelHighlightOnFocus Then _AssociateLabel.EraseBorder()
        End If
        If Style = TELTANOREnumerations.TELTANORDatePickerStyle.XPStyle Then
            If HasFocus = False Then
                _dontHideMaskedTextBox = True
                Visible = False
                _dontHideMaskedTextBox = False
            End If
        End If
        If _ChangeBackColorOnFocus Then
            If Editable Then
                Try
                    _MaskedTB.BackColor = _DefaultBackColor
                Catch ex As Exception
                End Try
                '... Fire the DTP's OnLeave event.
                Try
                    OnLeave(e)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub _MaskedTB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.LostFocus
        If _HasAssociateLabel Then
            _AssociateLabel.IsAssociateInFocus = False
            If _AssociateLabelHighlightOnFocus Then _AssociateLabel.EraseBorder()
        End If

        '... Fire the DTP's OnLostFocus event.
        Try
            OnLostFocus(e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Showing the picker first matters in XP style, where it is hidden and the click posted by
    ''' ExpandMe needs a visible control to open the calendar.
    ''' </summary>
    Private Sub _MaskedTB_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles _MaskedTB.PreviewKeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Enter Then
            Visible = True
        End If

        '... Fire the DTP's OnPreviewKeyDown event.
        Try
            OnPreviewKeyDown(e)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub _MaskedTB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.TextChanged
        '... Fire the DTP's OnTextChanged event.
        Try
            OnTextChanged(e)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub _MaskedTB_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MaskedTB.Validated
        '... Fire the DTP's OnValidated event.
        Try
            OnValidated(e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Parsing runs before the picker's Validating handlers, so they see the updated value. They
    ''' share the box's CancelEventArgs, so setting Cancel there also keeps focus in the box.
    ''' </summary>
    Private Sub _MaskedTB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _MaskedTB.Validating
        ValidateData()
        '... Fire the DTP's OnValidating event.
        Try
            OnValidating(e)
        Catch ex As Exception
        End Try
    End Sub

#End Region
    Private _InitialLoad As Boolean = False
    ''' <summary>
    ''' Set when a read-only picker's calendar opens; OnCloseUp consumes it to restore _LastValue.
    ''' </summary>
    Private _RevertDate As Boolean = False
    Private _DontUpdateMaskedControl As Boolean
    ''' <summary>
    ''' Stops the picker's GotFocus handler from sending focus to the box while the DropDown handler
    ''' focuses the picker.
    ''' </summary>
    Private _DontShiftFocus As Boolean
    Private _WasMaskEmptyBeforeDropDown As Boolean

    ''' <summary>
    ''' lParam packs x into the low word and y into the high word. With Width 120 and Height 21, x
    ''' is 110 and 21 / 2 = 10.5 rounds to even as 10, giving 110 + 10 * 65536 = 655470. The
    ''' mouse-up is posted only when ExpandMe posted the mouse-down, so the simulated click is
    ''' completed. A wParam of 1 marks the left button as held.
    ''' </summary>
    Private Sub TELTANORDateTimePicker_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown
        If Editable = False Then _RevertDate = True
        _WasMaskEmptyBeforeDropDown = DateOnScreen <= _ZERO_DATE
        _DontShiftFocus = True
        Me.Focus()
        _DontShiftFocus = False
        If _ExpandMeCalled Then
            _ExpandMeCalled = False
            Dim loX As Integer = Me.Width - 10
            Dim loHalf As Integer = Me.Height / 2
            Dim loLparam As Integer = loX + (loHalf * 65536)
            PostMessage(Me.Handle, WM_LBUTTONUP, 1, loLparam)
        End If
    End Sub

    ''' <summary>
    ''' Tab or a click on the picker lands focus in the box with its text selected, unless the
    ''' DropDown handler is focusing the picker on purpose.
    ''' </summary>
    Private Sub TELTANORDateTimePicker_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        If _DontShiftFocus = False Then
            _MaskedTB.Focus()
            _MaskedTB.SelectAll()
        End If
    End Sub
    Private _ExpandMeCalled As Boolean
    ''' <summary>
    ''' Posts a mouse-down near the right edge, over the drop-down button, and sets the flag so the
    ''' DropDown handler that follows posts the matching mouse-up. The flag is set before posting
    ''' because the message is handled later, from the message queue.
    ''' </summary>
    Private Sub ExpandMe()
        Dim loX As Integer = Me.Width - 10
        Dim loHalf As Integer = Me.Height / 2
        Dim loLparam As Integer = loX + (loHalf * 65536)
        _ExpandMeCalled = True
        PostMessage(Me.Handle, WM_LBUTTONDOWN, 1, loLparam)
    End Sub
    ''' <summary>
    ''' The box takes the picker's place in the tab order and the picker drops out of it, so Tab
    ''' always lands on the box.
    ''' </summary>
    Private Sub TELTANORDateTimePicker_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TabIndexChanged
        _MaskedTB.TabIndex = TabIndex
        TabStop = False
    End Sub
    Private _dontHideMaskedTextBox As Boolean
    ''' <summary>
    ''' A second mirror of visibility to the box, alongside SetVisibleCore, with the same flag to
    ''' keep the box shown while only the picker hides.
    ''' </summary>
    Private Sub TELTANORDateTimePicker_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If _dontHideMaskedTextBox = False Then
            Try
                _MaskedTB.Visible = Visible
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
End Namespace
