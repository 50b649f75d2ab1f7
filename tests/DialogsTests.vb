Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LorroZo.TELTANORNetBase
Imports LorroZo.GUI.GlobalDialogs

''' <summary>
''' Runs the library's dialogs end to end. Each test starts a modal show and lets WhileShown's timer
''' find the named form once it is visible, act on it and close it. Afterwards the test checks what
''' the show returned and what the action captured. RepoRoot finds the examples folder above the
''' test binary for fixture files. SignOn sets the global paths and session fields and opens two
''' sockets, which the About and version-info tests need. The exception test builds a small
''' executable and runs it under mono so the process exit can be observed. Tests share static state
''' on TELTANORGlobal and TELTANORClass, so handlers are removed after use.
''' </summary>
Public Class DialogsTests

    ' Runs act on the named form once it is on screen (from a timer, while show's modal loop runs).
    Private Shared Function WhileShown(Of T)(formName As String, act As Action(Of Form), show As Func(Of T)) As T
        ' The timer ticks on the UI thread, so it still runs inside the modal loop that show
        ' starts.
        Dim tm As New Timer With {.Interval = 150}
        Dim err As Exception = Nothing
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If f.Name = formName AndAlso f.Visible Then
                                        ' The timer is stopped before act runs, so act runs only
                                        ' once even if it takes longer than a tick.
                                        tm.Stop()
                                        Try
                                            act(f)
                                        Catch ex As Exception
                                            ' Closing the form on error lets show's modal loop
                                            ' return instead of waiting forever. The error is then
                                            ' rethrown with the form's name.
                                            err = ex : f.Close()
                                        End Try
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Dim result As T = show()
        tm.Dispose()
        If err IsNot Nothing Then Throw New Exception("In " & formName & ": " & err.Message, err)
        Return result
    End Function

    Private Shared Function Find(Of C As Control)(f As Form, name As String) As C
        ' Child controls are searched too, so nested controls are found. When nothing matches,
        ' indexing the empty result throws.
        Return CType(f.Controls.Find(name, True)(0), C)
    End Function

    Private Shared ReadOnly PackageFile As String = Path.Combine(RepoRoot(), "examples", "data", "updates", "package.txt")

    Private Shared Function Bin() As String
        ' CodeBase is a file URI, so the assembly's folder comes from its local path.
        Return Path.GetDirectoryName(New Uri(GetType(DialogsTests).Assembly.CodeBase).LocalPath)
    End Function

    Private Shared Function RepoRoot() As String
        Dim d As String = Bin()
        ' The search climbs parent folders until one contains "examples", which marks the
        ' repository root.
        Do Until Directory.Exists(Path.Combine(d, "examples"))
            d = Path.GetDirectoryName(d)
        Loop
        Return d
    End Function

    <Fact>
    Public Sub MessageBoxShowsCustomCaptionsAndReturnsTheClickedButton()
        ' Show is private and static on LorroZo.MessageBox, so it is reached by reflection.
        Dim show As MethodInfo = GetType(TELTANORGlobal).Assembly.GetType("LorroZo.MessageBox").GetMethod("Show", BindingFlags.NonPublic Or BindingFlags.Static)
        TELTANORGlobal.ApplicationFriendlyName = "Dialogs Test"
        ' Each case gives the button set, the button to click by control name, and the result
        ' expected back.
        Dim cases = {(MessageBoxButtons.OK, "OK", DialogResult.OK), (MessageBoxButtons.OKCancel, "Cancel", DialogResult.Cancel),
                     (MessageBoxButtons.YesNo, "No", DialogResult.No), (MessageBoxButtons.YesNoCancel, "Yes", DialogResult.Yes),
                     (MessageBoxButtons.RetryCancel, "Retry", DialogResult.Retry), (MessageBoxButtons.AbortRetryIgnore, "Ignore", DialogResult.Ignore)}
        For Each c In cases
            Dim seen As String = Nothing, title As String = Nothing
            Dim result = WhileShown("MessageBoxCustom",
                Sub(f)
                    Dim b = Find(Of Button)(f, c.Item2)
                    ' The button's text is recorded only if it is visible, so a hidden button
                    ' shows up as "hidden" in the assertion.
                    seen = If(b.Visible, b.Text, "hidden") : title = f.Text
                    b.PerformClick()
                End Sub,
                Function() show.Invoke(Nothing, {"Post the batch?", If(c.Item1 = MessageBoxButtons.OK, "", "Posting"), c.Item1, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button1, "Fine", "Sure", "Nope", "Stop", "Quit", "Again", "Skip", 0, Nothing, ContentAlignment.TopLeft}))
            Assert.Equal(c.Item3, CType(result, DialogResult))
            Assert.Equal(New Dictionary(Of String, String) From {{"OK", "Fine"}, {"Cancel", "Stop"}, {"No", "Nope"}, {"Yes", "Sure"}, {"Retry", "Again"}, {"Ignore", "Skip"}}(c.Item2), seen)
            Assert.Equal(If(c.Item1 = MessageBoxButtons.OK, "Dialogs Test", "Posting"), title)
        Next
    End Sub

    <Fact>
    Public Sub SettingsNameReturnsTheTypedNameOnOKAndNothingOnCancel()
        For Each button In {"btnOK", "btnCancel"}
            Dim dlg As New LorroZo.txtSettingsName()
            WhileShown("txtSettingsName", Sub(f)
                                              Find(Of TextBox)(f, "txtName").Text = "Month end view"
                                              Find(Of Button)(f, button).PerformClick()
                                          End Sub, Function() dlg.ShowDialog())
            ' The dialog returns its answer in Tag: the typed name after OK, Nothing after Cancel.
            Assert.Equal(If(button = "btnOK", "Month end view", Nothing), dlg.Tag)
        Next
    End Sub

    ' The child process of the exception reporter test: argument 1 is its data folder.
    Public Shared Sub ReportChild()
        ' Element 0 of the command line is the program path, so the data folder passed by the
        ' parent test is element 1.
        Dim dir As String = Environment.GetCommandLineArgs()(1)
        TELTANORGlobal.TELTANORPathDataRoot = dir
        TELTANORGlobal.TELTANORPathDataQCCUser = Path.Combine(dir, "user")
        TELTANORGlobal.ApplicationFriendlyName = "Report Child"
        Dim tm As New Timer With {.Interval = 300} ' answers the closing message
        AddHandler tm.Tick, Sub()
                                ' Each tick closes the first open form, so the reporter's message
                                ' does not wait for a user.
                                For Each f As Form In Application.OpenForms
                                    f.Close() : Exit For
                                Next
                            End Sub
        tm.Start()
        TELTANORExceptionReporter.ReportCriticalException(Nothing, "Ledger out of balance", True)
    End Sub

    <Fact>
    Public Sub CriticalExceptionIsLoggedMailedAndEndsTheProcess()
        Dim binDir As String = Bin()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "report" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' A tiny program whose Main calls ReportChild, run with mono.
        Dim ab = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("ReportChild"), AssemblyBuilderAccess.Save, binDir)
        Dim tb = ab.DefineDynamicModule("ReportChild", "ReportChild.exe").DefineType("Program", TypeAttributes.Public)
        Dim main = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, Nothing, Type.EmptyTypes)
        ' Main's body is just a call to ReportChild followed by a return.
        main.GetILGenerator().Emit(OpCodes.Call, GetType(DialogsTests).GetMethod("ReportChild"))
        main.GetILGenerator().Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main, PEFileKinds.WindowApplication)
        ab.Save("ReportChild.exe")
        ' The config file next to the executable sends mail pickup files into the pickup folder
        ' under the run's data folder.
        File.WriteAllText(Path.Combine(binDir, "ReportChild.exe.config"),
            "<configuration><appSettings><add key=""TELTANORExceptionMailPickup"" value=""" & Path.Combine(dir, "pickup") & """ /></appSettings></configuration>")

        ' Both paths are quoted so that spaces in them survive mono's argument parsing.
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(binDir, "ReportChild.exe") & """ """ & dir & """") With {.UseShellExecute = False})
        Assert.True(p.WaitForExit(60000))
        ' A process exit code is seen by the parent only as its low 8 bits on Unix-like systems,
        ' hence And 255.
        Assert.Equal(TELTANORExceptionReporter.EXIT_ABNORMAL And 255, p.ExitCode)
        Dim log As String = File.ReadAllText(Path.Combine(dir, "user", "TELTANORExceptions.log"))
        Assert.Contains("Ledger out of balance", log)
        Assert.Contains("Version Information:", log)
        ' Single requires exactly one .eml file in the pickup folder.
        Dim mail As String = File.ReadAllText(Directory.GetFiles(Path.Combine(dir, "pickup"), "*.eml").Single())
        Assert.Contains("Subject: Exception in Report Child: Ledger out of balance", mail)
    End Sub

    <Fact>
    Public Sub PackageFieldsAreTheLinesUnderTheFirstMatchingHeader()
        ' The form is created by reflection and held As Object, so GetFieldFromPackage is called
        ' late bound.
        Dim about As Object = Activator.CreateInstance(GetType(TELTANORGlobal).Assembly.GetType("LorroZo.frmAbout"))
        Assert.Equal("Release build 0301 of the 12.4 line", about.GetFieldFromPackage(PackageFile, "$Build"))
        Assert.Equal("03/01/2012 09:15:00", about.GetFieldFromPackage(PackageFile, "$build date and time"))
        ' A field with several lines under its header comes back with the lines joined by CrLf.
        Assert.Equal("12.4.0215  Purchasing report totals" & vbCrLf & "12.4.0301  Payroll tax table update", about.GetFieldFromPackage(PackageFile, "$Patch"))
        Assert.Equal("Production", about.GetFieldFromPackage(PackageFile, "$Install"))
        Assert.Equal("P", about.GetFieldFromPackage(PackageFile, "$Installation Flag"))
        ' A header that is not in the file gives an empty string; a file that does not exist gives
        ' Nothing.
        Assert.Equal("", about.GetFieldFromPackage(PackageFile, "$Nothing Here"))
        Assert.Null(about.GetFieldFromPackage(PackageFile & ".missing", "$version"))
        ' The USERSEC grid's menu item for the documentation menu, with no current row in the grid.
        Dim req As New List(Of String)
        Dim onHelp As TELTANORClass.HelpRequestedEventHandler = Sub(a, b, k, t) req.Add(a)
        AddHandler TELTANORClass.HelpRequested, onHelp
        ' The handler is invoked directly with the menu item's text. The first argument raised
        ' with HelpRequested should be "showmain".
        about.GetType().GetMethod("HelpRequestMenuHandler", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(about, {New MenuItem("Open Documentation Menu [F2]"), EventArgs.Empty})
        RemoveHandler TELTANORClass.HelpRequested, onHelp
        Assert.Equal({"showmain"}, req)
    End Sub

    Private Shared Function Cells(g As DataGridView, row As Integer) As String
        ' The first four cell values of the row are joined with "|" so a whole row compares as one
        ' string.
        Return String.Join("|", Enumerable.Range(0, 4).Select(Function(c) CStr(g.Item(c, row).Value)))
    End Function

    ' The session as a program has it: signed on to the stand-in server, with a second socket.
    Private Shared Function SignOn() As String
        StandInServer.Start()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "about" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "TELTANORControlCenter"))
        ' The two library assemblies are copied under TELTANORControlCenter in the new executable
        ' folder; About's file list reads them back.
        For Each dll In {"LorroZo.dll", "LorroZo.Stubs.dll"}
            File.Copy(Path.Combine(Bin(), dll), Path.Combine(dir, "TELTANORControlCenter", dll))
        Next
        TELTANORGlobal.TELTANORPathDataRoot = Path.Combine(RepoRoot(), "examples", "data")
        TELTANORGlobal.TELTANORPathEXE = dir
        TELTANORGlobal.TELTANORPathDataQCCUser = Path.Combine(dir, "user")
        ' These district, site and year values reappear in About's lblDistSiteYear text.
        TELTANORClass.UserDiNo = "07" : TELTANORClass.UserSite = "001" : TELTANORClass.UserYear = "12"
        ' Two sockets are opened. The returned local address names the second one, which the
        ' additional-sockets dialog should list.
        StandInServer.Socket() : StandInServer.Socket()
        Return "127.0.0.1:" & StandInServer.Port
    End Function

    <Fact>
    Public Sub AboutShowsSessionPackageUsersecAndSecondarySockets()
        Dim secondary As String = SignOn()
        Dim requests As New List(Of String)
        Dim onHelp As TELTANORClass.HelpRequestedEventHandler = Sub(a, b, k, t) requests.Add(String.Join(",", a, b, k, t))
        AddHandler TELTANORClass.HelpRequested, onHelp
        Dim tags As New LorroZo.clsDocumentTagProcessing()
        ' Fixed-width tag entry: a 30-character name followed by a 70-character link.
        tags.Add("mtus".PadRight(30) & "mtus.newlink.us.payroll".PadRight(70))
        ' The tag set is put into modGlobal's _HELPPTAG field by reflection, so the help lookups
        ' below use it.
        GetType(TELTANORGlobal).Assembly.GetType("LorroZo.modGlobal").GetField("_HELPPTAG").SetValue(Nothing, tags)
        Dim helpRoot As String = Path.Combine(TELTANORGlobal.TELTANORPathDataQCCUser, "data")
        Directory.CreateDirectory(Path.Combine(helpRoot, "help"))
        ' This minimal PDF under help\mtus.pdf is the book that the help reader opens.
        File.WriteAllText(Path.Combine(helpRoot, "help", "mtus.pdf"), "%PDF-1.4" & vbLf & "1 0 obj << /Type /Catalog >> endobj" & vbLf & "trailer << /Root 1 0 R >>" & vbLf & "%%EOF")
        TELTANORClass.HelpReader = New LorroZo.frmHelpReader(New Form(), New ToolStripMenuItem(), tags)
        ' The page count before printing is taken here, so the check at the end can require a
        ' newly printed page.
        Dim printed As Integer = PdfCount()
        Dim text As New Dictionary(Of String, String), rows As New List(Of String), found As New List(Of String), sockets As New List(Of String)
        WhileShown("frmAbout", Sub(f)
            For Each n In {"lblAppVersion", "lblConnectionID", "lblXDSVersion", "lblUsername", "lblDistSiteYear", "lblInstallType", "lblBuildDateTime"}
                text(n) = Find(Of Control)(f, n).Text
            Next
            For Each n In {"optPackageDescription", "optUsers", "optPatchHistory"}
                ' Each radio button puts its own text into the same txtFileVersion box, so each
                ' one is read straight after it is checked.
                Find(Of RadioButton)(f, n).Checked = True : text(n) = Find(Of TextBox)(f, "txtFileVersion").Text
            Next
            Dim files = Find(Of DataGridView)(f, "dgvFileVersion")
            ' The names are sorted, so the grid's empty new row sorts first and gives the leading
            ' comma in the assertion.
            text("files") = String.Join(",", Enumerable.Range(0, files.RowCount).Select(Function(i) CStr(files.Item(0, i).Value)).OrderBy(Function(x) x))
            Find(Of TabControl)(f, "tabAbout").SelectedIndex = 2
            Dim us = Find(Of DataGridView)(f, "dgvUserSec")
            For i = 0 To us.RowCount - 1 : rows.Add(Cells(us, i)) : Next
            Find(Of TextBox)(f, "tbSearchUsersec").Text = "apent"
            For i = 0 To us.RowCount - 1
                ' Rows that match the search text are shaded LightGreen. Those rows are what found
                ' collects.
                If us.Rows(i).DefaultCellStyle.BackColor = Color.LightGreen Then found.Add(CStr(us.Item(0, i).Value))
            Next
            Find(Of Button)(f, "btnCopyVersionToClipboard").PerformClick()
            text("clip") = Clipboard.GetText()
            Find(Of Button)(f, "btnPrintScreen").PerformClick()
            ' The data root is changed before the help menu is used, so the book is looked for
            ' under helpRoot\help.
            TELTANORGlobal.TELTANORPathDataRoot = helpRoot ' the help books: <data root>\help\mtus.pdf
            ' The PAYROLL row is made current so that the menu items act on a row.
            us.CurrentCell = us.Item(0, us.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value).StartsWith("PAYROLL")).Index)
            For Each n In {"tsmFAHELPOpenUsersec", "tsmFAHELPOpenMTUS", "tsmFAHELPOpenHelp"}
                CType(Find(Of MenuStrip)(f, "MenuStrip1").Items(0), ToolStripMenuItem).DropDownItems(n).PerformClick()
            Next
            Find(Of Button)(f, "btnListSecurity").PerformClick()
            Dim link = Find(Of LinkLabel)(f, "lnkAdditionalSockets")
            ' The sockets dialog is modal, so a nested WhileShown handles it. The link's
            ' OnMouseClick is raised by reflection to open it.
            WhileShown("frmAdditionalSocketsInfo", Sub(s)
                Dim g = Find(Of DataGridView)(s, "TeltanorGridNET1")
                For i = 0 To g.RowCount - 1 : sockets.Add(g.Item(0, i).Value & "=" & g.Item(1, i).Value) : Next
                s.Close()
            End Sub, Function() link.GetType().GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)}))
            ' Closing About ends LaunchAbout, the outer show.
            f.Close()
        End Sub, Function()
            TELTANORAbout.LaunchAbout()
            Return 0
        End Function)
        ' A second About opens too, here with a data root that holds no package.txt.
        Dim again As String = Nothing, loadErrors As New List(Of String)
        ' Errors raised while the second About loads go to Application.ThreadException. This
        ' handler collects them so the test can require none.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) loadErrors.Add(e.Exception.Message)
        AddHandler Application.ThreadException, onError
        WhileShown("frmAbout", Sub(f)
                                   again = f.Text : f.Close()
                               End Sub, Function()
                                            TELTANORAbout.LaunchAbout()
                                            Return 0
                                        End Function)
        RemoveHandler Application.ThreadException, onError
        RemoveHandler TELTANORClass.HelpRequested, onHelp
        ' The help reader's tab titles list the books it opened.
        Dim books = Find(Of TabControl)(TELTANORClass.HelpReader, "TabControl1").TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray()
        TELTANORClass.HelpReader.Dispose() : TELTANORClass.HelpReader = Nothing

        Assert.Matches("^ Server: STANDIN 1.0 \d{4}-\d\d-\d\d", text("lblAppVersion"))
        Assert.Matches("^Connection ID : \d{5}$", text("lblConnectionID"))
        Assert.StartsWith("XDS: STANDIN", text("lblXDSVersion"))
        Assert.Equal("Client User: jsmith", text("lblUsername"))
        Assert.Equal("District: 07  Site: 001  Year: 12  GS: R  AppID:   ModuleID: ", text("lblDistSiteYear"))
        Assert.Equal("Production", text("lblInstallType"))
        Assert.Equal("Release build 0301 of the 12.4 line", text("lblBuildDateTime"))
        Assert.StartsWith("Version: 12.4.0301" & vbCrLf & vbCrLf & "Build Version: 03/01/2012 09:15:00", text("optPackageDescription"))
        Assert.Contains("PAYADM   Payroll administrator", text("optUsers"))
        Assert.StartsWith("12.4.0215  Purchasing", text("optPatchHistory"))
        Assert.Equal(",LorroZo.dll,LorroZo.Stubs.dll", text("files")) ' and the empty new row
        ' USERSEC rows: name padded to 8, parms 1-72 with blanks as ^, then origin and name/user/district.
        Assert.Equal({"APENTRY |Y^N^YY" & New String("^"c, 66) & "|DEFAULT |ALL 07  ", "GLDINQ  |Y^YYN^^N" & New String("^"c, 64) & "|DEFAULT |ALL 07  ",
                      "PAYROLL |YYYYYY" & New String("^"c, 66) & "|USER    |JSMITH  "}, rows)
        Assert.Equal({"APENTRY "}, found)
        Assert.Contains("Client Version:", text("clip"))
        Assert.Contains("Server Version: Server: STANDIN 1.0", text("clip"))
        Assert.Contains("Package ClientID:000123", text("clip"))
        Assert.Contains("PAYROLL  - YYYYYY^^^", text("clip"))
        ' After every CrLf pair is removed, no CR must remain, so each line ends in CrLf.
        Assert.DoesNotContain(vbCr, text("clip").Replace(vbCrLf, ""))
        ' The second About reads a data root with no package.txt, so its title ends with an empty
        ' build version.
        Assert.EndsWith("- Build Version:   ", again)
        Assert.Empty(loadErrors)
        Assert.Equal({"mtus", "mtus"}, books)
        Assert.Contains("ShowPDF Name:mtus NamedDest:mtus.newlink.us.payroll User:jsmith", File.ReadAllText(Path.Combine(StandInServer.StoreDir, "helplog.txt")))
        Assert.Equal({"showmain,,,", "usersec,,lorrozo,"}, requests) ' the product the library reports
        Assert.Contains(sockets, Function(x) x.StartsWith(secondary & "=STANDIN 1.0 20"))
        AssertNewPdf(printed, 60, "Print Screen sent no page to the virtual printer")
    End Sub

    <Fact>
    Public Sub VersionInfoListsServerConnectionPackageAndUsersec()
        SignOn()
        ' GetVersionInfo is read right after sign-on, without any form open, and must still report
        ' the server, the connection, the package and the USERSEC rows.
        Dim info As String = TELTANORExceptionReporter.GetVersionInfo()
        Assert.Matches("Server Version: Server: STANDIN 1.0 \d{4}-", info)
        Assert.Matches("Connection ID:\d{5}" & vbCrLf & "XDS: STANDIN", info)
        Assert.Contains("Package Version: 12.4.0301Build Version: 03/01/2012 09:15:00", info)
        Assert.Contains("Server:127.0.0.1" & vbCrLf, info)
        Assert.Contains("GLDINQ   - Y^YYN^^N^^", info)
        Assert.Contains("^^^ - DEFAULT  - ALL 07" & vbCrLf, info)
        Assert.DoesNotContain(vbCr, info.Replace(vbCrLf, ""))
    End Sub

End Class
