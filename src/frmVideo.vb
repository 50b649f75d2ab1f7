' Plays a document's video in a WebBrowser control that is created in code rather than by the
' designer. The one-argument constructor stores the main form and adds the browser, and Load then
' restores the saved size and position with minimum sizes enforced. Resize keeps those minimums
' and refits the browser to the window. ShowVideo navigates to the document's file location, sets
' the title, logs the launch and raises the window above others until TimerTopMost ticks. A close
' by the user saves settings, blanks the page and hides the form, so the same instance can be
' reused.
Imports LorroZo.TELTANORNetBase

Public Class frmVideo
    ''' <summary>
    ''' Set only by the one-argument constructor; it is raised to the front after a user close and
    ''' by the main-window menu item.
    ''' </summary>
    Private _mainForm As Form
    ''' <summary>
    ''' Built in AddWebBrowserControl, so it stays Nothing if the form is created with the
    ''' parameterless constructor.
    ''' </summary>
    Private WebBrowser1 As System.Windows.Forms.WebBrowser

    ''' <summary>
    ''' Settings are saved for every close reason, before the check that decides between hiding and
    ''' really closing.
    ''' </summary>
    Private Sub frmVideo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            SaveSettings()
            Try
                ' Unloading the page has its own Try so that a browser error cannot skip the hide
                ' below.
                WebBrowser1.Navigate("about:blank")
            Catch ex2 As Exception

            End Try
            ' A close by the user is cancelled and the form is only hidden, so the same instance
            ' (and its browser) can be shown again through ShowVideo. An application exit or
            ' shutdown closes it.
            If e.CloseReason <> CloseReason.UserClosing Then Return
            e.Cancel = True
            ' Lets pending window messages run before the form is hidden.
            Application.DoEvents()     
            Me.Hide()
            ' Turning TopMost on and then off brings the main form to the front without leaving it
            ' always on top.
            If (_mainForm.Visible = True) Then
                _mainForm.Visible = True
                _mainForm.TopMost = True
                Application.DoEvents()
                _mainForm.TopMost = False
                Application.DoEvents()
                _mainForm.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmVideo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
           
            ' ApplySettings runs first and reports its own errors; anything else thrown here is
            ' swallowed.
            ApplySettings()
            SetupMenuIcons()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmVideo_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Changing Height, Width, Top or Left below raises Resize again, and this static flag
        ' makes those nested calls return at once.
        Static Busy As Boolean = False

        If Busy Then Exit Sub
        Busy = True

        Try
            If Me.Visible = True Then
                If Me.WindowState = FormWindowState.Normal Then
                    ' For example, a height of 600 becomes 763 on a 1080-pixel screen and 710 on a
                    ' 720-pixel screen.
                    If Me.Height < 763 Then
                        If Screen.PrimaryScreen.Bounds.Height > 763 Then
                            Me.Height = 763
                        Else
                            Me.Height = Screen.PrimaryScreen.Bounds.Height - 10
                        End If
                    End If
                    If Me.Width < 1020 Then
                        If Screen.PrimaryScreen.Bounds.Width > 1020 Then
                            Me.Width = 1020
                        Else
                            Me.Width = Screen.PrimaryScreen.Bounds.Width - 10
                        End If
                    End If
                    ' This keeps the top-left corner within the bounds of all screens.
                    If Me.Top < SystemInformation.VirtualScreen.Top Or Me.Top > SystemInformation.VirtualScreen.Bottom Then
                        Me.Top = 1
                    End If
                    If Me.Left < SystemInformation.VirtualScreen.Left Or Me.Left > SystemInformation.VirtualScreen.Right Then
                        Me.Left = 1
                    End If
                End If
                ' Unlike the clamping above, this runs in every window state while the form is
                ' visible.
                CoreRoutines.ValidateFormSizing(Me, 1058, 763, 0, 0, -1, -1, -1, -1)
                ' Leaves room for the menu plus 42 pixels, replacing the initial size that
                ' AddWebBrowserControl set with 20.
                WebBrowser1.Size = New System.Drawing.Size((Me.Width - 5), (Me.Height - Me.mnuMain.Height - 42))

            End If
        Catch ex As Exception
            MsgBox("frmvideo resize failed error>" & ex.Message)
        End Try
        ' Reset after the Try so that an error cannot block every later resize.
        Busy = False
    End Sub

    Private Sub frmVideo_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Me.Activate()
    End Sub
    Private Sub tsmClose_Click(sender As Object, e As System.EventArgs) Handles tsmClose.Click
        DoClose(sender)
    End Sub

    ''' <summary>
    ''' Returns True only when the browser was created and added to Controls; on error it shows a
    ''' message and returns False.
    ''' </summary>
    Private Function AddWebBrowserControl() As Boolean
        AddWebBrowserControl = False
        Try
            Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
            With Me.WebBrowser1
                .Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                .Dock = Windows.Forms.DockStyle.Bottom
                ' The browser's context menu and keyboard shortcuts are turned off.
                .IsWebBrowserContextMenuEnabled = False
                .Location = New System.Drawing.Point(0, 28)
                .MinimumSize = New System.Drawing.Size(20, 20)
                .Name = "Webpage"
                .Size = New System.Drawing.Size(Me.Width - 5, Me.Height - Me.mnuMain.Height - 20)
                .WebBrowserShortcutsEnabled = False
            End With

            ' -- Add it to the form (!)
            Me.Controls.Add(Me.WebBrowser1)
            AddWebBrowserControl = True
        Catch ex As Exception
            MsgBox("frmvideo addwebbrowser error ex>" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string when encoding throws.
    ''' </summary>
    Public Function WEBUrlEncode(ByVal URL_IN As String) As String
        WEBUrlEncode = ""
        Try
            WEBUrlEncode = System.Web.HttpUtility.UrlEncode(URL_IN)
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' The loading steps run only for a non-empty FileLocation, since VB treats a String compared
    ''' with Nothing as empty; the window is shown either way. Each step has its own Try so that one
    ''' failure still lets the rest run.
    ''' </summary>
    Public Sub ShowVideo(ByVal DocInfo As clsDocument)
        If DocInfo.FileLocation <> "" AndAlso DocInfo.FileLocation <> Nothing Then
            Try
                ShowForm(Nothing)
                Application.DoEvents()
            Catch ex As Exception
                MsgBox("Frmvideo showvideo - error show form ex>" & ex.Message)
            End Try


            Try
                WebBrowser1.Navigate(DocInfo.FileLocation)
            Catch ex As Exception
                MsgBox("Frmvideo showvideo - error setting web browser ex>" & ex.Message)
            End Try

            Try
                WebBrowser1.Navigate(DocInfo.FileLocation)
            Catch ex As Exception
                MsgBox("Frmvideo showvideo - error setting web browser ex>" & ex.Message)
            End Try

            Try
                ' The title shows the document's MY_ID and ShortDesc.
                Me.Text = "IXSARIX Video Viewer - " & DocInfo.MY_ID & ": " & DocInfo.ShortDesc
                WebBrowser1.Focus()
            Catch ex As Exception
                MsgBox("Frmvideo showvideo - error web browser text/focus ex>" & ex.Message)
            End Try

            Try
                Application.DoEvents()
                AddToHelpLogFile("ShowVideo VideoID:" & DocInfo.MY_ID & "  Short Desc:" & DocInfo.ShortDesc)
            Catch ex As Exception
                MsgBox("Frmvideo showvideo - error adding log")
            End Try
        End If

        'Now show the window - topmost for a few seconds, then readjust positon as needed
        Try
            ' Restores the window from a minimized or maximized state, then keeps it on top until
            ' TimerTopMost_Tick clears TopMost; Left is kept at 1 or more.
            Me.WindowState = FormWindowState.Normal
            Me.Show()
            Me.Focus()
            Application.DoEvents()
            Me.TopMost = True
            Me.TimerTopMost.Enabled = True
            If Me.Left < 1 Then
                Me.Left = 1
            End If
            Application.DoEvents()
        Catch ex As Exception
            MsgBox("Frmvideo showvideo - error showing screen")
        End Try

    End Sub

    ''' <summary>
    ''' Sends the trimmed text followed by the user name, CID and a yyyyMMdd HHmmss timestamp to the
    ''' HelpLaunched call.
    ''' </summary>
    Public Sub AddToHelpLogFile(ByVal info As String)
        LorroZo.TELTANORNetBase.QSSXDSProxy.HelpLaunched(info.Trim + " User:" + TELTANORNetBase.TELTANORClass.UserName.Trim + " CID:" + TELTANORNetBase.TELTANORClass.CID + " When:" + String.Format("{0:yyyyMMdd HHmmss}", Now))
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which for a user close hides the form instead of disposing it.
    ''' </summary>
    Private Sub CloseForm(ByVal caller As Object)
        Me.Close()
    End Sub
    Private Sub PrintForm()
        TELTANORNetBase.TELTANORFormPrinter.PrintForm(Me, True, True)

    End Sub

    ''' <summary>
    ''' Icons are looked up by name and converted to bitmaps for the menu items.
    ''' </summary>
    Private Sub SetupMenuIcons()
        tsmPrint.ToolTipText = "Print this Form"
        tsmPrint.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoPRINTSCREEN24").ToBitmap
        tsmClose.ToolTipText = "Close this Form"
        tsmClose.Image = TELTANORNetBase.TELTANORGlobal.GetTELTANORIcon("icoEXITS24").ToBitmap
    End Sub

    ''' <summary>
    ''' The caller argument is not used.
    ''' </summary>
    Public Sub ShowForm(ByVal caller As Object)
        Me.Show()
        Application.DoEvents()
    End Sub

    Private Sub DoClose(ByVal sender As Object)
        CloseForm(sender)
    End Sub

    ''' <summary>
    ''' Queues four values with AddSettingsUpdate and then commits them with UpdateSettings; the
    ''' keys are lower-cased just as ApplySettings reads them.
    ''' </summary>
    Private Sub SaveSettings()
        'Save this objects settings to the settings db
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmVideo-HEIGHT".ToLower, Me.Height.ToString, "VideoViewer Form - Height", False)
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmVideo-WIDTH".ToLower, Me.Width.ToString, "VideoViewer Form - Width", False)
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmVideo-TOP".ToLower, Me.Location.X.ToString, "VideoViewer Form - Top", False)
        TELTANORNetBase.QSSXDSProxy.AddSettingsUpdate("GENERAL", "frmVideo-LEFT".ToLower, Me.Location.Y.ToString, "VideoViewer Form - Left", False)
        TELTANORNetBase.QSSXDSProxy.UpdateSettings()
    End Sub

    Private Sub ApplySettings()
        'Read the settings db and apply the settings
        Try
            ' The defaults of 500 and 600 apply when nothing is stored, and the minimums below
            ' then raise them. A stored value that CInt cannot convert throws, and the remaining
            ' settings are skipped.
            Me.Height = CInt(QSSXDSProxy.SettingValue("GENERAL", "frmVideo-HEIGHT".ToLower, "500"))
            Me.Width = CInt(QSSXDSProxy.SettingValue("GENERAL", "frmVideo-WIDTH".ToLower, "600"))
            If Me.Height < 763 Then
                If Screen.PrimaryScreen.Bounds.Height > 763 Then
                    Me.Height = 763
                Else
                    Me.Height = Screen.PrimaryScreen.Bounds.Height - 10
                End If
            End If
            If Me.Width < 1020 Then
                If Screen.PrimaryScreen.Bounds.Width > 1020 Then
                    Me.Width = 1020
                Else
                    Me.Width = Screen.PrimaryScreen.Bounds.Width - 10
                End If
            End If
            Dim pt As New Point
            ' X is reset to 0 when it is below 1, past the primary screen's width or larger than
            ' the form's width. For example, a width of 1020 with X 1500 gives -480, so X becomes
            ' 0.
            pt.X = CInt(QSSXDSProxy.SettingValue("GENERAL", "frmVideo-TOP".ToLower, "0"))
            If Me.Width - pt.X < 0 Or pt.X < 1 Or pt.X > Screen.PrimaryScreen.Bounds.Width Then
                pt.X = 0
            End If
            pt.Y = CInt(QSSXDSProxy.SettingValue("GENERAL", "frmVideo-LEFT".ToLower, "0"))
            ' Y allows 0 but otherwise follows the same rules as X, using the height.
            If Me.Height - pt.Y < 0 Or pt.Y < 0 Or pt.Y > Screen.PrimaryScreen.Bounds.Height Then
                pt.Y = 0
            End If
            Me.Location = pt
        Catch ex As Exception
            MsgBox("frmvideo applysettings failed error>" & ex.Message.ToString)
        End Try
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keeps the form hidden while the browser is added; a failure is reported but the form is
    ''' still created.
    ''' </summary>
    Public Sub New(ByVal theMainForm As Form)
        Me.New()
        _mainForm = theMainForm
        Try
            Me.Visible = False
            If AddWebBrowserControl() = False Then
                MsgBox("Could't add webbrowser")
            End If
        Catch ex As Exception
            MsgBox("frmvideo error in new ex>" & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Shows and raises the main form whether or not it was visible.
    ''' </summary>
    Private Sub tsmMainWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMainWindow.Click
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
    ''' A one-shot timer that ends the always-on-top period ShowVideo starts.
    ''' </summary>
    Private Sub TimerTopMost_Tick(sender As Object, e As EventArgs) Handles TimerTopMost.Tick
        Me.TimerTopMost.Enabled = False
        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' Only explains the player's own full-screen button; the form does nothing else here.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        MsgBox("The video player has a 'Full Screen' button at the bottom right of the screen.  Click it to make the video playback Full Screen.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Video Playback")
    End Sub

    ''' <summary>
    ''' Prints this form with the same call that PrintForm uses.
    ''' </summary>
    Private Sub tsmPrint_Click(sender As Object, e As EventArgs) Handles tsmPrint.Click
        TELTANORNetBase.TELTANORFormPrinter.PrintForm(Me, True, True)
    End Sub
End Class
