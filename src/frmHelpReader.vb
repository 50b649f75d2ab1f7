' Shows PDF files in tabs of a reusable reader window that sits beside a main form. ShowPDFFile
' checks the file header, creates a fresh PDF control, puts it in a new tab, jumps to a named
' destination or the first page, logs the open and refreshes the key-jump combo from the shared
' tag list for the tab's document. The AcroPDFPage field is shared state: it holds the control
' just created, and each page navigation handler points it at the selected tab's control. Closing
' tabs or the window hides the form and brings the main form forward, and size and position are
' saved on each close attempt and restored on load.
Imports System.IO

Public Class frmHelpReader

    ''' <summary>
    ''' Holds the PDF control most recently created or navigated. Calls on it are late-bound because
    ''' it is typed Object, so they resolve at run time against whichever control it holds at that
    ''' moment.
    ''' </summary>
    Private AcroPDFPage As Object = New AxAcroPDFLib.AxAcroPDF()
    ''' <summary>
    ''' Brought to the front whenever this window is hidden or the main-window menu item is clicked.
    ''' </summary>
    Private _mainForm As Form
    ''' <summary>
    ''' Menu item on the main form that is shown while documents are open here and hidden when the
    ''' last tab closes.
    ''' </summary>
    Private _mnuReturnToReaderWindow As ToolStripMenuItem

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The form members assume this constructor was used: the parameterless one leaves the main
    ''' form and return menu unset, and Load, closing and the tab handlers all use them. The tag
    ''' list and the reader-found flag are written to shared module state, so every later
    ''' ShowPDFFile and LoadKeyJumpList reads what was passed here.
    ''' </summary>
    Public Sub New(ByVal theMainForm As Form, ByVal returnToReaderMenu As ToolStripMenuItem, ByVal helpTags As clsDocumentTagProcessing)
        Me.New()
        _mainForm = theMainForm
        _mnuReturnToReaderWindow = returnToReaderMenu
        modGlobal._HELPPTAG = helpTags
        modGlobal.__Adobe_Found = LorroZo.GUI.Controls.QSSPDFControlServer.IsAcrobatInstalled()
    End Sub

    ''' <summary>
    ''' A close by the user is cancelled and the form hidden, so the instance and its tabs are reused
    ''' on the next ShowPDFFile; an application exit or shutdown closes it. Settings are saved on
    ''' every close attempt.
    ''' </summary>
    Private Sub frmHelpReaderData_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
        If e.CloseReason <> CloseReason.UserClosing Then Return
        e.Cancel = True
        Me.Hide()
        ' Turning TopMost on and then off, with message pumping between, raises the main form
        ' above other windows without leaving it pinned on top. This only runs when the main form
        ' is already visible.
        If _mainForm.Visible Then
            _mainForm.Visible = True
            _mainForm.TopMost = True
            Application.DoEvents()
            _mainForm.TopMost = False
            Application.DoEvents()
            _mainForm.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Settings are applied before the form is first drawn, so the stored size and position take
    ''' effect before the user sees the window.
    ''' </summary>
    Private Sub frmHelpReaderData_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ApplySettings()
        SetupMenuIcons()
        _mnuReturnToReaderWindow.Visible = True
    End Sub

    Private Sub frmHelpReader_MenuComplete(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MenuComplete
    End Sub

    ''' <summary>
    ''' Keeps a normal window at least 500 high and 611 wide, or the screen size minus 10 when the
    ''' screen is smaller; on a 480-pixel-high screen the height becomes 470. Setting Height or
    ''' Width raises Resize again, so the static flag makes those nested calls return at once
    ''' instead of recursing.
    ''' </summary>
    Private Sub frmHelpReader_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Static inResize As Boolean = False
        If Not inResize Then
            inResize = True
            Try
                If WindowState = FormWindowState.Normal Then
                    If Me.Height < 500 Then
                        If Screen.PrimaryScreen.Bounds.Height > 500 Then
                            Me.Height = 500
                        Else
                            Me.Height = Screen.PrimaryScreen.Bounds.Height - 10
                        End If
                    End If
                    If Me.Width < 611 Then
                        If Screen.PrimaryScreen.Bounds.Width > 611 Then
                            Me.Width = 611
                        Else
                            Me.Width = Screen.PrimaryScreen.Bounds.Width - 10
                        End If
                    End If
                    ' A window above or below all screens is pulled back to 1.
                    If Me.Top < SystemInformation.VirtualScreen.Top Or Me.Top > SystemInformation.VirtualScreen.Bottom Then
                        Me.Top = 1
                    End If
                    If Me.Left < SystemInformation.VirtualScreen.Left Or Me.Left > SystemInformation.VirtualScreen.Right Then
                        Me.Left = 1
                    End If
                End If
            Catch ex As Exception
                MsgBox("frmHelpReader_Resize failed error>" & ex.InnerException.ToString(), MsgBoxStyle.OkOnly)
            End Try
            inResize = False
        End If
    End Sub

    Private Sub frmHelpReaderData_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Activate()
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, where a user close is turned into a hide, so this item keeps the
    ''' tabs alive for the next ShowPDFFile.
    ''' </summary>
    Private Sub tsmClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmClose.Click
        DoClose(sender)
    End Sub

    ''' <summary>
    ''' Reads the default value of the HTTP open command in the classes root, lowercases it, removes
    ''' quotes and cuts everything after the last ".exe". For example a command of "C:\Apps\Web.exe"
    ''' --single "%1" becomes c:\apps\web.exe. Registry errors are not caught here; the key is still
    ''' closed in Finally, and the only caller shown wraps the call in its own Try.
    ''' </summary>
    Public Function GetDefaultBrowser() As String
        Dim browserPath As String = String.Empty
        Dim browserKey As Microsoft.Win32.RegistryKey = Nothing
        Dim quoteChar As String = """"
        Try
            browserKey = My.Computer.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)
            browserPath = browserKey.GetValue(Nothing).ToString().ToLower().Replace(quoteChar, "")
            If Not browserPath.EndsWith("exe") Then
                browserPath = browserPath.Substring(0, browserPath.LastIndexOf(".exe") + 4)
            End If
        Finally
            If browserKey IsNot Nothing Then
                browserKey.Close()
            End If
        End Try
        Return browserPath
    End Function

    ''' <summary>
    ''' Sends one line to the proxy: the trimmed info, then the trimmed user name, the CID and the
    ''' current local time as an eight-digit date and a six-digit 24-hour time separated by a space.
    ''' </summary>
    Public Sub AddToHelpLogFile(ByVal info As String)
        TELTANORNetBase.QSSXDSProxy.HelpLaunched(info.Trim() & " User:" & TELTANORNetBase.TELTANORClass.UserName.Trim() & " CID:" & TELTANORNetBase.TELTANORClass.CID & " When:" & String.Format("{0:yyyyMMdd HHmmss}", Now))
    End Sub

    ''' <summary>
    ''' Order matters: the file is checked first, then a new PDF control is created and the form
    ''' shown, then the tab limit is tested. The limit compares against more than 45 tab pages, so a
    ''' 46th tab can still be opened and only the next request is refused.
    ''' </summary>
    Public Sub ShowPDFFile(ByVal filename As String, ByVal foldername As String, Optional ByVal nameddest As String = "")
        If Not CheckGoodPDF(Path.Combine(foldername, filename)) Then
            MessageBox.Show("PDF seems to have file corruption.  This may have occurred during the download.  Try downloading and opening the file again." & vbCrLf & vbCrLf, "Open PDF File", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore", 600, Nothing, ContentAlignment.TopLeft)
            Exit Sub
        End If
        If modGlobal.__Adobe_Found Then
            Try
                ' A new control per call means each tab owns its own control; a failed creation
                ' leaves the field holding the previous control.
                AcroPDFPage = New LorroZo.GUI.Controls.QSSPDFControl()
            Catch ex As Exception
            End Try
            ShowForm(Nothing)
        End If
        Application.DoEvents()
        If TabControl1.Controls.Count > 45 Then
            MessageBox.Show("Maximum number of PDF's open.  Please close a PDF before opening another." & vbCrLf & vbCrLf & vbCrLf & vbCrLf, "Open PDF File - Maximum open", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore", 600, Nothing, ContentAlignment.TopLeft)
            Exit Sub
        End If
        If filename <> "" AndAlso filename <> Nothing Then
            ' Without a PDF reader the user is offered a browser download page and no tab is
            ' created.
            If Not modGlobal.__Adobe_Found Then
                If MsgBox("Unable to Locate Adobe Reader.  Adobe Reader is required to open PDF files. " & vbCrLf & vbCrLf & "Would you like to go to the Adobe Reader Download site?", MsgBoxStyle.YesNo, "Open PDF requires Adobe Reader") = MsgBoxResult.Yes Then
                    Try
                        Dim browserProcess As New Process()
                        browserProcess.StartInfo.FileName = GetDefaultBrowser()
                        browserProcess.StartInfo.Arguments = "http://get.adobe.com/reader/"
                        browserProcess.Start()
                    Catch ex As Exception
                    End Try
                End If
                Exit Sub
            End If
            ' The tab is added and selected before the control is configured. The control name set
            ' below is what the page navigation handlers search for, and the lowercased file name
            ' without extension used as the tab text is what LoadKeyJumpList matches against tag
            ' IDs; for Guide.PDF the tab reads guide.
            Dim pdfTab As New TabPage()
            TabControl1.TabPages.Add(pdfTab)
            pdfTab.Controls.Add(CType(AcroPDFPage, Control))
            pdfTab.Text = Path.GetFileNameWithoutExtension(filename).ToLower()
            TabControl1.SelectedTab = pdfTab
            Try
                AcroPDFPage.Name = "AcroPDFPage"
                AcroPDFPage.Dock = DockStyle.Fill
                AcroPDFPage.src = Path.Combine(foldername, filename)
            Catch ex As Exception
            End Try
            ' A non-blank named destination is tried; otherwise the document starts on its first
            ' page. Both are logged below in the same form the key-jump handler uses.
            If nameddest.Trim().Length > 0 Then
                Try
                    AcroPDFPage.setNamedDest(nameddest)
                Catch ex As Exception
                End Try
            Else
                AcroPDFPage.gotoFirstPage()
            End If
            _mnuReturnToReaderWindow.Visible = True
            AcroPDFPage.setShowToolbar(True)
            AcroPDFPage.Focus()
            Application.DoEvents()
            ' Logging failures are swallowed so that a proxy error never keeps the document from
            ' being shown.
            Try
                If nameddest.Trim().Length > 0 Then
                    AddToHelpLogFile("ShowPDF Name:" & Path.GetFileNameWithoutExtension(filename).Trim() & " NamedDest:" & nameddest.Trim())
                Else
                    AddToHelpLogFile("ShowPDF Name:" & Path.GetFileNameWithoutExtension(filename).Trim())
                End If
            Catch ex As Exception
            End Try
        End If
        ' Runs even when no file name was given, so the combo reflects whatever tab is selected.
        ' The TopMost on and off pair brings this window forward, and a window left of the screen
        ' edge is pulled to x 1.
        LoadKeyJumpList()
        WindowState = FormWindowState.Normal
        MyBase.Show()
        Me.Focus()
        Application.DoEvents()
        TopMost = True
        TopMost = False
        If Me.Left < 1 Then
            Me.Left = 1
        End If
        Application.DoEvents()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the file read-only, concatenates text lines until more than 50 characters are gathered
    ''' or the stream ends, and reports whether "%PDF" appears in that text. A missing or unreadable
    ''' file returns False; read errors leave whatever header was gathered and are otherwise
    ''' ignored. Both reader and stream are closed before the test.
    ''' </summary>
    Private Function CheckGoodPDF(ByVal filename As String) As Boolean
        Dim fileHeader As String = ""
        Dim pdfStream As FileStream
        Dim pdfReader As StreamReader
        Try
            pdfStream = New FileStream(filename, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Return False
        End Try
        Try
            pdfReader = New StreamReader(pdfStream)
        Catch ex As Exception
            Return False
        End Try
        Try
            Do While Not pdfReader.EndOfStream
                fileHeader &= pdfReader.ReadLine().ToString()
                If fileHeader.Length > 50 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        Try
            pdfReader.Close()
        Catch ex As Exception
        End Try
        Try
            pdfStream.Close()
        Catch ex As Exception
        End Try
        If fileHeader.Contains("%PDF") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both DoClose and this method end in Close, which goes through FormClosing.
    ''' </summary>
    Private Sub CloseForm(ByVal caller As Object)
        Close()
    End Sub

    ''' <summary>
    ''' Prints this form through the shared printer helper with both flags set.
    ''' </summary>
    Private Sub PrintForm()
        TELTANORNetBase.TELTANORFormPrinter.PrintForm(Me, True, True)
    End Sub

    ''' <summary>
    ''' Icons are fetched by name from the shared icon store and converted to bitmaps for the tool
    ''' strip.
    ''' </summary>
    Private Sub SetupMenuIcons()
        tsmPrint.ToolTipText = "Print this Form"
        tsmPrint.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoPRINTSCREEN24").ToBitmap()
        tsmClose.ToolTipText = "Close this Form"
        tsmClose.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap()
    End Sub

    ''' <summary>
    ''' Pumping messages after Show lets the window paint before the caller loads a document into
    ''' it.
    ''' </summary>
    Public Sub ShowForm(ByVal caller As Object)
        MyBase.Show()
        Application.DoEvents()
    End Sub

    Private Sub DoClose(ByVal sender As Object)
        CloseForm(sender)
    End Sub

    ''' <summary>
    ''' Each value is queued under the GENERAL section with a lowercased key, and UpdateSettings is
    ''' called last to commit the queue. The -top key holds Location.X and the -left key holds
    ''' Location.Y; ApplySettings reads them back into the same coordinates, so the pair
    ''' round-trips.
    ''' </summary>
    Private Sub SaveSettings()
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmHelpReader-HEIGHT".ToLower(), Me.Height.ToString(), "PDFReader Form - Height", False)
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmHelpReader-WIDTH".ToLower(), Me.Width.ToString(), "PDFReader Form - Width", False)
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmHelpReader-TOP".ToLower(), Location.X.ToString(), "PDFReader Form - Top", False)
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmHelpReader-LEFT".ToLower(), Location.Y.ToString(), "PDFReader Form - Left", False)
        TELTANORNetBase.QSSXDSProxy.UpdateSettings()
    End Sub

    ''' <summary>
    ''' Stored size defaults to 500 by 600 and is then held to the same minimums as Resize, so a
    ''' default width of 600 becomes 611 on screens wider than that. A stored value that is not
    ''' numeric makes CInt throw, which shows the message and leaves the form's current size and
    ''' location.
    ''' </summary>
    Private Sub ApplySettings()
        Try
            Me.Height = CInt(TELTANORNetBase.QSSXDSProxy.SettingValue("GENERAL", "frmHelpReader-HEIGHT".ToLower(), "500"))
            Me.Width = CInt(TELTANORNetBase.QSSXDSProxy.SettingValue("GENERAL", "frmHelpReader-WIDTH".ToLower(), "600"))
            If Me.Height < 500 Then
                If Screen.PrimaryScreen.Bounds.Height > 500 Then
                    Me.Height = 500
                Else
                    Me.Height = Screen.PrimaryScreen.Bounds.Height - 10
                End If
            End If
            If Me.Width < 611 Then
                If Screen.PrimaryScreen.Bounds.Width > 611 Then
                    Me.Width = 611
                Else
                    Me.Width = Screen.PrimaryScreen.Bounds.Width - 10
                End If
            End If
            Dim formLocation As New Point
            formLocation.X = CInt(TELTANORNetBase.QSSXDSProxy.SettingValue("GENERAL", "frmHelpReader-TOP".ToLower(), "0"))
            ' X is kept only if it is between 1 and both the form width and the screen width.
            ' With width 611, a stored 620 becomes 0.
            If Me.Width - formLocation.X < 0 Or formLocation.X < 1 Or formLocation.X > Screen.PrimaryScreen.Bounds.Width Then
                formLocation.X = 0
            End If
            formLocation.Y = CInt(TELTANORNetBase.QSSXDSProxy.SettingValue("GENERAL", "frmHelpReader-LEFT".ToLower(), "0"))
            ' Y is kept only if it is between 0 and both the form height and the screen height.
            If Me.Height - formLocation.Y < 0 Or formLocation.Y < 0 Or formLocation.Y > Screen.PrimaryScreen.Bounds.Height Then
                formLocation.Y = 0
            End If
            Location = formLocation
        Catch ex As Exception
            MsgBox("frmHelpReader ApplySettings failed error>" & ex.Message.ToString(), MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the control named AcroPDFPage in the selected tab, makes it the shared current control
    ''' and moves it. With no tabs the selected index is -1, the lookup throws and the click does
    ''' nothing; the other three page handlers work the same way.
    ''' </summary>
    Private Sub tsmFirstPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmFirstPage.Click
        Try
            For Each pageControl As Control In TabControl1.TabPages(TabControl1.SelectedIndex).Controls
                If pageControl.Name = "AcroPDFPage" Then
                    AcroPDFPage = CType(pageControl, LorroZo.GUI.Controls.QSSPDFControl)
                    AcroPDFPage.gotoFirstPage()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmPreviousPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmPreviousPage.Click
        Try
            For Each pageControl As Control In TabControl1.TabPages(TabControl1.SelectedIndex).Controls
                If pageControl.Name = "AcroPDFPage" Then
                    AcroPDFPage = CType(pageControl, LorroZo.GUI.Controls.QSSPDFControl)
                    AcroPDFPage.gotoPreviousPage()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmNextPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmNextPage.Click
        Try
            For Each pageControl As Control In TabControl1.TabPages(TabControl1.SelectedIndex).Controls
                If pageControl.Name = "AcroPDFPage" Then
                    AcroPDFPage = CType(pageControl, LorroZo.GUI.Controls.QSSPDFControl)
                    AcroPDFPage.gotoNextPage()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmLastPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmLastPage.Click
        Try
            For Each pageControl As Control In TabControl1.TabPages(TabControl1.SelectedIndex).Controls
                If pageControl.Name = "AcroPDFPage" Then
                    AcroPDFPage = CType(pageControl, LorroZo.GUI.Controls.QSSPDFControl)
                    AcroPDFPage.gotoLastPage()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A mouse-up with any button first selects the tab under the pointer, so the context menu acts
    ''' on that tab. The menu is built and shown only on the first right-click; after that it stays
    ''' attached through the ContextMenu property, which shows it on later right-clicks.
    ''' </summary>
    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TabControl1.MouseUp
        For pageIndex As Integer = 0 To TabControl1.TabCount - 1
            If TabControl1.GetTabRect(pageIndex).Contains(e.Location) Then
                TabControl1.SelectedIndex = pageIndex
                Exit For
            End If
        Next
        If e.Button = MouseButtons.Right And TabControl1.ContextMenu Is Nothing Then
            Dim pdfMenu As New ContextMenu()
            Dim closeItem As New MenuItem("&Close PDF")
            AddHandler closeItem.Click, AddressOf PDFContextMenuHandler
            pdfMenu.MenuItems.Add(closeItem)
            TabControl1.ContextMenu = pdfMenu
            TabControl1.ContextMenu.Show(TabControl1, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the item text, which must match the text given to the item in
    ''' TabControl1_MouseUp. A first child control whose product name is AxAcroPDFLib is disposed
    ''' before its tab is removed; when the last tab goes, the form and return menu are hidden and
    ''' the main form is brought forward.
    ''' </summary>
    Private Sub PDFContextMenuHandler(ByVal Sender As Object, ByVal e As EventArgs)
        Dim clickedItem As MenuItem = CType(Sender, MenuItem)
        Application.DoEvents()
        Select Case clickedItem.Text
            Case "&Close PDF"
                If TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0).ProductName = "AxAcroPDFLib" Then
                    Try
                        TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0).Dispose()
                    Catch ex As Exception
                    End Try
                End If
                Try
                    TabControl1.Controls.Remove(TabControl1.TabPages(TabControl1.SelectedIndex))
                Catch ex As Exception
                End Try
                If TabControl1.Controls.Count < 1 Then
                    tscbKeyJump.Visible = False
                    Me.Hide()
                    _mnuReturnToReaderWindow.Visible = False
                    Application.DoEvents()
                    If _mainForm.Visible Then
                        _mainForm.Visible = True
                        _mainForm.TopMost = True
                        Application.DoEvents()
                        _mainForm.TopMost = False
                        Application.DoEvents()
                        _mainForm.Focus()
                    End If
                End If
        End Select
    End Sub

    Private Sub tsmMainWindow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmMainWindow.Click
        Try
            _mainForm.Visible = True
            _mainForm.TopMost = True
            Application.DoEvents()
            _mainForm.TopMost = False
            Application.DoEvents()
            _mainForm.Focus()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the selected tab the same way as the context menu and hides the key-jump combo. When
    ''' no tabs remain, including when there were none to begin with, the window hides and the main
    ''' form comes forward.
    ''' </summary>
    Private Sub tsmCloseCurrent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmCloseCurrent.Click
        Try
            If TabControl1.Controls.Count > 0 Then
                If TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0).ProductName = "AxAcroPDFLib" Then
                    Try
                        TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0).Dispose()
                    Catch ex As Exception
                    End Try
                End If
                Try
                    TabControl1.Controls.Remove(TabControl1.TabPages(TabControl1.SelectedIndex))
                Catch ex As Exception
                End Try
                tscbKeyJump.Visible = False
            End If
        Catch ex As Exception
        End Try
        If TabControl1.Controls.Count < 1 Then
            Me.Hide()
            _mnuReturnToReaderWindow.Visible = False
            Application.DoEvents()
            If _mainForm.Visible Then
                _mainForm.Visible = True
                _mainForm.TopMost = True
                Application.DoEvents()
                _mainForm.TopMost = False
                Application.DoEvents()
                _mainForm.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The window and return menu are hidden before any tab is removed. Each pass removes tabs
    ''' while iterating the same collection, so passes repeat until it is empty or 1000 passes have
    ''' run, and two more single passes follow; passCount starts at 1 and the loop exits once it
    ''' passes 1000.
    ''' </summary>
    Private Sub tsmCloseAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmCloseAll.Click
        tscbKeyJump.Visible = False
        Me.Hide()
        _mnuReturnToReaderWindow.Visible = False
        Application.DoEvents()
        Dim passCount As Integer
        If TabControl1.Controls.Count > 0 Then
            passCount = 1
            Do While TabControl1.Controls.Count <> 0
                For Each pdfTab As Control In TabControl1.Controls
                    Try
                        Try
                            If pdfTab.Controls(0).ProductName = "AxAcroPDFLib" Then
                                pdfTab.Controls(0).Dispose()
                            End If
                        Catch ex As Exception
                        End Try
                        TabControl1.Controls.Remove(pdfTab)
                    Catch ex As Exception
                    End Try
                Next
                passCount = passCount + 1
                If passCount > 1000 Then
                    Exit Do
                End If
            Loop
            For Each pdfTab As Control In TabControl1.Controls
                Try
                    Try
                        If pdfTab.Controls(0).ProductName = "AxAcroPDFLib" Then
                            pdfTab.Controls(0).Dispose()
                        End If
                    Catch ex As Exception
                    End Try
                    TabControl1.Controls.Remove(pdfTab)
                Catch ex As Exception
                End Try
            Next
            For Each pdfTab As Control In TabControl1.Controls
                Try
                    Try
                        If pdfTab.Controls(0).ProductName = "AxAcroPDFLib" Then
                            pdfTab.Controls(0).Dispose()
                        End If
                    Catch ex As Exception
                    End Try
                    TabControl1.Controls.Remove(pdfTab)
                Catch ex As Exception
                End Try
            Next
        End If
        If _mainForm.Visible Then
            _mainForm.Visible = True
            _mainForm.TopMost = True
            Application.DoEvents()
            _mainForm.TopMost = False
            Application.DoEvents()
            _mainForm.Focus()
        End If
    End Sub

    Private Sub ShowAllAdobeReaderHotKeysToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowAllAdobeReaderHotKeysToolStripMenuItem.Click
        MessageBox.Show("Home = go to First Page" & vbCrLf &
                        "Page Up = go to Previous Page" & vbCrLf &
                        "Page Down = go to Next Page" & vbCrLf &
                        "End = go to Last Page" & vbCrLf &
                        "Alt + Left Arrow = go to previous view" & vbCrLf &
                        "Alt + Right Arrow = go to next view" & vbCrLf &
                        "Ctrl + Shift + Page Up = first page" & vbCrLf &
                        "Ctrl + Shift + Page Down = last page" & vbCrLf &
                        vbCrLf &
                        "Ctrl + Shift + F = search query" & vbCrLf &
                        "Ctrl + G = find again" & vbCrLf &
                        "Ctrl + Shift + G = search results" & vbCrLf &
                        vbCrLf &
                        "Ctrl + L = full screen" & vbCrLf &
                        "Ctrl + M = zoom to" & vbCrLf &
                        "Ctrl + N = go to page (insert number in box)" & vbCrLf &
                        "Ctrl + + = zoom in" & vbCrLf &
                        "Ctrl + - = zoom out" & vbCrLf &
                        "Ctrl + 0 = fit in window" & vbCrLf &
                        "Ctrl + 1 = actual size" & vbCrLf &
                        "Ctrl + 2 = fit width" & vbCrLf &
                        "Ctrl + 3 = fit visible" & vbCrLf &
                        vbCrLf &
                        "Ctrl + A = select all" & vbCrLf &
                        "Ctrl + Shift + A = deselect all" & vbCrLf &
                        "Ctrl + Shift + P = page setup" & vbCrLf &
                        "Ctrl + Shift + W = search word assistant" & vbCrLf &
                        "Ctrl + Shift + X = search select indexes" & vbCrLf &
                        "Ctrl + Shift + + = rotate clockwise" & vbCrLf &
                        "Ctrl + Shift + - = rotate counterclockwise" & vbCrLf &
                        "Ctrl(+4 = reflow)" & vbCrLf &
                        "F4 = thumbnails" & vbCrLf &
                        "F5 = bookmarks" & vbCrLf &
                        "F8 = hide toolbars" & vbCrLf &
                        "F9 = hide menu bar" & vbCrLf, "Adobe Reader Hot Keys", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore", 0, Nothing, ContentAlignment.TopLeft)
    End Sub

    ''' <summary>
    ''' Switching tabs rebuilds the key-jump list for the newly selected document.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.TabCount > 0 Then
            LoadKeyJumpList()
        End If
    End Sub

    Private Sub TabControl1_TabIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.TabIndexChanged
        If TabControl1.TabCount > 0 Then
            LoadKeyJumpList()
        End If
    End Sub

    ''' <summary>
    ''' Collects the shared tags whose ID equals the selected tab's text ignoring case. Each row
    ''' keeps the FullTag as the value and shows the lowercased tag with its type in parentheses, so
    ''' a tag Setup of type Chapter shows as setup (chapter). The combo is hidden first and shown
    ''' only when at least one tag matched. Visible is set after binding, and the selection handler
    ''' acts only while the combo is visible, so selection changes raised during binding do not
    ''' navigate.
    ''' </summary>
    Private Sub LoadKeyJumpList()
        Dim documentName As String = TabControl1.SelectedTab.Text
        Dim tagFound As Boolean = False
        tscbKeyJump.Visible = False
        Dim tagTable As New DataTable()
        tagTable.Columns.Add("FullTag")
        tagTable.Columns.Add("Tag")
        Try
            Dim tagRow As DataRow
            For tagIndex As Integer = 0 To modGlobal._HELPPTAG.Count
                If modGlobal._HELPPTAG(tagIndex).ID.ToLower() = documentName.ToLower() Then
                    tagRow = tagTable.NewRow()
                    tagRow(0) = modGlobal._HELPPTAG(tagIndex).FullTag
                    tagRow(1) = modGlobal._HELPPTAG(tagIndex).Tag.ToLower() & " (" & modGlobal._HELPPTAG(tagIndex).TagType.ToLower() & ")"
                    tagTable.Rows.Add(tagRow)
                    tagFound = True
                End If
            Next
        Catch ex As Exception
        End Try
        Try
            If tagFound Then
                ' A copy of the table is bound, so the local table is not the one the combo holds.
                tscbKeyJump.ComboBox.DataSource = tagTable.Copy()
                tscbKeyJump.ComboBox.DisplayMember = "Tag"
                tscbKeyJump.ComboBox.ValueMember = "FullTag"
                tscbKeyJump.Visible = True
                tscbKeyJump.Text = "Jump to Key..."
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes the FullTag from the chosen row, sends the selected tab's first control to that named
    ''' destination and logs the jump with the file name read from the control's src. Any failure,
    ''' such as no selection or a tab whose first control is not the PDF control, is swallowed.
    ''' </summary>
    Private Sub tscbKeyJump_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tscbKeyJump.SelectedIndexChanged
        If tscbKeyJump.Visible Then
            Try
                If TabControl1.Controls.Count > 0 Then
                    Try
                        Dim selectedKey As DataRowView = CType(tscbKeyJump.SelectedItem, DataRowView)
                        Dim pdfPage As Object = CType(TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0), LorroZo.GUI.Controls.QSSPDFControl)
                        pdfPage.setNamedDest(selectedKey.Row.ItemArray(0).ToString())
                        AddToHelpLogFile("ShowPDF Name:" & Path.GetFileNameWithoutExtension(CStr(pdfPage.src)).Trim() & " NamedDest:" & selectedKey.Row.ItemArray(0).ToString().Trim())
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
