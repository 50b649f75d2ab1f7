Imports System.ComponentModel
Imports System.Text
Imports LorroZo.Databases

Namespace GUI.Controls
''' <summary>
''' Account number entry: one account made of up to 16 fields, each of a fixed length, shown with
''' the delimiters between them. Typed keys overwrite the fields in place (see frmAcctClassHelp for
''' the keys). In pseudo mode the control holds one pseudo code of the account's length instead.
''' </summary>
Public Class TELTANORAccountClass
    Inherits TELTANORComboBox

    ''' <summary>
    ''' Unformatted is the bare buffer of AcctLen characters; Formatted adds the delimiters between
    ''' fields.
    ''' </summary>
    Public Enum AcctLayout
        Unformatted = 0
        Formatted = 1
    End Enum

    Public Event PseudoModeChanged(ByVal sender As Object, ByVal pseudo As Boolean)
    Public Event AccountLookupRequested(ByVal sender As Object, ByVal e As EventArgs)
    Public Event AccountActivityRequested(ByVal sender As Object, ByVal e As EventArgs)
    Public Event AccountMaintenanceRequested(ByVal sender As Object, ByVal e As EventArgs)

    Private Const MAXFIELDS As Integer = 16

    ''' <summary>
    ''' Kept between 0 and 16 by FldCount; only the first _fldCount slots of the arrays below are
    ''' used.
    ''' </summary>
    Private _fldCount As Integer = 0
    Private _fldLen(MAXFIELDS - 1) As Integer
    Private _fldDelimiter(MAXFIELDS - 1) As String
    Private _fldNumeric(MAXFIELDS - 1) As Boolean
    ''' <summary>
    ''' New sets every slot to "?"; this is what plus, = and keypad * write into blank positions.
    ''' </summary>
    Private _fldDefaultFillChar(MAXFIELDS - 1) As String

    Private _pseudoMode As Boolean = False
    ''' <summary>Unformatted characters of the account, blanks as spaces.</summary>
    Private _buffer As String = ""
    ''' <summary>Last text given in either layout; Setup lays it out again under the new fields.</summary>
    Private _rawText As String = ""
    ''' <summary>Caret as an index into the unformatted characters.</summary>
    Private _pos As Integer = 0
    ''' <summary>
    ''' True while ShowAccount writes the base text, so that OnTextChanged does not read the
    ''' control's own output back as new input.
    ''' </summary>
    Private _updating As Boolean = False

    Public Sub New()
        MyBase.New()
        For i As Integer = 0 To MAXFIELDS - 1
            _fldDelimiter(i) = ""
            _fldDefaultFillChar(i) = "?"
        Next
    End Sub

#Region "Field settings"
    Public Property FldCount() As Integer
        Get
            Return _fldCount
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range counts are clamped: 20 becomes 16 and −1 becomes 0.
            _fldCount = Math.Max(0, Math.Min(MAXFIELDS, value))
        End Set
    End Property

    Public Property FldLen(ByVal index As Integer) As Integer
        Get
            Return _fldLen(index)
        End Get
        Set(ByVal value As Integer)
            ' Negative lengths are stored as 0.
            _fldLen(index) = Math.Max(0, value)
        End Set
    End Property

    Public Property FldDelimiter(ByVal index As Integer) As String
        Get
            Return _fldDelimiter(index)
        End Get
        Set(ByVal value As String)
            _fldDelimiter(index) = If(value, "")
        End Set
    End Property

    Public Property FldNumeric(ByVal index As Integer) As Boolean
        Get
            Return _fldNumeric(index)
        End Get
        Set(ByVal value As Boolean)
            _fldNumeric(index) = value
        End Set
    End Property

    Public Property FldDefaultFillChar(ByVal index As Integer) As String
        Get
            Return _fldDefaultFillChar(index)
        End Get
        Set(ByVal value As String)
            _fldDefaultFillChar(index) = If(value, "")
        End Set
    End Property

    Public Property FldPresetAllFields() As String = ""
    Public Property AcctTitle() As String = ""
    Public Property AllowQuestionMark() As Boolean = False
    Public Property AllowQuestionMarksHistory() As Boolean = False
    Public Property AllowDropList() As Boolean = False
    Public Property AllowLookUp() As Boolean = False
    Public Property AllowPseudo() As Boolean = True
    Public Property DataName() As String = ""
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurrGLDSYSDistrict() As GLDSYS.DISTRICT

    Public ReadOnly Property PseudoMode() As Boolean
        Get
            Return _pseudoMode
        End Get
    End Property
#End Region

#Region "Layout"
    ' In pseudo mode there is one free field as long as the whole account.
    Private Function Count() As Integer
        Return If(_pseudoMode, 1, _fldCount)
    End Function

    ''' <summary>
    ''' The length of the first _fldCount fields is summed in both modes, so a pseudo code is
    ''' exactly as long as the account. For example, lengths 3, 2 and 4 give 9.
    ''' </summary>
    Private Function AcctLen() As Integer
        Dim total As Integer = 0
        For i As Integer = 0 To _fldCount - 1
            total += _fldLen(i)
        Next
        Return total
    End Function

    Private Function FieldLen(ByVal f As Integer) As Integer
        Return If(_pseudoMode, AcctLen(), _fldLen(f))
    End Function

    Private Function Delim(ByVal f As Integer) As String
        ' No delimiter follows the last field, and pseudo mode has none at all.
        Return If(_pseudoMode OrElse f >= Count() - 1, "", _fldDelimiter(f))
    End Function

    ''' <summary>
    ''' Offset in the unformatted buffer: with lengths 3, 2 and 4, field 2 starts at 5.
    ''' </summary>
    Private Function FieldStart(ByVal f As Integer) As Integer
        Dim p As Integer = 0
        For i As Integer = 0 To f - 1
            p += FieldLen(i)
        Next
        Return p
    End Function

    ''' <summary>
    ''' Offset in the shown text: with lengths 3, 2 and 4 and "-" delimiters, field 2 starts at 3 +
    ''' 1 + 2 + 1 = 7.
    ''' </summary>
    Private Function FormattedStart(ByVal f As Integer) As Integer
        Dim p As Integer = 0
        For i As Integer = 0 To f - 1
            p += FieldLen(i) + Delim(i).Length
        Next
        Return p
    End Function

    ''' <summary>The field that holds unformatted position p; the end of the account is in the last field.</summary>
    Private Function FieldOf(ByVal p As Integer) As Integer
        For f As Integer = 0 To Count() - 1
            If p < FieldStart(f) + FieldLen(f) Then Return f
        Next
        ' With no fields at all, this returns 0.
        Return Math.Max(0, Count() - 1)
    End Function

    Private Function Buffer() As String
        Dim total As Integer = AcctLen()
        ' The buffer is padded or cut to the current account length, so it always matches the
        ' field settings. For example, "1001051" becomes "1001051  " when AcctLen is 9.
        If _buffer.Length <> total Then _buffer = _buffer.PadRight(total).Substring(0, total)
        Return _buffer
    End Function

    Private Function Formatted() As String
        Dim sb As New StringBuilder
        Dim b As String = Buffer()
        For f As Integer = 0 To Count() - 1
            sb.Append(b.Substring(FieldStart(f), FieldLen(f))).Append(Delim(f))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Text is taken as formatted when every delimiter that falls inside it stands where the layout
    ''' puts it; otherwise its characters fill the fields in turn.
    ''' </summary>
    Private Sub LayIn(ByVal value As String)
        Dim s As String = If(value, "")
        Dim isFormatted As Boolean = False
        ' Only delimiters whose position lies inside the text are checked, and one mismatch
        ' decides "not formatted". With lengths 3, 2 and 4 and "-", "100-10-5100" matches at 3 and
        ' 6. "100105100" has "1" at 3, so it is filled in raw.
        For f As Integer = 0 To Count() - 2
            Dim d As String = Delim(f)
            Dim at As Integer = FormattedStart(f) + FieldLen(f)
            If d = "" OrElse at >= s.Length Then Continue For
            If at + d.Length > s.Length OrElse s.Substring(at, d.Length) <> d Then
                isFormatted = False
                Exit For
            End If
            isFormatted = True
        Next
        If isFormatted Then
            Dim sb As New StringBuilder
            For f As Integer = 0 To Count() - 1
                Dim at As Integer = FormattedStart(f)
                ' Each field takes at most its own length from its formatted start, and a short or
                ' missing part is padded with blanks.
                Dim part As String = If(at < s.Length, s.Substring(at, Math.Min(FieldLen(f), s.Length - at)), "")
                sb.Append(part.PadRight(FieldLen(f)))
            Next
            _buffer = sb.ToString
        Else
            ' Unformatted text is used as it stands; the next line pads or cuts it to the account
            ' length.
            _buffer = s
        End If
        _buffer = Buffer()
    End Sub

    Private Sub ShowAccount()
        _updating = True
        Try
            ' The base text is written directly, because this class's Text setter would replace
            ' _rawText with the formatted form.
            MyBase.Text = Formatted()
        Finally
            _updating = False
        End Try
        PlaceCaret()
    End Sub

    Private Sub PlaceCaret()
        ' _pos ranges from 0 to AcctLen, where AcctLen means after the last character. Keys that
        ' step past either end are clamped here.
        _pos = Math.Max(0, Math.Min(_pos, AcctLen()))
        Dim f As Integer = FieldOf(_pos)
        Try
            ' An unformatted position is mapped to the shown text. With 3, 2 and 4 and "-", _pos 5
            ' gives 7 + 0 = 7. _pos 9 falls in the last field and gives 7 + 4 = 11, the end of
            ' "100-10-5100".
            SelectionStart = FormattedStart(f) + (_pos - FieldStart(f))
            SelectionLength = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lays the last text given out again under the current field settings and shows it.
    ''' </summary>
    Public Sub Setup()
        ' The caret always returns to the start after the text is laid out again.
        LayIn(_rawText)
        _pos = 0
        ShowAccount()
    End Sub
