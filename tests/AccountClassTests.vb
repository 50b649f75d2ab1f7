Imports LorroZo.GUI.Controls

''' <summary>
''' The tests send real key presses through the X server's XTest extension, so they need a running X
''' display. Dpy is opened once for the class and shared by every test.
''' </summary>
Public Class AccountClassTests
    ' Real key presses through the X server (XTest), so keys reach the control as a user's do.
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XStringToKeysym Lib "libX11.so.6" (ByVal s As String) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal d As IntPtr, ByVal ks As IntPtr) As Byte
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal d As IntPtr, ByVal key As Integer, ByVal press As Integer, ByVal delay As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal d As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal d As IntPtr) As Integer
    ''' <summary>
    ''' A null display name makes XOpenDisplay use the DISPLAY environment variable, so the tests go
    ''' to whatever display the run was started under.
    ''' </summary>
    Private Shared ReadOnly Dpy As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>Presses each keysym in turn ("+name" holds Shift, "^name" holds Control).</summary>
    Private Shared Sub Keys(ParamArray names() As String)
        For Each n As String In names
            ' A "+" or "^" prefix only picks the modifier keysym. The prefix is cut off before the
            ' key itself is looked up, so "+question" sends question with Shift_L held down.
            Dim modifier As String = If(n.StartsWith("+"), "Shift_L", If(n.StartsWith("^"), "Control_L", Nothing))
            If modifier IsNot Nothing Then n = n.Substring(1)
            Dim code As Integer = XKeysymToKeycode(Dpy, XStringToKeysym(n))
            ' m stays 0 when there is no modifier, and then the press and release around the key
            ' are skipped. The order is: modifier down, key down, key up, modifier up. Each key is
            ' flushed and pumped before the next, so the control sees them one at a time.
            Dim m As Integer = If(modifier Is Nothing, 0, XKeysymToKeycode(Dpy, XStringToKeysym(modifier)))
            If m <> 0 Then XTestFakeKeyEvent(Dpy, m, 1, IntPtr.Zero)
            XTestFakeKeyEvent(Dpy, code, 1, IntPtr.Zero)
            XTestFakeKeyEvent(Dpy, code, 0, IntPtr.Zero)
            If m <> 0 Then XTestFakeKeyEvent(Dpy, m, 0, IntPtr.Zero)
            XFlush(Dpy)
            Pump()
        Next
    End Sub

    Private Shared Function ShowOnForm(ctl As Control) As Form
        ' The form is placed at 0,0. The pointer is then moved 5,5 pixels inside the control, and
        ' only after that is the control focused, before any key is sent.
        Dim f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)}
        f.Controls.Add(ctl)
        f.Show()
        Pump()
        Dim p As Point = ctl.PointToScreen(New Point(5, 5))
        XTestFakeMotionEvent(Dpy, -1, p.X, p.Y, IntPtr.Zero)
        ctl.Focus()
        Pump()
        Return f
    End Function

    ''' <summary>District layout 3-2-4, "-" between fields, all numeric.</summary>
    Private Shared Function District() As LorroZo.Databases.GLDSYS.DISTRICT
        ' Field lengths 3+2+4 make the 9 set in AcctclassLen. With the two "-" delimiters, the
        ' formatted text is 11 characters, as in "123-45-6789".
        Dim d As New LorroZo.Databases.GLDSYS.DISTRICT(Nothing)
        d.AcNoFields = 3
        d.AcctTitle = "Account"
        d.AcctclassLen = 9
        Dim lens() As Integer = {3, 2, 4}
        For i As Integer = 0 To 2
            d.AcFieldLen(i) = lens(i)
            d.AcFieldDelim(i) = "-"
            d.AcFieldType(i) = "N"
        Next
        Return d
    End Function

    Private Shared Function NewAcct() As TELTANORAccountClass
        Dim acct As New TELTANORAccountClass
        TELTANORAccountClass.SetUpWithDistrict(acct, District(), False)
        Return acct
    End Function

    <Fact>
    Public Sub TypingAnAccountFillsTheDistrictFields()
        Dim acct = NewAcct()
        Dim modes As New List(Of Boolean)
        AddHandler acct.PseudoModeChanged, Sub(s, pseudo) modes.Add(pseudo)
        Using f = ShowOnForm(acct)
            ' The "A" falls in the numeric third field and does not appear in the expected text.
            ' The tenth digit, "0", finds all nine places already filled, so it is dropped as
            ' well.
            Keys("1", "2", "3", "4", "5", "A", "6", "7", "8", "9", "0")
            Assert.Equal("123-45-6789", acct(TELTANORAccountClass.AcctLayout.Formatted))
            Assert.Equal("123456789", acct(TELTANORAccountClass.AcctLayout.Unformatted))
            Assert.Equal("123-45-6789", acct.Text)
            Keys("backslash")
            Assert.True(acct.PseudoMode)
            Keys("A", "B", "1")
            ' ClipText is padded to the 9 places of AcctclassLen.
            Assert.Equal("AB1      ", acct.ClipText)
            Keys("backslash")
            ' Backslash turns pseudo mode on and then off again, and PseudoModeChanged fires once
            ' each time, in that order.
            Assert.Equal({True, False}, modes.ToArray)
            Keys("F11")
            Assert.Contains(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is LorroZo.frmAcctClassHelp)
            Dim help As Label = CType(Application.OpenForms.OfType(Of LorroZo.frmAcctClassHelp).Last().Controls("lblHelp"), Label)
            ' The label's preferred height at its current width must fit inside its actual height,
            ' so every line of the help text is shown.
            Assert.True(help.GetPreferredSize(New Size(help.Width, 0)).Height <= help.Height, "the key list is cut off")
        End Using
    End Sub

    <Fact>
    Public Sub KeysMoveFillAndClearFields()
        Dim acct = NewAcct()
        ' This preset is what ^KP_Add puts back further down, shown as "111-22-2333".
        acct.FldPresetAllFields = "111222333"
        Using f = ShowOnForm(acct)
            Keys("1", "+question", "plus", "4", "5", "6")
            Assert.Equal("1??-45-6   ", acct.Text)
            acct.AllowQuestionMark = True
            Keys("^1", "Delete", "space", "+question", "minus", "period", "7")
            Assert.Equal("?7 -45-6   ", acct.Text)
            Keys("KP_Multiply")
            ' KP_Multiply turns every blank place in every field into "?" and leaves the
            ' delimiters alone. Here "?7 " becomes "?7?" and "6   " becomes "6???".
            Assert.Equal("?7?-45-6???", acct.Text)
            Keys("^KP_Add")
            Assert.Equal("111-22-2333", acct.Text)
            Keys("+KP_Multiply")
            ' Shift with KP_Multiply blanks all nine places but keeps the delimiters.
            Assert.Equal("   -  -    ", acct.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Mono's DataGridViewTextBoxCell.InitializeEditingControl swaps in its own text box, so under
    ''' Mono the account editor is put in the grid here as BeginEdit does on .NET.
    ''' </summary>
    <Fact>
    Public Sub GridAccountColumnEditsAnAccount()
        Dim grid As New TELTANORGridNET With {.Size = New Size(400, 200)}
        grid.Columns.Add(New TELTANORAccountClassColumn With {.HeaderText = "Account"})
        grid.GlobalGLDSYSDistrict = District()
        ' Setting GlobalGLDSYSDistrict already lays out the grid's own account control, which
        ' shows as blank fields with the delimiters in place.
        Assert.Equal("   -  -    ", grid.GlobalAccountClass.Text)
        ' The editor is tied to the grid by hand, through EditingControlDataGridView, rather than
        ' through BeginEdit.
        Dim ed As New TELTANORAccountClassEditingControl With {.EditingControlDataGridView = grid}
        TELTANORAccountClass.SetUpWithDistrict(ed, grid.GlobalGLDSYSDistrict, True)
        grid.Controls.Add(ed)
        Using f = ShowOnForm(grid)
            ed.Focus()
            Keys("9", "8", "+equal", "6", "5", "4", "3")
            ' EditingControlValueChanged must be set too, because the grid relies on it to commit
            ' the value.
            Assert.Equal("98?-65-43??", ed.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
            Assert.True(ed.EditingControlValueChanged)
        End Using
        ' Text set before the editor has its grid still reaches TextChanged subscribers.
        Dim loose As New TELTANORAccountClassEditingControl
        ' This editor is never given a grid, which is the case the text-change check below covers.
        TELTANORAccountClass.SetUpWithDistrict(loose, District(), False)
        Dim n As Integer = 0
        AddHandler loose.TextChanged, Sub() n += 1
        loose.Text = "123456789"
        Assert.True(n > 0)
    End Sub
End Class
