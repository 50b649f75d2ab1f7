Imports System.Reflection
Imports System.Reflection.Emit
Imports LorroZo.TELTANORNetBase
Imports LorroZo.GUI.GlobalDialogs

Public Class DialogsTests

    ' Runs act on the named form once it is on screen (from a timer, while show's modal loop runs).
    Private Shared Function WhileShown(Of T)(formName As String, act As Action(Of Form), show As Func(Of T)) As T
        Dim tm As New Timer With {.Interval = 150}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If f.Name = formName AndAlso f.Visible Then tm.Stop() : act(f) : Exit For
                                Next
                            End Sub
        tm.Start()
        Try
            Return show()
        Finally
            tm.Dispose()
        End Try
    End Function

    Private Shared Function Find(Of C As Control)(f As Form, name As String) As C
        Return CType(f.Controls.Find(name, True)(0), C)
    End Function

    Private Shared ReadOnly PackageFile As String = Path.Combine(RepoRoot(), "examples", "data", "updates", "package.txt")

    Private Shared Function Bin() As String
        Return Path.GetDirectoryName(New Uri(GetType(DialogsTests).Assembly.CodeBase).LocalPath)
    End Function

    Private Shared Function RepoRoot() As String
        Dim d As String = Bin()
        Do Until Directory.Exists(Path.Combine(d, "examples"))
            d = Path.GetDirectoryName(d)
        Loop
        Return d
    End Function

    <Fact>
    Public Sub MessageBoxShowsCustomCaptionsAndReturnsTheClickedButton()
        Dim show As MethodInfo = GetType(TELTANORGlobal).Assembly.GetType("LorroZo.MessageBox").GetMethod("Show", BindingFlags.NonPublic Or BindingFlags.Static)
        TELTANORGlobal.ApplicationFriendlyName = "Dialogs Test"
        Dim cases = {(MessageBoxButtons.OK, "OK", DialogResult.OK), (MessageBoxButtons.OKCancel, "Cancel", DialogResult.Cancel),
                     (MessageBoxButtons.YesNo, "No", DialogResult.No), (MessageBoxButtons.YesNoCancel, "Yes", DialogResult.Yes),
                     (MessageBoxButtons.RetryCancel, "Retry", DialogResult.Retry), (MessageBoxButtons.AbortRetryIgnore, "Ignore", DialogResult.Ignore)}
        For Each c In cases
            Dim seen As String = Nothing, title As String = Nothing
            Dim result = WhileShown("MessageBoxCustom",
                Sub(f)
                    Dim b = Find(Of Button)(f, c.Item2)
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
            Assert.Equal(If(button = "btnOK", "Month end view", Nothing), dlg.Tag)
        Next
    End Sub

    ' The child process of the exception reporter test: argument 1 is its data folder.
    Public Shared Sub ReportChild()
        Dim dir As String = Environment.GetCommandLineArgs()(1)
        TELTANORGlobal.TELTANORPathDataRoot = dir
        TELTANORGlobal.TELTANORPathDataQCCUser = Path.Combine(dir, "user")
        TELTANORGlobal.ApplicationFriendlyName = "Report Child"
        Dim tm As New Timer With {.Interval = 300} ' answers the closing message
        AddHandler tm.Tick, Sub()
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
        main.GetILGenerator().Emit(OpCodes.Call, GetType(DialogsTests).GetMethod("ReportChild"))
        main.GetILGenerator().Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main, PEFileKinds.WindowApplication)
        ab.Save("ReportChild.exe")
        File.WriteAllText(Path.Combine(binDir, "ReportChild.exe.config"),
            "<configuration><appSettings><add key=""TELTANORExceptionMailPickup"" value=""" & Path.Combine(dir, "pickup") & """ /></appSettings></configuration>")

        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(binDir, "ReportChild.exe") & """ """ & dir & """") With {.UseShellExecute = False})
        Assert.True(p.WaitForExit(60000))
        Assert.Equal(TELTANORExceptionReporter.EXIT_ABNORMAL And 255, p.ExitCode)
        Dim log As String = File.ReadAllText(Path.Combine(dir, "user", "TELTANORExceptions.log"))
        Assert.Contains("Ledger out of balance", log)
        Assert.Contains("Version Information:", log)
        Dim mail As String = File.ReadAllText(Directory.GetFiles(Path.Combine(dir, "pickup"), "*.eml").Single())
        Assert.Contains("Subject: Exception in Report Child: Ledger out of balance", mail)
    End Sub

    <Fact>
    Public Sub PackageFieldsAreTheLinesUnderTheFirstMatchingHeader()
        Dim about As Object = Activator.CreateInstance(GetType(TELTANORGlobal).Assembly.GetType("LorroZo.frmAbout"))
        Assert.Equal("Release build 0301 of the 12.4 line", about.GetFieldFromPackage(PackageFile, "$Build"))
        Assert.Equal("03/01/2012 09:15:00", about.GetFieldFromPackage(PackageFile, "$build date and time"))
        Assert.Equal("12.4.0215  Purchasing report totals" & vbCrLf & "12.4.0301  Payroll tax table update", about.GetFieldFromPackage(PackageFile, "$Patch"))
        Assert.Equal("Production", about.GetFieldFromPackage(PackageFile, "$Install"))
        Assert.Equal("P", about.GetFieldFromPackage(PackageFile, "$Installation Flag"))
        Assert.Equal("", about.GetFieldFromPackage(PackageFile, "$Nothing Here"))
        Assert.Null(about.GetFieldFromPackage(PackageFile & ".missing", "$version"))
    End Sub

End Class
