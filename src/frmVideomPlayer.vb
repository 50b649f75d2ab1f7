' Hosts an external command-line video player inside a form, drawing its picture in picboxVideo
' and driving it in slave mode through its standard input. PlayVideo or the file picker calls
' StartPlayVideo, which kills any earlier player, builds the argument line and starts a new
' process. The process's output and error lines pass through WriteStatusLog into a log file and
' into SetPositionInfo, which updates the position bar and the status text. A timer polls the
' position, and the last reported time is kept in NextRestartTimePoint. When the player exits or
' reports a partial file, RestartVideo relaunches it from that time up to a limit, while an empty
' restart point means stop. Size, position and volume are saved on close and reapplied on load.
Imports LorroZo.TELTANORNetBase
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Xaml
Imports LorroZo.TELTANORNetBase.QSSXDSProxy
Imports LorroZo.TELTANORNetBase.TELTANORClass

''' <summary>
''' The text of btnStartPauseResume doubles as the play state: Pause while playing, Resume while
''' paused and Start while stopped, and several handlers branch on it.
''' </summary>
Public Class frmVideomPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opened on Load and overwriting any earlier log, with AutoFlush on so lines reach disk at
    ''' once; it is Nothing until Load, so earlier writes are skipped or swallowed.
    ''' </summary>
    Private _ProcessStatusLogFile As System.IO.StreamWriter
    ''' <summary>
    ''' Form raised to the front when this one is hidden; it is Nothing when the parameterless
    ''' constructor is used, and the calls on it then fail inside their Try blocks and are ignored.
    ''' </summary>
    Private _mainForm As System.Windows.Forms.Form
    ''' <summary>
    ''' Raised by btnChangeTimeIndex with the index given to the last PlayVideo call, after
    ''' PauseClicked has toggled the play state.
    ''' </summary>
    Public Event ChangeTimeIndex(ByVal VideoIndex As Integer)
    ''' <summary>
    ''' Declared WithEvents, so the Handles handlers below follow whichever process is assigned
    ''' here, while ProcessOutputHandler and ProcessErrorHandler are attached with AddHandler; each
    ''' error line therefore reaches both ProcessErrorHandler and
    ''' _vidPlay_Process_ErrorDataReceived.
    ''' </summary>
    Private WithEvents _vidPlay_Process As Process = Nothing
    ''' <summary>
    ''' When False, status lines are not written to the log, but WriteErrorLog still writes error
    ''' lines.
    ''' </summary>
    Private WriteLogFile As Boolean = False
    ''' <summary>
    ''' When False, StartPlayVideo leaves out the cache arguments.
    ''' </summary>
    Private UseCache As Boolean = True
    ''' <summary>
    ''' Last reported playback time as H:MM:SS, used as the start of a restart; empty means an exit
    ''' or partial-file report stops playback instead of restarting.
    ''' </summary>
    Private NextRestartTimePoint As String = ""
    ''' <summary>
    ''' Set on the error-reading thread when a partial file is reported, and acted on by the next
    ''' position-timer tick on the form's thread.
    ''' </summary>
    Private RestartVideoNow As Boolean = False
    ''' <summary>
    ''' Restarts since the last user-started playback; shown in the status text and capped by
    ''' RestartVideo.
    ''' </summary>
    Private RestartCount As Integer = 0
    Private _VideoIndex As Integer = 0
    Private _HasIndexes As Boolean = False
    ''' <summary>
    ''' Signature WriteErrorLog and WriteStatusLog use to call themselves again on the form's
    ''' thread.
    ''' </summary>
    Private Delegate Sub ErrorMessageDelegate(ByVal errorString As String)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The form starts hidden and is shown later by PlayVideo or ShowForm.
    ''' </summary>
    Public Sub New(ByVal theMainForm As System.Windows.Forms.Form)
        Me.New()
        _mainForm = theMainForm
        Try
            Me.Visible = False
        Catch ex As Exception
            MsgBox("frmvideomPlayer error in new ex>" & ex.InnerException.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the line handlers before killing the player, so no line arrives while closing; each
    ''' step has its own Try because the process may be Nothing or already exited.
    ''' </summary>
    Private Sub frmVideomPlayer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            RemoveHandler _vidPlay_Process.OutputDataReceived, AddressOf ProcessOutputHandler
        Catch ex As Exception

        End Try
        Try
            RemoveHandler _vidPlay_Process.ErrorDataReceived, AddressOf ProcessErrorHandler
        Catch ex As Exception

        End Try
        Try
            If _vidPlay_Process.HasExited = False Then
                ' Cleared before Kill so that _vidPlay_Process_Exited, which runs when the killed
                ' player ends, chooses StopVideo rather than RestartVideo.
                NextRestartTimePoint = ""
                _vidPlay_Process.Kill()
            End If
        Catch ex As Exception

        End Try
        Try
            WriteStatusLog("frmVideomPlayer_FormClosing: closing video form")
            ' Settings are saved on every close, including the hide-only case below.
            SaveSettings()
            ' A close by the user only hides the form. The instance, its log writer and its
            ' settings stay alive for the next PlayVideo call. An application exit or shutdown
            ' closes it.
            If e.CloseReason <> CloseReason.UserClosing Then Return
            e.Cancel = True
            System.Windows.Forms.Application.DoEvents()
            Me.Hide()
            Try
                ' Only a main form that is already visible is raised; switching TopMost on and off
                ' with DoEvents in between brings it forward without leaving it always on top.
                If _mainForm.Visible = True Then
                    _mainForm.Visible = True
                    _mainForm.TopMost = True
                    System.Windows.Forms.Application.DoEvents()
                    _mainForm.TopMost = False
                    System.Windows.Forms.Application.DoEvents()
                    _mainForm.Focus()
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            'Error handling form closing - unable to save resize information
        End Try

    End Sub

    Private Sub frmVideomPlayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Because a user close only hides the form, Load runs once per instance, so one log
            ' covers every video played in it.
            _ProcessStatusLogFile = New IO.StreamWriter(LorroZo.TELTANORNetBase.TELTANORGlobal.TELTANORPathDataRoot & "\video\qccmplayer.log", False)
            _ProcessStatusLogFile.AutoFlush = True
            WriteStatusLog("frmVideomPlayer_Load")
            ApplySettings()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmVideomPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Static so it lasts between calls; setting Height, Width, Top or Left below raises Resize
        ' again, and the flag makes those nested calls return at once.
        Static isresizing As Boolean = False
        If isresizing Then Exit Sub

        isresizing = True

        Try
            If Me.Visible Then
                If Me.WindowState = FormWindowState.Normal Then
                    ' Enforces a minimum of 1020 by 763, or the primary screen size less 10 when
                    ' the screen is smaller; on a 1366 by 768 screen a height of 600 becomes 763,
                    ' while on 1280 by 720 it becomes 710.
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
                    ' A position off all screens is moved back to 1.
                    If Me.Top < SystemInformation.VirtualScreen.Top Or Me.Top > SystemInformation.VirtualScreen.Bottom Then Me.Top = 1
                    If Me.Left < SystemInformation.VirtualScreen.Left Or Me.Left > SystemInformation.VirtualScreen.Right Then Me.Left = 1
                End If
                LorroZo.TELTANORNetBase.CoreRoutines.ValidateFormSizing(Me, 1058, 763, 0, 0, -1, -1, -1, -1)
            End If
        Catch ex As Exception
            MsgBox("frmvideomPlayer resize failed error>" & ex.InnerException.ToString)
        End Try
        isresizing = False

    End Sub
  
    Private Sub frmVideomPlayer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Activate()
    End Sub


    ''' <summary>
    ''' Same kill-then-close sequence as btnExit_Click.
    ''' </summary>
    Private Sub tsmClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'back out future copies of mplayer
        Try
            If _vidPlay_Process.HasExited = False Then
                NextRestartTimePoint = ""
                _vidPlay_Process.Kill()
            End If
        Catch ex As Exception

        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns an empty string instead of throwing when encoding fails.
    ''' </summary>
    Public Function WEBUrlEncode(ByVal URL_IN As String) As String
        WEBUrlEncode = ""
        Try
            WEBUrlEncode = System.Web.HttpUtility.UrlEncode(URL_IN)
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Stops any current player and resets the restart count before starting the new file; the
    ''' cache and log flags apply to this start and to later restarts until the next call.
    ''' </summary>
    Overloads Sub PlayVideo(ByVal filename As String, ByVal TimeStart As String, ByVal TimeEnd As String, UseCacheFlag As Boolean, CreateLog As Boolean, VideoIndex As Integer, HasIndexes As Boolean)
        'allows the caller to play a specific file.
        _VideoIndex = VideoIndex
        _HasIndexes = HasIndexes
        btnChangeTimeIndex.Enabled = _HasIndexes

        UseCache = UseCacheFlag
        WriteLogFile = CreateLog
        Me.WriteStatusLog("PlayVideo request:" & filename)
        Try
            Me.ShowForm(Nothing)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MsgBox("FrmvideomPlayer PlayVideo - error show form ex>" & ex.InnerException.ToString)
        End Try
        txtFileName.Text = filename
        ' StopVideo sets the button text to Start before killing, so the old player's Exited event
        ' does nothing.
        Me.StopVideo()
        RestartCount = 0
        Me.StartPlayVideo(TimeStart, TimeEnd, False)
        Me.Show()
        Me.TopMost = True
        System.Windows.Forms.Application.DoEvents()
        Me.TopMost = False

    End Sub
    Public Sub AddToHelpLogFile(ByVal info As String)
        ' Adds the user name, CID and a timestamp in yyyyMMdd HHmmss form to the text before
        ' passing it on.
        HelpLaunched(info.Trim & " User:" & UserName.Trim & " CID:" & CID & " When:" & String.Format("{0:yyyyMMdd HHmmss}", Now))

    End Sub
    Private Sub PrintForm()

        LorroZo.TELTANORNetBase.TELTANORFormPrinter.PrintForm(Me, True, True)

    End Sub

    Public Overloads Sub ShowForm(ByVal caller As Object)
        Me.Show()
        System.Windows.Forms.Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Queues volume, size and location under GENERAL with lower-cased keys, and UpdateSettings
    ''' writes them together; the key named top holds Location.X and left holds Location.Y, and
    ''' ApplySettings reads them the same way, so the round trip keeps the position.
    ''' </summary>
    Private Sub SaveSettings()
        'save settings
        AddSettingsUpdate("GENERAL", "mPlayer-volume".ToLower, tbVolume.Value.ToString, "mPlayer Form - volume", False)
        AddSettingsUpdate("GENERAL", "mPlayer-HEIGHT".ToLower, Me.Height.ToString, "mPlayer Form - Height", False)
        AddSettingsUpdate("GENERAL", "mPlayer-WIDTH".ToLower, Me.Width.ToString, "mPlayer Form - Width", False)
        AddSettingsUpdate("GENERAL", "mPlayer-TOP".ToLower, Me.Location.X.ToString, "mPlayer Form - Top", False)
        AddSettingsUpdate("GENERAL", "mPlayer-LEFT".ToLower, Me.Location.Y.ToString, "mPlayer Form - Left", False)
        UpdateSettings()

    End Sub
    Private Sub ApplySettings()
        Try
            ' SettingValue gives the string default when a key is missing, and the string converts
            ' to the integer property; a non-numeric or out-of-range value throws, so the message
            ' box shows and the later settings are not applied.
            tbVolume.Value = SettingValue("GENERAL", "mPlayer-volume".ToLower, "25")
            Me.Height = SettingValue("GENERAL", "mPlayer-HEIGHT".ToLower, "500")
            Me.Width = SettingValue("GENERAL", "mPlayer-WIDTH".ToLower, "600")
            ' Same minimum size rule as the Resize handler, so a stored 600 by 500 opens at 1020
            ' by 763 on a large screen.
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
            Dim theLoc As System.Drawing.Point
            theLoc = New System.Drawing.Point
            theLoc.X = SettingValue("GENERAL", "mPlayer-TOP".ToLower, "0")
            ' X falls back to 0 when it is below 1, beyond the primary screen width or greater
            ' than the form width; X 1500 with width 1020 gives 1020 minus 1500, below zero, so
            ' the form opens at the left edge. Y follows the same rule but allows 0.
            If (Me.Width - theLoc.X) < 0 Or theLoc.X < 1 Or theLoc.X > Screen.PrimaryScreen.Bounds.Width Then theLoc.X = 0
            theLoc.Y = SettingValue("GENERAL", "mPlayer-LEFT".ToLower, "0")
            If (Me.Height - theLoc.Y) < 0 Or theLoc.Y < 0 Or theLoc.Y > Screen.PrimaryScreen.Bounds.Height Then theLoc.Y = 0
            Me.Location = theLoc
        Catch ex As Exception
            MsgBox("frmvideomPlayer applysettings failed error>" & ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Brings the main form forward with the same TopMost toggle as the close path; failures, such
    ''' as a missing main form, are ignored.
    ''' </summary>
    Private Sub tsmMainWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            _mainForm.Visible = True
            _mainForm.TopMost = True
            System.Windows.Forms.Application.DoEvents()
            _mainForm.TopMost = False
            System.Windows.Forms.Application.DoEvents()
            _mainForm.Focus()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' One-shot timer: the first tick turns TopMost off and disables the timer.
    ''' </summary>
    Private Sub TimerTopMost_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTopMost.Tick
        ' Stop the timer
        TimerTopMost.Enabled = False

        ' Remove the TopMost property
        Me.TopMost = False
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MsgBox("The video player has a 'Full Screen' button at the bottom right of the screen.  Click it to make the video playback Full Screen.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Video Playback")
    End Sub

    ''' <summary>
    ''' Only an existing file is played; the restart count starts over and playback begins at the
    ''' start of the file.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        'select the filename to play
        dlgOpen.DereferenceLinks = True
        dlgOpen.Title = "Open video file"
        dlgOpen.DefaultExt = "mp4"
        dlgOpen.Filter = "MP4 (*.mp4)|*.mp4|All files (*.*)|*.*"
        dlgOpen.InitialDirectory = TELTANORPathDataRoot & "\video"
        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            If My.Computer.FileSystem.FileExists(dlgOpen.FileName) Then
                Try
                    txtFileName.Text = dlgOpen.FileName
                    RestartCount = 0
                    StartPlayVideo("", "", False)
                Catch ex As Exception

                End Try
            End If
        End If


    End Sub
    ''' <summary>
    ''' Runs on a background thread for each standard-error line; empty lines, including the Nothing
    ''' that marks the end of the stream, are skipped.
    ''' </summary>
    Private Sub ProcessErrorHandler(ByVal sendingProcess As Object, _
       ByVal errinfo As System.Diagnostics.DataReceivedEventArgs)
        'track the process error information as it occures
        If String.IsNullOrEmpty(errinfo.Data) = False Then
            Me.WriteErrorLog(Now & "  Error:" & errinfo.Data)
        End If

    End Sub
    Private Sub WriteErrorLog(ByVal ErrorString As String)
        ' Invoke runs the write on the form's thread and blocks the reading thread until it
        ' finishes, so lines from one reader keep their order.
        If Me.InvokeRequired Then
            Me.Invoke(New frmVideomPlayer.ErrorMessageDelegate(AddressOf WriteErrorLog), New Object() {ErrorString})
            Exit Sub
        Else
            Try
                ' Written whatever WriteLogFile says; a missing writer throws here and the line is
                ' dropped.
                _ProcessStatusLogFile.WriteLine(ErrorString)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Receives standard-output lines on a background thread; WriteStatusLog handles the switch to
    ''' the form's thread.
    ''' </summary>
    Private Sub ProcessOutputHandler(ByVal sendingProcess As Object, _
       ByVal outinfo As System.Diagnostics.DataReceivedEventArgs)
        'track the process information as it occures

        'add it to the log file.
        If String.IsNullOrEmpty(outinfo.Data) = False Then
            Me.WriteStatusLog(outinfo.Data)

        End If

    End Sub
    Private Sub WriteStatusLog(ByVal StatusString As String)
        ' Reset to False at the start of each pass, so its value never carries over between lines.
        Static OutputToFile As Boolean = False
        If Me.InvokeRequired Then
            Me.Invoke(New frmVideomPlayer.ErrorMessageDelegate(AddressOf WriteStatusLog), New Object() {StatusString})
            Exit Sub
        Else
            Try

                If _ProcessStatusLogFile IsNot Nothing Then
                    OutputToFile = False
                    ' Thins the log. Progress lines with A: and V: are kept only when .0 comes
                    ' before A-V:, position answers only when they contain .1 or .2, and all other
                    ' lines are kept.
                    If StatusString.Contains("A:") And StatusString.Contains("V:") Then
                        If StatusString.Contains(".0 A-V:") Then OutputToFile = True
                    ElseIf StatusString.Contains("ANS_TIME_POSITION") Then
                        If StatusString.Contains(".1") Or StatusString.Contains(".2") Then OutputToFile = True
                    Else
                        OutputToFile = True
                    End If
                    ' And binds tighter than Or, so this reads as (kept and count= and duration=)
                    ' or AVIndex; any line containing AVIndex is dropped.
                    If OutputToFile And StatusString.Contains("]count=") And StatusString.Contains("duration=") Or StatusString.Contains("AVIndex") Then
                        OutputToFile = False
                    End If
                    If OutputToFile And WriteLogFile Then _ProcessStatusLogFile.WriteLine(Now & "  Status:" & StatusString)

                End If
                'always attempt to set the status report values
                If StatusString.Contains("ANS_TIME_POSITION=") Or StatusString.Contains("ANS_LENGTH=") Or (StatusString.Contains("A:") And StatusString.Contains("V:")) Or StatusString.Contains("Cache fill:") Then
                    SetPositionInfo(StatusString)
                End If
            Catch ex As Exception
            End Try
        End If
 

    End Sub
    ''' <summary>
    ''' Static locals keep the length, position and buffer text between lines. A change of file name
    ''' resets the length request count and the time strings, but MaxValue, CurrentInSecValue and
    ''' BufferingValue carry over until new answers replace them.
    ''' </summary>
    Private Sub SetPositionInfo(ByVal StatusString As String)
        'store the time value from the most recent request for the time.
        'store the "ANS_LENGTH=" value
        'update display as needed
        Static BufferingValue As String = " "
        Static NextBackupTime As String = "1"
        Static CurrentTimeInMinutes As String = "1"
        Static ts As TimeSpan
        Static LastLengthVal As Double = 0
        Static CurrentFileName As String = ""
        Static MaxValue As Integer = 0
        Static CurrentInSecValue As Integer = 0
        Static PreviousTime As Double = 0
        Static CurrentTimeValueInSec As Double = 0
        If CurrentFileName <> txtFileName.Text Then
            NextBackupTime = "1"
            CurrentTimeInMinutes = "1"
            ts = Nothing
            LastLengthVal = 0
            CurrentFileName = txtFileName.Text
        End If
        Try
            If String.IsNullOrEmpty(StatusString) = False Then


                If StatusString.Contains("ANS_TIME_POSITION=") Or StatusString.Contains("ANS_LENGTH=") Then
                    If StatusString.Contains("ANS_LENGTH=") Then
                        ' For ANS_LENGTH=3725.40, Val gives 3725.4 and CInt gives 3725 seconds, so
                        ' the TimeSpan is 1:02:05, the total shown after the slash. The same value
                        ' becomes MaxValue and the bar Maximum. Setting LastLengthVal to 10 stops
                        ' the repeated length requests below.
                        If Val(StatusString.Replace("ANS_LENGTH=", "")) > 0 Then
                            LastLengthVal = 10
                            Try
                                MaxValue = Val(StatusString.Replace("ANS_LENGTH=", ""))
                            Catch ex As Exception

                            End Try
                            ts = System.TimeSpan.FromSeconds(CInt(Val(StatusString.Replace("ANS_LENGTH=", ""))))
                            NextBackupTime = ts.Hours.ToString.PadLeft(1, "0") & ":" & ts.Minutes.ToString.PadLeft(2, "0") & ":" & ts.Seconds.ToString.PadLeft(2, "0")
                            Try
                                tbCurrentLocation.Maximum = Val(StatusString.Replace("ANS_LENGTH=", ""))
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    If StatusString.Contains("ANS_TIME_POSITION=") Then
                        ' For ANS_TIME_POSITION=754.3, 754 seconds gives 0:12:34, which is shown
                        ' and stored as the restart point; the bar moves there if the value lies
                        ' within 0 to Maximum, otherwise the bar is set to Maximum.
                        ts = System.TimeSpan.FromSeconds(CInt(Val(StatusString.Replace("ANS_TIME_POSITION=", ""))))
                        If Val(StatusString.Replace("ANS_TIME_POSITION=", "")) > 0 Then
                            Try
                                CurrentInSecValue = Val(StatusString.Replace("ANS_TIME_POSITION=", ""))
                            Catch ex As Exception

                            End Try
                            'store this for when needed.
                            CurrentTimeValueInSec = Val(StatusString.Replace("ANS_TIME_POSITION=", ""))
                            'display this
                            CurrentTimeInMinutes = ts.Hours.ToString.PadLeft(1, "0") & ":" & ts.Minutes.ToString.PadLeft(2, "0") & ":" & ts.Seconds.ToString.PadLeft(2, "0")

                            'store restart point for this 
                            NextRestartTimePoint = CurrentTimeInMinutes
                            PreviousTime = CurrentTimeValueInSec
                            If CInt(Val(StatusString.Replace("ANS_TIME_POSITION=", ""))) > -1 And CInt(Val(StatusString.Replace("ANS_TIME_POSITION=", ""))) <= tbCurrentLocation.Maximum Then
                                Try
                                    tbCurrentLocation.Value = Val(StatusString.Replace("ANS_TIME_POSITION=", ""))
                                Catch ex As Exception

                                End Try
                            Else
                                Try
                                    tbCurrentLocation.Value = tbCurrentLocation.Maximum
                                Catch ex As Exception

                                End Try
                            End If
                        Else

                            Try
                                tbCurrentLocation.Value = tbCurrentLocation.Maximum
                            Catch ex As Exception

                            End Try
                        End If


                        ' Until a length answer arrives, each position answer asks for the length
                        ' again, at most five times per file, because LastLengthVal counts up from
                        ' 0 and is reset only when the file changes.
                        If LastLengthVal < 5 Then
                            LastLengthVal = LastLengthVal + 1
                            Me.SendCommand("get_time_length")
                        End If
                    End If
                End If

                If StatusString.Contains("A:") And StatusString.Contains("V:") Then
                    ' Takes the buffer figure from the end of the trimmed progress line; if the
                    ' last three characters contain a space, as in a line ending in ' 7%', only
                    ' the last two are used. Figures starting with 0 are hidden.
                    If StatusString.Trim.Substring(StatusString.Trim.Length - 3).Contains(" ") Then
                        BufferingValue = "  Buffer: " & StatusString.Trim.Substring(StatusString.Trim.Length - 2)
                    Else
                        BufferingValue = "  Buffer: " & StatusString.Trim.Substring(StatusString.Trim.Length - 3)
                    End If
                    If BufferingValue.Contains("Buffer: 0") Or BufferingValue.Contains("Buffer:  0") Then
                        BufferingValue = ""
                    End If
                End If
                If StatusString.Contains("Cache fill:") Then
                    If StatusString.Length > 11 Then
                        ' Drops the first 11 characters, the length of 'Cache fill:', and keeps
                        ' the rest of a line that begins with that label.
                        BufferingValue = "   Buffering:" & StatusString.Substring(11)
                    End If

                End If

                Dim RestartStatus As String = ""
                If RestartCount > 0 Then
                    RestartStatus = " (RC:" & RestartCount & ") "
                End If
                Try
                    ' With MaxValue 3725 and position 3700, the ratio is about 99.3, so
                    ' PercentValue is 99 and the restart point is cleared, and an exit this near
                    ' the end stops instead of restarting. While MaxValue is 0 the division gives
                    ' infinity or NaN, CInt throws, and the catch shows the shorter text without
                    ' counts.
                    Dim PercentValue As Integer = CInt((CurrentInSecValue / MaxValue) * 100)
                    If PercentValue >= 99 Then
                        NextRestartTimePoint = ""
                    End If
                    tssStatus.Text = CurrentTimeInMinutes & " / " & NextBackupTime & "  (" & CurrentInSecValue & "/" & MaxValue & "/" & PercentValue & "%)" & RestartStatus & BufferingValue
                Catch ex As Exception
                    tssStatus.Text = CurrentTimeInMinutes & " / " & NextBackupTime & RestartStatus & BufferingValue

                End Try

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Always kills and replaces the process, even on a restart; with restart True the start comes
    ''' from NextRestartTimePoint, so a player that failed at 0:12:34 resumes from that time.
    ''' </summary>
    Private Sub StartPlayVideo(ByVal TimeStart As String, ByVal TimeEnd As String, ByVal restart As Boolean)
        AddToHelpLogFile("Video Played:" & txtFileName.Text)
        WriteStatusLog("StartPlayVideo:" & txtFileName.Text)
        Me.Show()
        Me.TopMost = True
        System.Windows.Forms.Application.DoEvents()
        Me.TopMost = False

        tmrSendGetPosition.Stop()
        btnStartPauseResume.Text = "Pause"
        btnStartPauseResume.Enabled = True
        btnStop.Enabled = True
        tbCurrentLocation.Enabled = True
        tbVolume.Enabled = True
        ' File selection is locked while playing and unlocked again by StopVideo.
        btnSelect.Enabled = False

        Try
            ' The handlers come off the old process before it is killed, so its last lines do not
            ' reach the log or the position state of the new run.
            RemoveHandler _vidPlay_Process.OutputDataReceived, AddressOf ProcessOutputHandler
        Catch ex As Exception

        End Try
        Try
            RemoveHandler _vidPlay_Process.ErrorDataReceived, AddressOf ProcessErrorHandler
        Catch ex As Exception

        End Try
        'back out future copies of mplayer
        Try
            WriteStatusLog("Startplayvideo - flush to clear - log writes")
            If _vidPlay_Process IsNot Nothing Then
                ' Kill on a process that has exited or never started throws, and the exception is
                ' ignored.
                _vidPlay_Process.Kill()
            End If
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try
        Try
            ' A new Process object for each run; because the field is WithEvents, this assignment
            ' moves the Handles handlers to the new object.
            _vidPlay_Process = New Process
            _vidPlay_Process.StartInfo.ErrorDialog = False
            _vidPlay_Process.StartInfo.UseShellExecute = False
            _vidPlay_Process.StartInfo.RedirectStandardInput = True
            _vidPlay_Process.StartInfo.RedirectStandardOutput = True
            _vidPlay_Process.StartInfo.RedirectStandardError = True
            _vidPlay_Process.StartInfo.FileName = TELTANORPathEXE & "\TELTANORControlCenter\mplayer.exe"
            _vidPlay_Process.StartInfo.CreateNoWindow = True
            ' Exited is raised, on this form's thread, when the player ends on its own or crashes.
            _vidPlay_Process.EnableRaisingEvents = True
            _vidPlay_Process.SynchronizingObject = Me
        Catch ex As Exception

        End Try
        If restart Then
            TimeStart = NextRestartTimePoint
        End If
        ' Adds -ss only for a start that is not empty; 0:12:34 becomes '-ss 0:12:34 ' at the front
        ' of the arguments.
        If TimeStart.Trim.Length > 0 And TimeStart.Trim <> "00:00" Then
            TimeStart = "-ss " & TimeStart & " "
        End If
        If TimeEnd.Trim.Length > 0 Then
            TimeEnd = " -endpos " & TimeEnd & " "
        End If
        TimeEnd = ""
        'For Diagnostic purposes
        Dim LogParm As String = " -noquiet -msglevel all=5 "
        'use network cache
        Dim NetworkCache As String = "-cache 262144 -cache-min 1"
        Dim SaveToFileParm As String = ""

        If UseCache = False Then NetworkCache = ""
        ' -slave makes the player read commands from standard input, which SendCommand writes.
        ' -identify and the message level produce the ANS_ and A:/V: lines that WriteStatusLog
        ' parses. -wid passes picboxVideo's window handle so the video draws inside the form, and
        ' -volume starts at the trackbar value.
        Dim AllParamaters As String = TimeStart & TimeEnd & LogParm & SaveToFileParm & NetworkCache & _
            " -prefer-ipv4 -nofs -identify -slave -softvol -softvol-max 100 -volume " & CStr(tbVolume.Value) & _
            " -nomouseinput -sub-fuzziness 1 -vo direct3d, -ao dsound -osdlevel 0 -wid " & CStr(picboxVideo.Handle.ToInt32)
        ' Double quotes are removed from the name and the whole name is quoted, so a path with
        ' spaces stays one argument.
        _vidPlay_Process.StartInfo.Arguments = AllParamaters & " " & Chr(34) & txtFileName.Text.Replace(Chr(34), "") & Chr(34)
        Try
            AddHandler _vidPlay_Process.OutputDataReceived, AddressOf ProcessOutputHandler
        Catch ex As Exception

        End Try
        Try
            AddHandler _vidPlay_Process.ErrorDataReceived, AddressOf ProcessErrorHandler
        Catch ex As Exception

        End Try
        Try
            _vidPlay_Process.Start()
        Catch ex As Exception
            WriteStatusLog("StartPlayVideo - Unable to start video player - :" & ex.Message)
            MsgBox("Unable to start video player", MsgBoxStyle.Critical, "Start playing video")
            If _vidPlay_Process IsNot Nothing Then
                NextRestartTimePoint = ""
                ' A player that never started cannot be killed.
                Try
                    _vidPlay_Process.Kill()
                Catch
                End Try
            End If
            Exit Sub

        End Try
        ' Asynchronous reading can begin only after Start; without it the redirected output would
        ' go unread and the player could block on a full pipe.
        _vidPlay_Process.BeginOutputReadLine()
        _vidPlay_Process.BeginErrorReadLine()

        ' First length request; later ones come from SetPositionInfo, and the timer polls the
        ' position from here on.
        Me.SendCommand("get_time_length")


        tmrSendGetPosition.Start()

    End Sub

    Private Sub btnStartPauseResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartPauseResume.Click
        PauseClicked()
    End Sub
    ''' <summary>
    ''' Pause sends the toggling pause command and stops polling, Resume sends the same command and
    ''' restarts polling, and any other text, that is Start, plays the file again from the start.
    ''' The position bar and volume slider are disabled while paused.
    ''' </summary>
    Public Sub PauseClicked()
        If btnStartPauseResume.Text = "Pause" Then
            btnStartPauseResume.Text = "Resume"
            tmrSendGetPosition.Stop()
            Me.SendCommand("pause")
            tbCurrentLocation.Enabled = False
            tbVolume.Enabled = False
        ElseIf btnStartPauseResume.Text = "Resume" Then
            btnStartPauseResume.Text = "Pause"
            Me.SendCommand("pause")
            tmrSendGetPosition.Start()
            tbCurrentLocation.Enabled = True
            tbVolume.Enabled = True
        Else
            RestartCount = 0
            StartPlayVideo("", "", False)
        End If
    End Sub
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        StopVideo()
    End Sub
    ''' <summary>
    ''' Sets the button to Start before killing, which makes _vidPlay_Process_Exited ignore this
    ''' exit; the restart point is also cleared.
    ''' </summary>
    Private Sub StopVideo()
        tmrReadVidProcess.Stop()
        tmrSendGetPosition.Stop()
        btnStartPauseResume.Text = "Start"
        btnStartPauseResume.Enabled = True
        tbCurrentLocation.Enabled = False
        tbVolume.Enabled = False
        btnStop.Enabled = False
        btnSelect.Enabled = True
        'kill and remove the process
        Try
            RemoveHandler _vidPlay_Process.OutputDataReceived, AddressOf ProcessOutputHandler
        Catch ex As Exception

        End Try
        Try
            RemoveHandler _vidPlay_Process.ErrorDataReceived, AddressOf ProcessErrorHandler
        Catch ex As Exception

        End Try
        Try
            If _vidPlay_Process.HasExited = False Then
                NextRestartTimePoint = ""
                _vidPlay_Process.Kill()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Busy blocks re-entry while StartPlayVideo pumps messages with DoEvents. RestartCount values
    ''' 0 to 14 allow a restart, so 15 restarts in a row are made, and the next request stops
    ''' playback and resets the count.
    ''' </summary>
    Private Sub RestartVideo()
        Static Busy As Boolean = False
        If Busy = True Then
            Exit Sub
        End If
        Busy = True
        If RestartCount > 14 Then
            RestartCount = 0
            Busy = False
            StopVideo()
            Exit Sub
        End If
        'kill and remove the process
        Try
            RemoveHandler _vidPlay_Process.OutputDataReceived, AddressOf ProcessOutputHandler
        Catch ex As Exception

        End Try
        Try
            RemoveHandler _vidPlay_Process.ErrorDataReceived, AddressOf ProcessErrorHandler
        Catch ex As Exception

        End Try
        Try
            ' NextRestartTimePoint is kept here because StartPlayVideo reads it for the start
            ' time.
            If _vidPlay_Process.HasExited = False Then
                _vidPlay_Process.Kill()
            End If
        Catch ex As Exception

        End Try
        RestartCount += 1
        'actually restart the video at the last output time
        StartPlayVideo("", "", True)
        Me.Show()
        Me.TopMost = True
        System.Windows.Forms.Application.DoEvents()
        Me.TopMost = False
        Busy = False

    End Sub
    ''' <summary>
    ''' Each command ends with a line feed; nothing is sent when no player is running, and write
    ''' failures are ignored.
    ''' </summary>
    Public Sub SendCommand(ByVal cmd As String)
        Try
            If _vidPlay_Process IsNot Nothing AndAlso _vidPlay_Process.HasExited = False Then
                _vidPlay_Process.StandardInput.Write(cmd & vbLf)
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub tbVolume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbVolume.Scroll
        ' Applies the slider at once through the player's volume property; the value also sets
        ' -volume on the next start.
        Me.SendCommand("set_property volume " & CStr(tbVolume.Value))

    End Sub
    ''' <summary>
    ''' The answer comes back on standard output as ANS_TIME_POSITION and is handled by
    ''' SetPositionInfo. A partial-file flag set on the reader thread is acted on here, on the
    ''' form's thread.
    ''' </summary>
    Private Sub tmrSendGetLengthPos_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSendGetPosition.Tick
        SendCommand("get_time_pos")
        If RestartVideoNow Then
            RestartVideoNow = False
            If NextRestartTimePoint = "" Then
                StopVideo()
            Else
                RestartVideo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seeks by a percentage of the bar width. A click at 200 on a 400-wide bar gives 50, sent as
    ''' seek 45 1, where type 1 means a percentage. Below 5 seeks to 0 and above 95 to 99; otherwise
    ''' the target is 5 points before the click.
    ''' </summary>
    Private Sub tbCurrentLocation_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbCurrentLocation.MouseUp
        'will move to new position
        Dim percentVal As Double

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The guard rounds the click ratio to a whole number before multiplying, while the
            ' assignment uses the exact ratio; a value outside the bar's range throws and is
            ' ignored.
            If Not (CInt(e.X / tbCurrentLocation.Width) * tbCurrentLocation.Maximum < 0 Or CInt(e.X / tbCurrentLocation.Width) * tbCurrentLocation.Maximum > tbCurrentLocation.Maximum) Then
                Try
                    tbCurrentLocation.Value = (e.X / tbCurrentLocation.Width) * tbCurrentLocation.Maximum
                Catch ex As Exception
                End Try
            End If
            percentVal = CInt((e.X / tbCurrentLocation.Width) * 100)

            If percentVal > -1 And percentVal <= 100 Then
                Dim seek2Percent As String = ""
                If percentVal < 5 Then
                    seek2Percent = "0"
                ElseIf percentVal > 95 Then
                    seek2Percent = "99"
                Else
                    seek2Percent = (percentVal - 5).ToString.Trim
                End If
                SendCommand("seek " & seek2Percent & " 1")

            End If

        End If

    End Sub

    Public Overloads Sub tsmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LorroZo.TELTANORNetBase.TELTANORFormPrinter.PrintForm(Me, True, True)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'back out future copies of mplayer
        Try
            If _vidPlay_Process.HasExited = False Then
                NextRestartTimePoint = ""
                _vidPlay_Process.Kill()
            End If
        Catch ex As Exception

        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs alongside ProcessErrorHandler for each error line and, because it runs off the form's
    ''' thread, only sets a flag for a partial file. A Nothing Data at the end of the stream throws
    ''' inside the Try and is ignored.
    ''' </summary>
    Private Sub _vidPlay_Process_ErrorDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles _vidPlay_Process.ErrorDataReceived
        Try
            WriteStatusLog("_vidPlay_Process_ErrorDataReceived>" & e.Data)
            If e.Data.Contains("partial file") Then
                RestartVideoNow = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the form's thread. An exit after StopVideo is ignored because the button reads
    ''' Start; otherwise the player restarts from the last position, or stops when no position is
    ''' kept.
    ''' </summary>
    Private Sub _vidPlay_Process_Exited(ByVal sender As Object, ByVal e As System.EventArgs) Handles _vidPlay_Process.Exited
        If btnStartPauseResume.Text <> "Start" Then
            If NextRestartTimePoint = "" Then
                StopVideo()
            Else
                RestartVideo()
            End If
        End If
    End Sub

    Private Sub picboxVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picboxVideo.Click
        PauseClicked()
    End Sub

    Private Sub _vidPlay_Process_OutputDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles _vidPlay_Process.OutputDataReceived

    End Sub

    ''' <summary>
    ''' Relative seeks of 60 seconds here and 300 below, with type 0 meaning an offset in seconds;
    ''' they are sent only while playing.
    ''' </summary>
    Private Sub btnOneBack_Click(sender As Object, e As EventArgs) Handles btnOneBack.Click
        'seek backwards by chosen amount
        If btnStartPauseResume.Text = "Pause" Then
            SendCommand("seek -60 0")
        End If
    End Sub

    Private Sub btnOneForward_Click(sender As Object, e As EventArgs) Handles btnOneForward.Click
        'seek forwards by chosen amount
        If btnStartPauseResume.Text = "Pause" Then
            SendCommand("seek +60 0")
        End If
    End Sub

    Private Sub btnFiveBack_Click(sender As Object, e As EventArgs) Handles btnFiveBack.Click
        'seek backwards by chosen amount
        If btnStartPauseResume.Text = "Pause" Then
            SendCommand("seek -300 0")
        End If
    End Sub

    Private Sub btnFiveForward_Click(sender As Object, e As EventArgs) Handles btnFiveForward.Click
        'seek forwards by chosen amount
        If btnStartPauseResume.Text = "Pause" Then
            SendCommand("seek +300 0")
        End If
    End Sub

    Private Sub btnChangeTimeIndex_Click(sender As Object, e As EventArgs) Handles btnChangeTimeIndex.Click
        Me.PauseClicked()
        RaiseEvent ChangeTimeIndex(_VideoIndex)
    End Sub
End Class