#End Region

#Region "Account text"
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' The raw text is kept so that a later Setup can lay it out again under new field
            ' settings.
            _rawText = If(value, "")
            LayIn(_rawText)
            ShowAccount()
        End Set
    End Property

    Public WriteOnly Property SetAccountText() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' This default property shadows the base Item, so a caller writes box(AcctLayout.Formatted).
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal layout As AcctLayout) As String
        Get
            If layout = AcctLayout.Formatted Then Return Formatted()
            Return Buffer()
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FormattedText() As String
        Get
            Return Formatted()
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ClipText() As String
        Get
            Return Buffer()
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Sub ClearAcctInfo()
        ' The text is cleared through the Text setter, which also empties _rawText; then the caret
        ' is placed at the start.
        Me.Text = ""
        _pos = 0
        PlaceCaret()
    End Sub

    Public Sub ToggleAccountMode()
        ' Switching mode discards the current account and pseudo code. The empty buffer is padded
        ' to AcctLen, and the event is raised only after the new display is shown.
        _pseudoMode = Not _pseudoMode
        _rawText = ""
        _buffer = ""
        _pos = 0
        ShowAccount()
        RaiseEvent PseudoModeChanged(Me, _pseudoMode)
    End Sub
#End Region

#Region "Requests handed on to the host"
    Public Sub AccountLookup(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the lookup request depends on AllowLookUp; the activity and maintenance requests
        ' are always raised.
        If AllowLookUp Then RaiseEvent AccountLookupRequested(Me, e)
    End Sub

    Public Sub DisplayAccountActivity(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent AccountActivityRequested(Me, e)
    End Sub

    Public Sub MaintainAccount(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent AccountMaintenanceRequested(Me, e)
    End Sub
#End Region

#Region "Typing"
    Private Sub SetChars(ByVal at As Integer, ByVal chars As String)
        Dim b As String = Buffer()
        ' Characters are overwritten, not inserted, so the buffer keeps its length. _rawText
        ' follows the buffer so that Setup keeps what was typed.
        _buffer = b.Substring(0, at) & chars & b.Substring(at + chars.Length)
        _rawText = _buffer
    End Sub

    Private Sub FillField(ByVal f As Integer)
        ' Fill applies only outside pseudo mode and uses only the first character. For example,
        ' field "1 " becomes "1?" with "?".
        Dim fill As String = If(_pseudoMode, "", _fldDefaultFillChar(f))
        If fill = "" Then Exit Sub
        SetChars(FieldStart(f), Buffer().Substring(FieldStart(f), FieldLen(f)).Replace(" ", fill.Substring(0, 1)))
    End Sub

    Private Sub MoveToField(ByVal f As Integer)
        ' A field number outside the current count is ignored; for example, Ctrl+9 with three
        ' fields does nothing.
        If f >= 0 AndAlso f < Count() Then _pos = FieldStart(f)
    End Sub

    ''' <summary>Overwrites the character at the caret and moves on; False when the field refuses it.</summary>
    Private Function TypeChar(ByVal c As Char) As Boolean
        ' Upper-casing lets a to z be typed as A to Z.
        c = Char.ToUpperInvariant(c)
        ' At the end of the account nothing is written. OnKeyPress has already marked the key
        ' handled, so it is swallowed.
        If _pos >= AcctLen() Then Return False
        Dim numeric As Boolean = Not _pseudoMode AndAlso _fldNumeric(FieldOf(_pos))
        ' Digits are always accepted, letters only in non-numeric fields, and "?" only when
        ' AllowQuestionMark is set.
        Dim ok As Boolean = (c >= "0"c AndAlso c <= "9"c) OrElse
            (Not numeric AndAlso c >= "A"c AndAlso c <= "Z"c) OrElse (c = "?"c AndAlso AllowQuestionMark)
        If Not ok Then Return False
        SetChars(_pos, c)
        _pos += 1
        Return True
    End Function

    Private Sub ShowHelp()
        Dim help As New frmAcctClassHelp
        help.Show(FindForm())
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' A key already suppressed by the base handler, or any key while the box is not editable,
        ' is left alone.
        If e.SuppressKeyPress OrElse Not Editable Then Exit Sub
        Dim handled As Boolean = True
        If e.KeyCode = Keys.F11 OrElse (e.KeyCode = Keys.F1 AndAlso e.Shift) Then
            ShowHelp()
        ElseIf e.Control AndAlso e.KeyCode >= Keys.D1 AndAlso e.KeyCode <= Keys.D9 Then
            ' Ctrl+1 to Ctrl+9 reach fields 0 to 8; the keypad's /, * and − with Ctrl reach fields
            ' 9, 10 and 11.
            MoveToField(e.KeyCode - Keys.D1)
        ElseIf e.Control AndAlso e.KeyCode >= Keys.NumPad1 AndAlso e.KeyCode <= Keys.NumPad9 Then
            MoveToField(e.KeyCode - Keys.NumPad1)
        ElseIf e.Control AndAlso e.KeyCode = Keys.Divide Then
            MoveToField(9)
        ElseIf e.Control AndAlso e.KeyCode = Keys.Multiply Then
            MoveToField(10)
        ElseIf e.Control AndAlso (e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus) Then
            MoveToField(11)
        ElseIf e.Control AndAlso e.KeyCode = Keys.Add Then
            ' This shows the wildcard preset, or clears the box when the preset is "".
            Me.Text = FldPresetAllFields
            _pos = 0
        ElseIf e.KeyCode = Keys.Multiply AndAlso e.Shift Then
            Me.Text = ""
            _pos = 0
        ElseIf e.KeyCode = Keys.Multiply Then
            For f As Integer = 0 To Count() - 1
                FillField(f)
            Next
        ElseIf e.KeyCode = Keys.Divide Then
            If AllowPseudo Then ToggleAccountMode()
        ElseIf e.KeyCode = Keys.Left Then
            ' The caret may leave the account here; ShowAccount clamps it through PlaceCaret.
            _pos -= 1
        ElseIf e.KeyCode = Keys.Right Then
            _pos += 1
        ElseIf e.KeyCode = Keys.Delete Then
            Dim f As Integer = FieldOf(_pos)
            ' Delete blanks the whole field under the caret, not one character, and moves the
            ' caret to the field's start.
            SetChars(FieldStart(f), Space(FieldLen(f)))
            _pos = FieldStart(f)
        Else
            handled = False
        End If
        If handled Then
            e.Handled = True
            ' Suppressing the key press keeps OnKeyPress from also acting on it; otherwise keypad
            ' *, after filling, would arrive as "*" and clear the box.
            e.SuppressKeyPress = True
            ShowAccount()
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Not Editable Then Exit Sub
        Dim c As Char = e.KeyChar
        ' Other control characters (copy, paste) are left to the box.
        If AscW(c) < 32 AndAlso AscW(c) <> 8 Then Exit Sub
        e.Handled = True
        Select Case c
            Case "<"c, ","c
                _pos -= 1
            Case ">"c, "."c
                _pos += 1
            Case "-"c, "_"c
                ' The caret moves to the start of the previous field; in the first field it goes
                ' to that field's start.
                MoveToField(Math.Max(0, FieldOf(_pos) - 1))
            Case "+"c, "="c
                Dim f As Integer = FieldOf(_pos)
                FillField(f)
                ' After the last field the caret goes to the end of the account.
                If f < Count() - 1 Then MoveToField(f + 1) Else _pos = AcctLen()
            Case "\"c, "|"c
                If AllowPseudo Then ToggleAccountMode()
            Case " "c
                ' Space jumps to the first blank of the whole account and writes nothing.
                Dim blank As Integer = Buffer().IndexOf(" "c)
                If blank >= 0 Then _pos = blank
            Case "*"c
                Me.Text = ""
                _pos = 0
            Case Else
                ' A refused character leaves the display as it is, but stays handled and never
                ' reaches the box.
                If Not TypeChar(c) Then Exit Sub
        End Select
        ShowAccount()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' The clicked position is mapped back by finding the last field whose shown start is at or
        ' before it. A click on a delimiter lands at the end of the field before it; for example,
        ' position 3 in "100-10-5100" gives _pos 3.
        Dim caret As Integer = SelectionStart
        For f As Integer = Count() - 1 To 0 Step -1
            If caret >= FormattedStart(f) Then
                _pos = FieldStart(f) + Math.Min(FieldLen(f), caret - FormattedStart(f))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Text changed by the box itself (a paste, a pick from the list) is read back into the fields.</summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        If Not _updating Then
            ' Text from the box is taken as raw input and laid into the fields, but it is not
            ' redrawn until ShowAccount runs.
            _rawText = MyBase.Text
            LayIn(_rawText)
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ' Leaving the box redraws it, so text the box left behind is shown in the formatted
        ' layout.
        ShowAccount()
        MyBase.OnLeave(e)
    End Sub
#End Region

    ''' <summary>
    ''' Sets the fields of acct from the district record's account layout ("N" fields numeric),
    ''' then shows acctNo, or, with no number, the wildcard preset when preset is True.
    ''' </summary>
    Public Shared Sub SetUpWithDistrict(ByVal acct As TELTANORAccountClass, ByVal district As IMasterfileRetriever, ByVal preset As Boolean, Optional ByVal acctNo As String = Nothing)
        ' A record of another type makes CType throw; Nothing passes the cast and leaves at the
        ' next line.
        Dim dist As GLDSYS.DISTRICT = CType(district, GLDSYS.DISTRICT)
        If acct Is Nothing OrElse dist Is Nothing Then Exit Sub
        With acct
            .FldCount = dist.AcNoFields
            For i As Integer = 0 To .FldCount - 1
                .FldLen(i) = dist.AcFieldLen(i)
                .FldDelimiter(i) = dist.AcFieldDelim(i)
                .FldNumeric(i) = (dist.AcFieldType(i) = "N")
            Next
            .AcctTitle = dist.AcctTitle
            .CurrGLDSYSDistrict = dist
            ' With preset True and AcctLen 9, the preset is "?????????".
            .FldPresetAllFields = If(preset, StrDup(.AcctLen(), "?"), "")
            ' Only Nothing selects the preset; "" is shown as an empty account.
            .Text = If(acctNo, .FldPresetAllFields)
            ' Setup lays the text out again, as the Text setter already did, and also returns the
            ' caret to the start.
            .Setup()
        End With
    End Sub

End Class
End Namespace
