<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideomPlayer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TimerTopMost = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.tbCurrentLocation = New System.Windows.Forms.TrackBar()
        Me.tbVolume = New System.Windows.Forms.TrackBar()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOneBack = New System.Windows.Forms.Button()
        Me.btnOneForward = New System.Windows.Forms.Button()
        Me.btnFiveForward = New System.Windows.Forms.Button()
        Me.btnFiveBack = New System.Windows.Forms.Button()
        Me.btnChangeTimeIndex = New System.Windows.Forms.Button()
        Me.tmrReadPlayerStatus = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReadVidProcess = New System.Windows.Forms.Timer(Me.components)
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.tmrSendGetPosition = New System.Windows.Forms.Timer(Me.components)
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnStartPauseResume = New System.Windows.Forms.Button()
        Me.picboxVideo = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tssStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnExit = New System.Windows.Forms.Button()
        CType(Me.tbCurrentLocation,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.tbVolume,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.picboxVideo,System.ComponentModel.ISupportInitialize).BeginInit
        Me.StatusStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'TimerTopMost
        '
        Me.TimerTopMost.Interval = 4000
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = true
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = true
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "TELTANOR Video Player"
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnSelect.Enabled = false
        Me.btnSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnSelect.Location = New System.Drawing.Point(63, 273)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(60, 27)
        Me.btnSelect.TabIndex = 36
        Me.btnSelect.Text = "Select"
        Me.ToolTip1.SetToolTip(Me.btnSelect, "Select a file to play")
        Me.btnSelect.UseVisualStyleBackColor = true
        '
        'tbCurrentLocation
        '
        Me.tbCurrentLocation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right)  _
            Or System.Windows.Forms.AnchorStyles.Bottom),System.Windows.Forms.AnchorStyles)
        Me.tbCurrentLocation.AutoSize = false
        Me.tbCurrentLocation.Enabled = false
        Me.tbCurrentLocation.Location = New System.Drawing.Point(237, 242)
        Me.tbCurrentLocation.Name = "tbCurrentLocation"
        Me.tbCurrentLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbCurrentLocation.Size = New System.Drawing.Size(509, 25)
        Me.tbCurrentLocation.TabIndex = 39
        Me.tbCurrentLocation.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.tbCurrentLocation, "Video play position")
        '
        'tbVolume
        '
        Me.tbVolume.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.tbVolume.AutoSize = false
        Me.tbVolume.BackColor = System.Drawing.SystemColors.Control
        Me.tbVolume.Enabled = false
        Me.tbVolume.Location = New System.Drawing.Point(156, 277)
        Me.tbVolume.Maximum = 100
        Me.tbVolume.Name = "tbVolume"
        Me.tbVolume.Size = New System.Drawing.Size(65, 24)
        Me.tbVolume.TabIndex = 37
        Me.tbVolume.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.tbVolume, "Volume Control")
        Me.tbVolume.Value = 25
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Location = New System.Drawing.Point(255, 277)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(393, 20)
        Me.txtFileName.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.txtFileName, "Enter video name to play.  Either a file or web link (http)")
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(221, 278)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 16)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "File:"
        Me.ToolTip1.SetToolTip(Me.Label1, "Open or enter the file to play")
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = true
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label2.Location = New System.Drawing.Point(126, 279)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 16)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Vol:"
        Me.ToolTip1.SetToolTip(Me.Label2, "Volume Control")
        '
        'btnOneBack
        '
        Me.btnOneBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnOneBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnOneBack.Location = New System.Drawing.Point(122, 245)
        Me.btnOneBack.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOneBack.Name = "btnOneBack"
        Me.btnOneBack.Size = New System.Drawing.Size(28, 27)
        Me.btnOneBack.TabIndex = 45
        Me.btnOneBack.Text = "<1"
        Me.ToolTip1.SetToolTip(Me.btnOneBack, "Jump one minute backward in video")
        Me.btnOneBack.UseVisualStyleBackColor = true
        '
        'btnOneForward
        '
        Me.btnOneForward.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnOneForward.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnOneForward.Location = New System.Drawing.Point(150, 245)
        Me.btnOneForward.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOneForward.Name = "btnOneForward"
        Me.btnOneForward.Size = New System.Drawing.Size(28, 27)
        Me.btnOneForward.TabIndex = 46
        Me.btnOneForward.Text = "1>"
        Me.ToolTip1.SetToolTip(Me.btnOneForward, "Jump one minute forward in video")
        Me.btnOneForward.UseVisualStyleBackColor = true
        '
        'btnFiveForward
        '
        Me.btnFiveForward.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnFiveForward.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFiveForward.Location = New System.Drawing.Point(206, 245)
        Me.btnFiveForward.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFiveForward.Name = "btnFiveForward"
        Me.btnFiveForward.Size = New System.Drawing.Size(28, 27)
        Me.btnFiveForward.TabIndex = 48
        Me.btnFiveForward.Text = "5>"
        Me.ToolTip1.SetToolTip(Me.btnFiveForward, "Jump five minutes forward in video")
        Me.btnFiveForward.UseVisualStyleBackColor = true
        '
        'btnFiveBack
        '
        Me.btnFiveBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnFiveBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFiveBack.Location = New System.Drawing.Point(178, 245)
        Me.btnFiveBack.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFiveBack.Name = "btnFiveBack"
        Me.btnFiveBack.Size = New System.Drawing.Size(28, 27)
        Me.btnFiveBack.TabIndex = 47
        Me.btnFiveBack.Text = "<5"
        Me.ToolTip1.SetToolTip(Me.btnFiveBack, "Jump five minutes backward in video")
        Me.btnFiveBack.UseVisualStyleBackColor = true
        '
        'btnChangeTimeIndex
        '
        Me.btnChangeTimeIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnChangeTimeIndex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnChangeTimeIndex.Location = New System.Drawing.Point(652, 265)
        Me.btnChangeTimeIndex.Name = "btnChangeTimeIndex"
        Me.btnChangeTimeIndex.Size = New System.Drawing.Size(96, 38)
        Me.btnChangeTimeIndex.TabIndex = 49
        Me.btnChangeTimeIndex.Text = "Change Time Index"
        Me.ToolTip1.SetToolTip(Me.btnChangeTimeIndex, "Select a file to play")
        Me.btnChangeTimeIndex.UseVisualStyleBackColor = true
        '
        'tmrReadPlayerStatus
        '
        Me.tmrReadPlayerStatus.Interval = 1
        '
        'tmrReadVidProcess
        '
        Me.tmrReadVidProcess.Interval = 1
        '
        'tmrSendGetPosition
        '
        Me.tmrSendGetPosition.Interval = 1000
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnStop.Location = New System.Drawing.Point(63, 245)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(60, 27)
        Me.btnStop.TabIndex = 35
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = true
        '
        'btnStartPauseResume
        '
        Me.btnStartPauseResume.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnStartPauseResume.Enabled = false
        Me.btnStartPauseResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnStartPauseResume.Location = New System.Drawing.Point(4, 245)
        Me.btnStartPauseResume.Name = "btnStartPauseResume"
        Me.btnStartPauseResume.Size = New System.Drawing.Size(60, 27)
        Me.btnStartPauseResume.TabIndex = 34
        Me.btnStartPauseResume.Text = "Pause"
        Me.btnStartPauseResume.UseVisualStyleBackColor = true
        '
        'picboxVideo
        '
        Me.picboxVideo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.picboxVideo.Location = New System.Drawing.Point(0, 0)
        Me.picboxVideo.Name = "picboxVideo"
        Me.picboxVideo.Size = New System.Drawing.Size(746, 239)
        Me.picboxVideo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picboxVideo.TabIndex = 33
        Me.picboxVideo.TabStop = false
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 304)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(748, 25)
        Me.StatusStrip1.TabIndex = 42
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tssStatus
        '
        Me.tssStatus.AutoSize = false
        Me.tssStatus.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tssStatus.Name = "tssStatus"
        Me.tssStatus.Size = New System.Drawing.Size(733, 20)
        Me.tssStatus.Spring = true
        Me.tssStatus.Text = "Status: ---"
        Me.tssStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tssStatus.ToolTipText = "Process Status"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnExit.Location = New System.Drawing.Point(4, 273)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(60, 27)
        Me.btnExit.TabIndex = 43
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = true
        '
        'frmVideomPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(748, 329)
        Me.Controls.Add(Me.btnChangeTimeIndex)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.btnFiveForward)
        Me.Controls.Add(Me.btnFiveBack)
        Me.Controls.Add(Me.btnOneForward)
        Me.Controls.Add(Me.btnOneBack)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbCurrentLocation)
        Me.Controls.Add(Me.tbVolume)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStartPauseResume)
        Me.Controls.Add(Me.picboxVideo)
        Me.Name = "frmVideomPlayer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELTANOR Video Viewer"
        CType(Me.tbCurrentLocation,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.tbVolume,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picboxVideo,System.ComponentModel.ISupportInitialize).EndInit
        Me.StatusStrip1.ResumeLayout(false)
        Me.StatusStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents TimerTopMost As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tmrReadPlayerStatus As System.Windows.Forms.Timer
    Friend WithEvents tbCurrentLocation As System.Windows.Forms.TrackBar
    Friend WithEvents tmrReadVidProcess As System.Windows.Forms.Timer
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tmrSendGetPosition As System.Windows.Forms.Timer
    Friend WithEvents tbVolume As System.Windows.Forms.TrackBar
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnStartPauseResume As System.Windows.Forms.Button
    Friend WithEvents picboxVideo As System.Windows.Forms.PictureBox
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tssStatus As ToolStripStatusLabel
    Friend WithEvents btnExit As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btnOneBack As Button
    Friend WithEvents btnOneForward As Button
    Friend WithEvents btnFiveForward As Button
    Friend WithEvents btnFiveBack As Button
    Friend WithEvents btnChangeTimeIndex As Button
End Class
