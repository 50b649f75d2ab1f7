' Example caller of the LorroZo library: sets the session, connects to the stand-in server, holds a
' grid and an account box set up from the server's district, and has one button per library entry.
' Start: scripts/start-example.sh (arguments: server port, data folder).
Imports LorroZo
Imports LorroZo.TELTANORNetBase
Imports LorroZo.GUI.Controls
Imports LorroZo.GUI.GlobalDialogs

Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' District and Year go both into the session globals and into every server lookup below, so
    ''' the account box layout and the validation query read the same district record.
    ''' </summary>
    Private Const District As String = "7", Year As String = "24"
    Private ReadOnly _socket As New TELTANORSocketProxy
    Private ReadOnly _grid As New TELTANORGridNET With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Private ReadOnly _acct As New TELTANORAccountClass With {.Width = 200}
    Private ReadOnly _status As New Label With {.Dock = DockStyle.Bottom, .Height = 40}
    Private ReadOnly _pdf As New QSSPDFReader With {.Caption = "Example PDF", .FormLeft = 60, .FormTop = 60, .FormWidth = 640, .FormHeight = 480}
    Private ReadOnly _insta As New TELTANORInstaPrint With {.Caption = "Example InstaPrint", .FormLeft = 60, .FormTop = 60, .FormWidth = 640, .FormHeight = 480}

    <STAThread>
    Shared Sub Main(ByVal args() As String)
        ' args(0) must parse as an integer port, and args(1) is made absolute before it reaches
        ' the data root; with too few arguments this throws before the form exists.
        Application.Run(New ExampleForm(CInt(args(0)), Path.GetFullPath(args(1))))
    End Sub

    Public Sub New(ByVal port As Integer, ByVal dataDir As String)
        ' The session: the user, the server on this machine, the data folders.
        TELTANORClass.UserName = "jsmith"
        TELTANORClass.UserDiNo = District
        TELTANORClass.UserYear = Year
        TELTANORClass.Server = "127.0.0.1"
        TELTANORClass.Port = port
        TELTANORGlobal.AppName = "LorroZo example"
        TELTANORGlobal.TELTANORPathDataRoot = dataDir
        TELTANORGlobal.TELTANORPathDataQCCUser = Path.Combine(Path.GetTempPath(), "LorroZoExample")
        ' CreateDirectory also creates the missing parent folder, and does nothing when the folder
        ' already exists.
        Directory.CreateDirectory(Path.Combine(TELTANORGlobal.TELTANORPathDataQCCUser, "temp"))
        ' The socket must be connected before the next line, because the district lookup goes
        ' through it.
        _socket.Connect(TELTANORClass.Server, port)
        ' The account box takes its field count, lengths, delimiters and numeric flags from the
        ' district record, then lays "100105100" into those fields. With preset False the wildcard
        ' preset is empty, so Ctrl+Plus in the box clears it.
        TELTANORAccountClass.SetUpWithDistrict(_acct, AccountClassValidator.GetGLDSYSDistrict(_socket, District, Year), False, "100105100")

        _grid.Columns.Add("Account", "Account")
        _grid.Columns.Add("Description", "Description")
        _grid.Columns.Add("Amount", "Amount")
        _grid.Rows.Add("100-10-5100", "Paper and pens", "125.00")
        _grid.Rows.Add("100-10-5200", "Travel (closed)", "80.50")
        _grid.Rows.Add("100-20-5100", "Books", "42.00")

        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        bar.Controls.Add(_acct)
        ' Each button carries its action in Tag, and the single handler on the Click line casts
        ' Tag back to Action and calls it. A new button therefore needs only a new entry in this
        ' array.
        For Each b In {New Button With {.Text = "Validate account", .Tag = CType(AddressOf ValidateAccount, Action)},
                       New Button With {.Text = "Output grid", .Tag = CType(AddressOf _grid.OutputGrid, Action)},
                       New Button With {.Text = "About", .Tag = CType(AddressOf TELTANORAbout.LaunchAbout, Action)},
                       New Button With {.Text = "Open PDF", .Tag = CType(Sub() _pdf.ShowPDFFile("sample.pdf", dataDir), Action)},
                       New Button With {.Text = "InstaPrint", .Tag = CType(AddressOf InstaPrint, Action)}}
            b.AutoSize = True
            AddHandler b.Click, Sub(s, e) CType(CType(s, Button).Tag, Action)()
            bar.Controls.Add(b)
        Next
        ' The grid is added first, so it is docked last and fills the space the top bar and the
        ' bottom status label leave.
        Controls.AddRange({_grid, bar, _status, _pdf, _insta})
        Text = "LorroZo example - server 127.0.0.1:" & port
        Size = New Size(760, 320)
        StartPosition = FormStartPosition.Manual
        Location = New Point(20, 20)
    End Sub

    Private Sub ValidateAccount()
        ' The unformatted layout is the buffer with blanks as spaces and no delimiters, and it is
        ' what the validator is sent.
        Dim acct As String = _acct(TELTANORAccountClass.AcctLayout.Unformatted)
        Dim r = AccountClassValidator.GetAccountClassValidationInfo(_socket, District, Year, acct)
        ' The status line shows the account with its delimiters, followed by "valid" or by the
        ' text of the validation result.
        _status.Text = _acct(TELTANORAccountClass.AcctLayout.Formatted) & ": " & If(r.IsValidAccount, "valid", r.ToString)
    End Sub

    Private Sub InstaPrint()
        _insta.ClearText()
        For Each row As DataGridViewRow In _grid.Rows
            ' Each line has the account left-aligned in 14 characters, the description
            ' left-aligned in 20 and the amount right-aligned in 10. For example, "125.00" is
            ' preceded by four spaces.
            _insta.AddLine(String.Format("{0,-14}{1,-20}{2,10}", row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value))
        Next
        _insta.ShowInstaPrint()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' The socket is closed before the base handler raises FormClosed.
        _socket.Close()
        MyBase.OnFormClosed(e)
    End Sub
End Class
