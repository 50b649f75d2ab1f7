Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnListSecurity = New System.Windows.Forms.Button
        Me.lblSearchUsersec = New System.Windows.Forms.Label
        Me.tbSearchUsersec = New System.Windows.Forms.TextBox
        Me.lbl3DQSS = New LorroZo.GUI.Controls.TELTANORGradientLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnUserSec = New System.Windows.Forms.Button
        Me.btnSysInfo = New System.Windows.Forms.Button
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblHeading = New System.Windows.Forms.Label
        Me.tabAbout = New System.Windows.Forms.TabControl
        Me.tpProgramInfo = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lnkAdditionalSockets = New System.Windows.Forms.LinkLabel
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lblServerUsername = New System.Windows.Forms.Label
        Me.lblServerPort = New System.Windows.Forms.Label
        Me.lblDistSiteYear = New System.Windows.Forms.Label
        Me.lblUsername = New System.Windows.Forms.Label
        Me.lblXDSVersion = New System.Windows.Forms.Label
        Me.lblConnectionID = New System.Windows.Forms.Label
        Me.lblAppVersion = New System.Windows.Forms.Label
        Me.lblClientVersion = New System.Windows.Forms.Label
        Me.tpPackageInfo = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lblBuildDateTime = New System.Windows.Forms.Label
        Me.lblInstallType = New System.Windows.Forms.Label
        Me.lblTELTANORDescription = New System.Windows.Forms.Label
        Me.lblBuildDateTimeCaption = New System.Windows.Forms.Label
        Me.lblInstallTypeCaption = New System.Windows.Forms.Label
        Me.dgvFileVersion = New LorroZo.GUI.Controls.TELTANORGridNET
        Me.colFileName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colVersion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colModifiedDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.optFileVersions = New System.Windows.Forms.RadioButton
        Me.optPatchHistory = New System.Windows.Forms.RadioButton
        Me.optUsers = New System.Windows.Forms.RadioButton
        Me.optSiteDescription = New System.Windows.Forms.RadioButton
        Me.optPackageDescription = New System.Windows.Forms.RadioButton
        Me.txtFileVersion = New System.Windows.Forms.TextBox
        Me.tpUserSec = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.dgvUserSec = New LorroZo.GUI.Controls.TELTANORGridNET
        Me.colProgram = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUserSec = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colOrigin = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUser = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tpLogging = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.btnEnableAll = New System.Windows.Forms.Button
        Me.btnDefault = New System.Windows.Forms.Button
        Me.btnClearAll = New System.Windows.Forms.Button
        Me.btnSetLogging = New System.Windows.Forms.Button
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.chkLoc11 = New System.Windows.Forms.CheckBox
        Me.chkLoc10 = New System.Windows.Forms.CheckBox
        Me.chkLoc9 = New System.Windows.Forms.CheckBox
        Me.chkLoc8 = New System.Windows.Forms.CheckBox
        Me.chkLoc7 = New System.Windows.Forms.CheckBox
        Me.chkLoc6 = New System.Windows.Forms.CheckBox
        Me.chkLoc5 = New System.Windows.Forms.CheckBox
        Me.chkLoc4 = New System.Windows.Forms.CheckBox
        Me.chkLoc3 = New System.Windows.Forms.CheckBox
        Me.chkLoc2 = New System.Windows.Forms.CheckBox
        Me.chkLoc1 = New System.Windows.Forms.CheckBox
        Me.chkLoc0 = New System.Windows.Forms.CheckBox
        Me.lblLog23 = New System.Windows.Forms.Label
        Me.lblLog22 = New System.Windows.Forms.Label
        Me.lblLog10 = New System.Windows.Forms.Label
        Me.lblLog5 = New System.Windows.Forms.Label
        Me.lblLog6 = New System.Windows.Forms.Label
        Me.lblLog7 = New System.Windows.Forms.Label
        Me.lblLog8 = New System.Windows.Forms.Label
        Me.lblLog9 = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.chkLogAll3 = New System.Windows.Forms.CheckBox
        Me.chkLog39 = New System.Windows.Forms.CheckBox
        Me.chkLog38 = New System.Windows.Forms.CheckBox
        Me.chkLog37 = New System.Windows.Forms.CheckBox
        Me.chkLog36 = New System.Windows.Forms.CheckBox
        Me.chkLog35 = New System.Windows.Forms.CheckBox
        Me.chkLog34 = New System.Windows.Forms.CheckBox
        Me.chkLog33 = New System.Windows.Forms.CheckBox
        Me.chkLog32 = New System.Windows.Forms.CheckBox
        Me.chkLog31 = New System.Windows.Forms.CheckBox
        Me.chkLog30 = New System.Windows.Forms.CheckBox
        Me.lblLog4 = New System.Windows.Forms.Label
        Me.chkLogAll2 = New System.Windows.Forms.CheckBox
        Me.chkLog29 = New System.Windows.Forms.CheckBox
        Me.chkLog28 = New System.Windows.Forms.CheckBox
        Me.chkLog27 = New System.Windows.Forms.CheckBox
        Me.chkLog26 = New System.Windows.Forms.CheckBox
        Me.chkLog25 = New System.Windows.Forms.CheckBox
        Me.chkLog24 = New System.Windows.Forms.CheckBox
        Me.chkLog23 = New System.Windows.Forms.CheckBox
        Me.chkLog22 = New System.Windows.Forms.CheckBox
        Me.chkLog21 = New System.Windows.Forms.CheckBox
        Me.chkLog20 = New System.Windows.Forms.CheckBox
        Me.lblLog3 = New System.Windows.Forms.Label
        Me.chkLogAll1 = New System.Windows.Forms.CheckBox
        Me.chkLog19 = New System.Windows.Forms.CheckBox
        Me.chkLog18 = New System.Windows.Forms.CheckBox
        Me.chkLog17 = New System.Windows.Forms.CheckBox
        Me.chkLog16 = New System.Windows.Forms.CheckBox
        Me.chkLog15 = New System.Windows.Forms.CheckBox
        Me.chkLog14 = New System.Windows.Forms.CheckBox
        Me.chkLog13 = New System.Windows.Forms.CheckBox
        Me.chkLog12 = New System.Windows.Forms.CheckBox
        Me.chkLog11 = New System.Windows.Forms.CheckBox
        Me.chkLog10 = New System.Windows.Forms.CheckBox
        Me.lblLog2 = New System.Windows.Forms.Label
        Me.chkLogAll0 = New System.Windows.Forms.CheckBox
        Me.chkLog9 = New System.Windows.Forms.CheckBox
        Me.chkLog8 = New System.Windows.Forms.CheckBox
        Me.chkLog7 = New System.Windows.Forms.CheckBox
        Me.chkLog6 = New System.Windows.Forms.CheckBox
        Me.chkLog5 = New System.Windows.Forms.CheckBox
        Me.chkLog4 = New System.Windows.Forms.CheckBox
        Me.chkLog3 = New System.Windows.Forms.CheckBox
        Me.chkLog2 = New System.Windows.Forms.CheckBox
        Me.chkLog1 = New System.Windows.Forms.CheckBox
        Me.chkLog0 = New System.Windows.Forms.CheckBox
        Me.lblLog1 = New System.Windows.Forms.Label
        Me.lblLog21 = New System.Windows.Forms.Label
        Me.lblLog20 = New System.Windows.Forms.Label
        Me.lblLog19 = New System.Windows.Forms.Label
        Me.lblLog18 = New System.Windows.Forms.Label
        Me.lblLog17 = New System.Windows.Forms.Label
        Me.lblLog16 = New System.Windows.Forms.Label
        Me.lblLog15 = New System.Windows.Forms.Label
        Me.lblLog14 = New System.Windows.Forms.Label
        Me.lblLog13 = New System.Windows.Forms.Label
        Me.lblLog12 = New System.Windows.Forms.Label
        Me.lblLog11 = New System.Windows.Forms.Label
        Me.lblLog0 = New System.Windows.Forms.Label
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.qdlServer = New System.Windows.Forms.ComboBox
        Me.tpDiagnostics = New System.Windows.Forms.TabPage
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.btnLoadTest = New System.Windows.Forms.Button
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.txtBytes = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtTransactions = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.qdlServerDiagnostics = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.lblEULA = New System.Windows.Forms.Label
        Me.lblMicrosoftCopyright = New System.Windows.Forms.Label
        Me.lblOnlyTELTANOR = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnGridOutput = New System.Windows.Forms.Button
        Me.btnCopyVersionToClipboard = New System.Windows.Forms.Button
        Me.btnSaveScreenToFile = New System.Windows.Forms.Button
        Me.btnPrintScreen = New System.Windows.Forms.Button
        Me.picTELTANOR = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmFAHELPOpenUsersec = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmFAHELPOpenMTUS = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmFAHELPOpenHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox1.SuspendLayout()
        Me.tabAbout.SuspendLayout()
        Me.tpProgramInfo.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tpPackageInfo.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgvFileVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpUserSec.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.dgvUserSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLogging.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.tpDiagnostics.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picTELTANOR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GroupBox1.Controls.Add(Me.btnListSecurity)
        Me.GroupBox1.Controls.Add(Me.lblSearchUsersec)
        Me.GroupBox1.Controls.Add(Me.tbSearchUsersec)
        Me.GroupBox1.Controls.Add(Me.lbl3DQSS)
        Me.GroupBox1.Controls.Add(Me.btnOK)
        Me.GroupBox1.Controls.Add(Me.btnUserSec)
        Me.GroupBox1.Controls.Add(Me.btnSysInfo)
        Me.GroupBox1.Controls.Add(Me.lblCopyright)
        Me.GroupBox1.Controls.Add(Me.lblHeading)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(958, 143)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnListSecurity
        '
        Me.btnListSecurity.Location = New System.Drawing.Point(560, 114)
        Me.btnListSecurity.Name = "btnListSecurity"
        Me.btnListSecurity.Size = New System.Drawing.Size(250, 24)
        Me.btnListSecurity.TabIndex = 9
        Me.btnListSecurity.Text = "List User Security for this program"
        Me.btnListSecurity.UseVisualStyleBackColor = True
        Me.btnListSecurity.Visible = False
        '
        'lblSearchUsersec
        '
        Me.lblSearchUsersec.AutoSize = True
        Me.lblSearchUsersec.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lblSearchUsersec.Location = New System.Drawing.Point(227, 120)
        Me.lblSearchUsersec.Name = "lblSearchUsersec"
        Me.lblSearchUsersec.Size = New System.Drawing.Size(167, 13)
        Me.lblSearchUsersec.TabIndex = 8
        Me.lblSearchUsersec.Text = "Search for Usersec or Parameter: "
        Me.lblSearchUsersec.Visible = False
        '
        'tbSearchUsersec
        '
        Me.tbSearchUsersec.Location = New System.Drawing.Point(400, 117)
        Me.tbSearchUsersec.Name = "tbSearchUsersec"
        Me.tbSearchUsersec.Size = New System.Drawing.Size(119, 20)
        Me.tbSearchUsersec.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.tbSearchUsersec, "Search for a partial match of Usersec ID or parameters")
        Me.tbSearchUsersec.Visible = False
        '
        'lbl3DQSS
        '
        Me.lbl3DQSS.Angle = 0
        Me.lbl3DQSS.EndColor = System.Drawing.Color.LightSkyBlue
        Me.lbl3DQSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3DQSS.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.lbl3DQSS.Location = New System.Drawing.Point(40, 57)
        Me.lbl3DQSS.Name = "lbl3DQSS"
        Me.lbl3DQSS.ShadowColor = System.Drawing.Color.Black
        Me.lbl3DQSS.Size = New System.Drawing.Size(458, 42)
        Me.lbl3DQSS.StartColor = System.Drawing.Color.White
        Me.lbl3DQSS.TabIndex = 6
        Me.lbl3DQSS.Text = "ZalvoTo"
        Me.lbl3DQSS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl3DQSS.XOffset = 1.0!
        Me.lbl3DQSS.YOffset = 1.0!
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(901, 35)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(45, 80)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnUserSec
        '
        Me.btnUserSec.Enabled = False
        Me.btnUserSec.Location = New System.Drawing.Point(816, 74)
        Me.btnUserSec.Name = "btnUserSec"
        Me.btnUserSec.Size = New System.Drawing.Size(73, 42)
        Me.btnUserSec.TabIndex = 4
        Me.btnUserSec.Text = "Refresh Usersec"
        Me.btnUserSec.UseVisualStyleBackColor = True
        '
        'btnSysInfo
        '
        Me.btnSysInfo.Location = New System.Drawing.Point(816, 35)
        Me.btnSysInfo.Name = "btnSysInfo"
        Me.btnSysInfo.Size = New System.Drawing.Size(73, 24)
        Me.btnSysInfo.TabIndex = 3
        Me.btnSysInfo.Text = "&System Info"
        Me.btnSysInfo.UseVisualStyleBackColor = True
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(42, 35)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(494, 13)
        Me.lblCopyright.TabIndex = 1
        Me.lblCopyright.Text = "Label1"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Location = New System.Drawing.Point(42, 16)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(494, 16)
        Me.lblHeading.TabIndex = 0
        Me.lblHeading.Text = "Label1"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabAbout
        '
        Me.tabAbout.Controls.Add(Me.tpProgramInfo)
        Me.tabAbout.Controls.Add(Me.tpPackageInfo)
        Me.tabAbout.Controls.Add(Me.tpUserSec)
        Me.tabAbout.Controls.Add(Me.tpLogging)
        Me.tabAbout.Controls.Add(Me.tpDiagnostics)
        Me.tabAbout.HotTrack = True
        Me.tabAbout.Location = New System.Drawing.Point(12, 176)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.SelectedIndex = 0
        Me.tabAbout.Size = New System.Drawing.Size(955, 313)
        Me.tabAbout.TabIndex = 1
        '
        'tpProgramInfo
        '
        Me.tpProgramInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpProgramInfo.Controls.Add(Me.GroupBox4)
        Me.tpProgramInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpProgramInfo.Name = "tpProgramInfo"
        Me.tpProgramInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProgramInfo.Size = New System.Drawing.Size(947, 287)
        Me.tpProgramInfo.TabIndex = 0
        Me.tpProgramInfo.Text = "Program Info"
        Me.tpProgramInfo.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lnkAdditionalSockets)
        Me.GroupBox4.Controls.Add(Me.lblDateTime)
        Me.GroupBox4.Controls.Add(Me.lblServerUsername)
        Me.GroupBox4.Controls.Add(Me.lblServerPort)
        Me.GroupBox4.Controls.Add(Me.lblDistSiteYear)
        Me.GroupBox4.Controls.Add(Me.lblUsername)
        Me.GroupBox4.Controls.Add(Me.lblXDSVersion)
        Me.GroupBox4.Controls.Add(Me.lblConnectionID)
        Me.GroupBox4.Controls.Add(Me.lblAppVersion)
        Me.GroupBox4.Controls.Add(Me.lblClientVersion)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 11)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(731, 262)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'lnkAdditionalSockets
        '
        Me.lnkAdditionalSockets.AutoSize = True
        Me.lnkAdditionalSockets.Location = New System.Drawing.Point(600, 41)
        Me.lnkAdditionalSockets.Name = "lnkAdditionalSockets"
        Me.lnkAdditionalSockets.Size = New System.Drawing.Size(125, 13)
        Me.lnkAdditionalSockets.TabIndex = 24
        Me.lnkAdditionalSockets.TabStop = True
        Me.lnkAdditionalSockets.Text = "Secondary connections.."
        '
        'lblDateTime
        '
        Me.lblDateTime.Location = New System.Drawing.Point(26, 237)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(568, 14)
        Me.lblDateTime.TabIndex = 23
        Me.lblDateTime.Text = "Label10"
        Me.lblDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblServerUsername
        '
        Me.lblServerUsername.Location = New System.Drawing.Point(26, 206)
        Me.lblServerUsername.Name = "lblServerUsername"
        Me.lblServerUsername.Size = New System.Drawing.Size(568, 14)
        Me.lblServerUsername.TabIndex = 22
        Me.lblServerUsername.Text = "Label9"
        Me.lblServerUsername.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblServerPort
        '
        Me.lblServerPort.Location = New System.Drawing.Point(26, 173)
        Me.lblServerPort.Name = "lblServerPort"
        Me.lblServerPort.Size = New System.Drawing.Size(568, 14)
        Me.lblServerPort.TabIndex = 21
        Me.lblServerPort.Text = "Label8"
        Me.lblServerPort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDistSiteYear
        '
        Me.lblDistSiteYear.Location = New System.Drawing.Point(26, 144)
        Me.lblDistSiteYear.Name = "lblDistSiteYear"
        Me.lblDistSiteYear.Size = New System.Drawing.Size(568, 14)
        Me.lblDistSiteYear.TabIndex = 20
        Me.lblDistSiteYear.Text = "Label7"
        Me.lblDistSiteYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(26, 115)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(568, 14)
        Me.lblUsername.TabIndex = 19
        Me.lblUsername.Text = "Label6"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblXDSVersion
        '
        Me.lblXDSVersion.Location = New System.Drawing.Point(26, 89)
        Me.lblXDSVersion.Name = "lblXDSVersion"
        Me.lblXDSVersion.Size = New System.Drawing.Size(568, 14)
        Me.lblXDSVersion.TabIndex = 18
        Me.lblXDSVersion.Text = "Label5"
        Me.lblXDSVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblConnectionID
        '
        Me.lblConnectionID.Location = New System.Drawing.Point(26, 65)
        Me.lblConnectionID.Name = "lblConnectionID"
        Me.lblConnectionID.Size = New System.Drawing.Size(568, 14)
        Me.lblConnectionID.TabIndex = 17
        Me.lblConnectionID.Text = "Label4"
        Me.lblConnectionID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAppVersion
        '
        Me.lblAppVersion.Location = New System.Drawing.Point(26, 40)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(568, 14)
        Me.lblAppVersion.TabIndex = 16
        Me.lblAppVersion.Text = "Label3"
        Me.lblAppVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClientVersion
        '
        Me.lblClientVersion.Location = New System.Drawing.Point(26, 12)
        Me.lblClientVersion.Name = "lblClientVersion"
        Me.lblClientVersion.Size = New System.Drawing.Size(568, 14)
        Me.lblClientVersion.TabIndex = 15
        Me.lblClientVersion.Text = "Label2"
        Me.lblClientVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tpPackageInfo
        '
        Me.tpPackageInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpPackageInfo.Controls.Add(Me.GroupBox5)
        Me.tpPackageInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpPackageInfo.Name = "tpPackageInfo"
        Me.tpPackageInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPackageInfo.Size = New System.Drawing.Size(947, 287)
        Me.tpPackageInfo.TabIndex = 1
        Me.tpPackageInfo.Text = "Package Info"
        Me.tpPackageInfo.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblBuildDateTime)
        Me.GroupBox5.Controls.Add(Me.lblInstallType)
        Me.GroupBox5.Controls.Add(Me.lblTELTANORDescription)
        Me.GroupBox5.Controls.Add(Me.lblBuildDateTimeCaption)
        Me.GroupBox5.Controls.Add(Me.lblInstallTypeCaption)
        Me.GroupBox5.Controls.Add(Me.dgvFileVersion)
        Me.GroupBox5.Controls.Add(Me.optFileVersions)
        Me.GroupBox5.Controls.Add(Me.optPatchHistory)
        Me.GroupBox5.Controls.Add(Me.optUsers)
        Me.GroupBox5.Controls.Add(Me.optSiteDescription)
        Me.GroupBox5.Controls.Add(Me.optPackageDescription)
        Me.GroupBox5.Controls.Add(Me.txtFileVersion)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 9)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(732, 265)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        '
        'lblBuildDateTime
        '
        Me.lblBuildDateTime.AutoSize = True
        Me.lblBuildDateTime.Location = New System.Drawing.Point(344, 17)
        Me.lblBuildDateTime.Name = "lblBuildDateTime"
        Me.lblBuildDateTime.Size = New System.Drawing.Size(39, 13)
        Me.lblBuildDateTime.TabIndex = 11
        Me.lblBuildDateTime.Text = "Label2"
        '
        'lblInstallType
        '
        Me.lblInstallType.AutoSize = True
        Me.lblInstallType.Location = New System.Drawing.Point(102, 16)
        Me.lblInstallType.Name = "lblInstallType"
        Me.lblInstallType.Size = New System.Drawing.Size(39, 13)
        Me.lblInstallType.TabIndex = 10
        Me.lblInstallType.Text = "Label2"
        '
        'lblTELTANORDescription
        '
        Me.lblTELTANORDescription.Location = New System.Drawing.Point(186, 39)
        Me.lblTELTANORDescription.Name = "lblTELTANORDescription"
        Me.lblTELTANORDescription.Size = New System.Drawing.Size(294, 13)
        Me.lblTELTANORDescription.TabIndex = 9
        Me.lblTELTANORDescription.Text = "Label2"
        Me.lblTELTANORDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuildDateTimeCaption
        '
        Me.lblBuildDateTimeCaption.Location = New System.Drawing.Point(229, 16)
        Me.lblBuildDateTimeCaption.Name = "lblBuildDateTimeCaption"
        Me.lblBuildDateTimeCaption.Size = New System.Drawing.Size(109, 13)
        Me.lblBuildDateTimeCaption.TabIndex = 8
        Me.lblBuildDateTimeCaption.Text = "Build Date/Time :"
        Me.lblBuildDateTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInstallTypeCaption
        '
        Me.lblInstallTypeCaption.Location = New System.Drawing.Point(11, 16)
        Me.lblInstallTypeCaption.Name = "lblInstallTypeCaption"
        Me.lblInstallTypeCaption.Size = New System.Drawing.Size(85, 13)
        Me.lblInstallTypeCaption.TabIndex = 7
        Me.lblInstallTypeCaption.Text = "Install Type :"
        Me.lblInstallTypeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvFileVersion
        '
        Me.dgvFileVersion.AllowAddNew = True
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgvFileVersion.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvFileVersion.AutoTabInReadOnlyCell = False
        Me.dgvFileVersion.ChangeCellOnRightClick = False
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFileVersion.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvFileVersion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFileVersion.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFileName, Me.colVersion, Me.colModifiedDate})
        Me.dgvFileVersion.ColumnType = LorroZo.GUI.Controls.TELTANORGridNET.GridColumnType.eNone
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFileVersion.DefaultCellStyle = DataGridViewCellStyle17
        Me.dgvFileVersion.Editable = False
        Me.dgvFileVersion.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvFileVersion.FileSaveLocation = ""
        Me.dgvFileVersion.GlobalGLDSYSDistrict = Nothing
        Me.dgvFileVersion.GridBold = False
        Me.dgvFileVersion.GridFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvFileVersion.GrowingCombo = False
        Me.dgvFileVersion.HeaderBold = False
        Me.dgvFileVersion.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvFileVersion.ImportAllowFixedLengthFile = False
        Me.dgvFileVersion.ImportAppendData = True
        Me.dgvFileVersion.ImportBypassRowsWithDuplicateData = False
        Me.dgvFileVersion.ImportColumns = 0
        Me.dgvFileVersion.ImportFileLocation = Nothing
        Me.dgvFileVersion.ImportFixedLengthFileFilter = ""
        Me.dgvFileVersion.ImportFixedLengthFileFilterCol = -1
        Me.dgvFileVersion.ImportMaximumRows = 10000
        Me.dgvFileVersion.ImportProcessEveryAcctLine = False
        Me.dgvFileVersion.ImportRemoveHeader = True
        Me.dgvFileVersion.ImportReturnFixedLengthFileRow = False
        Me.dgvFileVersion.InterceptTabs = True
        Me.dgvFileVersion.JustCalculateNoOfPages = False
        Me.dgvFileVersion.Location = New System.Drawing.Point(11, 55)
        Me.dgvFileVersion.Name = "dgvFileVersion"
        Me.dgvFileVersion.Persistence = False
        Me.dgvFileVersion.PresetNewAccountClassColumnWithWildCards = False
        Me.dgvFileVersion.ProcessBackTabKeyPressed = False
        Me.dgvFileVersion.RowHeight = 22
        Me.dgvFileVersion.Size = New System.Drawing.Size(658, 178)
        Me.dgvFileVersion.SmartCombo = False
        Me.dgvFileVersion.TabIndex = 6
        Me.dgvFileVersion.WordWrap = True
        '
        'colFileName
        '
        Me.colFileName.HeaderText = "File Name"
        Me.colFileName.Name = "colFileName"
        Me.colFileName.ReadOnly = True
        Me.colFileName.Width = 310
        '
        'colVersion
        '
        Me.colVersion.HeaderText = "Version"
        Me.colVersion.Name = "colVersion"
        Me.colVersion.ReadOnly = True
        '
        'colModifiedDate
        '
        Me.colModifiedDate.HeaderText = "Last Date Modified"
        Me.colModifiedDate.Name = "colModifiedDate"
        Me.colModifiedDate.ReadOnly = True
        Me.colModifiedDate.Width = 203
        '
        'optFileVersions
        '
        Me.optFileVersions.AutoSize = True
        Me.optFileVersions.Location = New System.Drawing.Point(429, 239)
        Me.optFileVersions.Name = "optFileVersions"
        Me.optFileVersions.Size = New System.Drawing.Size(84, 17)
        Me.optFileVersions.TabIndex = 5
        Me.optFileVersions.Text = "File Versions"
        Me.optFileVersions.UseVisualStyleBackColor = True
        '
        'optPatchHistory
        '
        Me.optPatchHistory.AutoSize = True
        Me.optPatchHistory.Location = New System.Drawing.Point(325, 239)
        Me.optPatchHistory.Name = "optPatchHistory"
        Me.optPatchHistory.Size = New System.Drawing.Size(88, 17)
        Me.optPatchHistory.TabIndex = 4
        Me.optPatchHistory.Text = "Patch History"
        Me.optPatchHistory.UseVisualStyleBackColor = True
        '
        'optUsers
        '
        Me.optUsers.AutoSize = True
        Me.optUsers.Location = New System.Drawing.Point(255, 239)
        Me.optUsers.Name = "optUsers"
        Me.optUsers.Size = New System.Drawing.Size(52, 17)
        Me.optUsers.TabIndex = 3
        Me.optUsers.Text = "Users"
        Me.optUsers.UseVisualStyleBackColor = True
        '
        'optSiteDescription
        '
        Me.optSiteDescription.AutoSize = True
        Me.optSiteDescription.Location = New System.Drawing.Point(141, 239)
        Me.optSiteDescription.Name = "optSiteDescription"
        Me.optSiteDescription.Size = New System.Drawing.Size(99, 17)
        Me.optSiteDescription.TabIndex = 2
        Me.optSiteDescription.Text = "Site Description"
        Me.optSiteDescription.UseVisualStyleBackColor = True
        '
        'optPackageDescription
        '
        Me.optPackageDescription.AutoSize = True
        Me.optPackageDescription.Checked = True
        Me.optPackageDescription.Location = New System.Drawing.Point(11, 239)
        Me.optPackageDescription.Name = "optPackageDescription"
        Me.optPackageDescription.Size = New System.Drawing.Size(124, 17)
        Me.optPackageDescription.TabIndex = 1
        Me.optPackageDescription.TabStop = True
        Me.optPackageDescription.Text = "Package Description"
        Me.optPackageDescription.UseVisualStyleBackColor = True
        '
        'txtFileVersion
        '
        Me.txtFileVersion.Location = New System.Drawing.Point(11, 55)
        Me.txtFileVersion.Multiline = True
        Me.txtFileVersion.Name = "txtFileVersion"
        Me.txtFileVersion.ReadOnly = True
        Me.txtFileVersion.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFileVersion.Size = New System.Drawing.Size(658, 178)
        Me.txtFileVersion.TabIndex = 0
        '
        'tpUserSec
        '
        Me.tpUserSec.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpUserSec.Controls.Add(Me.GroupBox6)
        Me.tpUserSec.Location = New System.Drawing.Point(4, 22)
        Me.tpUserSec.Name = "tpUserSec"
        Me.tpUserSec.Size = New System.Drawing.Size(947, 287)
        Me.tpUserSec.TabIndex = 2
        Me.tpUserSec.Text = "USERSEC"
        Me.tpUserSec.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.dgvUserSec)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(943, 283)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'dgvUserSec
        '
        Me.dgvUserSec.AllowAddNew = False
        Me.dgvUserSec.AllowUserToAddRows = False
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgvUserSec.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle18
        Me.dgvUserSec.AutoTabInReadOnlyCell = False
        Me.dgvUserSec.ChangeCellOnRightClick = False
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUserSec.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle37
        Me.dgvUserSec.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colProgram, Me.colUserSec, Me.colOrigin, Me.colUser})
        Me.dgvUserSec.ColumnType = LorroZo.GUI.Controls.TELTANORGridNET.GridColumnType.eNone
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUserSec.DefaultCellStyle = DataGridViewCellStyle38
        Me.dgvUserSec.Editable = False
        Me.dgvUserSec.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvUserSec.FileSaveLocation = ""
        Me.dgvUserSec.GlobalGLDSYSDistrict = Nothing
        Me.dgvUserSec.GridBold = False
        Me.dgvUserSec.GridFont = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvUserSec.GrowingCombo = False
        Me.dgvUserSec.HeaderBold = False
        Me.dgvUserSec.HeaderFont = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvUserSec.ImportAllowFixedLengthFile = False
        Me.dgvUserSec.ImportAppendData = True
        Me.dgvUserSec.ImportBypassRowsWithDuplicateData = False
        Me.dgvUserSec.ImportColumns = 0
        Me.dgvUserSec.ImportFileLocation = Nothing
        Me.dgvUserSec.ImportFixedLengthFileFilter = ""
        Me.dgvUserSec.ImportFixedLengthFileFilterCol = -1
        Me.dgvUserSec.ImportMaximumRows = 10000
        Me.dgvUserSec.ImportProcessEveryAcctLine = False
        Me.dgvUserSec.ImportRemoveHeader = True
        Me.dgvUserSec.ImportReturnFixedLengthFileRow = False
        Me.dgvUserSec.InterceptTabs = True
        Me.dgvUserSec.JustCalculateNoOfPages = False
        Me.dgvUserSec.Location = New System.Drawing.Point(3, 3)
        Me.dgvUserSec.Name = "dgvUserSec"
        Me.dgvUserSec.Persistence = False
        Me.dgvUserSec.PresetNewAccountClassColumnWithWildCards = False
        Me.dgvUserSec.ProcessBackTabKeyPressed = False
        Me.dgvUserSec.RowHeight = 22
        Me.dgvUserSec.Size = New System.Drawing.Size(934, 277)
        Me.dgvUserSec.SmartCombo = False
        Me.dgvUserSec.TabIndex = 0
        Me.dgvUserSec.WordWrap = True
        '
        'colProgram
        '
        Me.colProgram.HeaderText = "Program"
        Me.colProgram.Name = "colProgram"
        '
        'colUserSec
        '
        DataGridViewCellStyle39.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.colUserSec.DefaultCellStyle = DataGridViewCellStyle39
        Me.colUserSec.HeaderText = "1234567890123456789012345678901234567890123456789012345678901234567890"
        Me.colUserSec.Name = "colUserSec"
        Me.colUserSec.ReadOnly = True
        Me.colUserSec.Width = 530
        '
        'colOrigin
        '
        Me.colOrigin.HeaderText = "Origin"
        Me.colOrigin.Name = "colOrigin"
        '
        'colUser
        '
        Me.colUser.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colUser.HeaderText = "Name/User/District"
        Me.colUser.Name = "colUser"
        Me.colUser.Width = 158
        '
        'tpLogging
        '
        Me.tpLogging.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpLogging.Controls.Add(Me.GroupBox7)
        Me.tpLogging.Location = New System.Drawing.Point(4, 22)
        Me.tpLogging.Name = "tpLogging"
        Me.tpLogging.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLogging.Size = New System.Drawing.Size(947, 287)
        Me.tpLogging.TabIndex = 3
        Me.tpLogging.Text = "Logging"
        Me.tpLogging.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox11)
        Me.GroupBox7.Controls.Add(Me.btnSetLogging)
        Me.GroupBox7.Controls.Add(Me.GroupBox10)
        Me.GroupBox7.Controls.Add(Me.GroupBox9)
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(687, 269)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.btnEnableAll)
        Me.GroupBox11.Controls.Add(Me.btnDefault)
        Me.GroupBox11.Controls.Add(Me.btnClearAll)
        Me.GroupBox11.Location = New System.Drawing.Point(604, 57)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(77, 197)
        Me.GroupBox11.TabIndex = 4
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Quick Settings"
        '
        'btnEnableAll
        '
        Me.btnEnableAll.Location = New System.Drawing.Point(6, 144)
        Me.btnEnableAll.Name = "btnEnableAll"
        Me.btnEnableAll.Size = New System.Drawing.Size(61, 36)
        Me.btnEnableAll.TabIndex = 2
        Me.btnEnableAll.Text = "Enable All"
        Me.btnEnableAll.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(6, 89)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(61, 27)
        Me.btnDefault.TabIndex = 1
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        Me.btnClearAll.Location = New System.Drawing.Point(6, 42)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(61, 27)
        Me.btnClearAll.TabIndex = 0
        Me.btnClearAll.Text = "Clear All"
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'btnSetLogging
        '
        Me.btnSetLogging.Location = New System.Drawing.Point(332, 19)
        Me.btnSetLogging.Name = "btnSetLogging"
        Me.btnSetLogging.Size = New System.Drawing.Size(265, 32)
        Me.btnSetLogging.TabIndex = 3
        Me.btnSetLogging.Text = "Set Logging"
        Me.btnSetLogging.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkLoc11)
        Me.GroupBox10.Controls.Add(Me.chkLoc10)
        Me.GroupBox10.Controls.Add(Me.chkLoc9)
        Me.GroupBox10.Controls.Add(Me.chkLoc8)
        Me.GroupBox10.Controls.Add(Me.chkLoc7)
        Me.GroupBox10.Controls.Add(Me.chkLoc6)
        Me.GroupBox10.Controls.Add(Me.chkLoc5)
        Me.GroupBox10.Controls.Add(Me.chkLoc4)
        Me.GroupBox10.Controls.Add(Me.chkLoc3)
        Me.GroupBox10.Controls.Add(Me.chkLoc2)
        Me.GroupBox10.Controls.Add(Me.chkLoc1)
        Me.GroupBox10.Controls.Add(Me.chkLoc0)
        Me.GroupBox10.Controls.Add(Me.lblLog23)
        Me.GroupBox10.Controls.Add(Me.lblLog22)
        Me.GroupBox10.Controls.Add(Me.lblLog10)
        Me.GroupBox10.Controls.Add(Me.lblLog5)
        Me.GroupBox10.Controls.Add(Me.lblLog6)
        Me.GroupBox10.Controls.Add(Me.lblLog7)
        Me.GroupBox10.Controls.Add(Me.lblLog8)
        Me.GroupBox10.Controls.Add(Me.lblLog9)
        Me.GroupBox10.Location = New System.Drawing.Point(332, 57)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(265, 197)
        Me.GroupBox10.TabIndex = 2
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Select Class Output Locations(s)"
        '
        'chkLoc11
        '
        Me.chkLoc11.AutoSize = True
        Me.chkLoc11.Location = New System.Drawing.Point(236, 154)
        Me.chkLoc11.Name = "chkLoc11"
        Me.chkLoc11.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc11.TabIndex = 68
        Me.chkLoc11.Tag = "11"
        Me.chkLoc11.UseVisualStyleBackColor = True
        '
        'chkLoc10
        '
        Me.chkLoc10.AutoSize = True
        Me.chkLoc10.Location = New System.Drawing.Point(184, 156)
        Me.chkLoc10.Name = "chkLoc10"
        Me.chkLoc10.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc10.TabIndex = 67
        Me.chkLoc10.Tag = "10"
        Me.chkLoc10.UseVisualStyleBackColor = True
        '
        'chkLoc9
        '
        Me.chkLoc9.AutoSize = True
        Me.chkLoc9.Location = New System.Drawing.Point(121, 156)
        Me.chkLoc9.Name = "chkLoc9"
        Me.chkLoc9.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc9.TabIndex = 66
        Me.chkLoc9.Tag = "9"
        Me.chkLoc9.UseVisualStyleBackColor = True
        '
        'chkLoc8
        '
        Me.chkLoc8.AutoSize = True
        Me.chkLoc8.Location = New System.Drawing.Point(236, 120)
        Me.chkLoc8.Name = "chkLoc8"
        Me.chkLoc8.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc8.TabIndex = 65
        Me.chkLoc8.Tag = "8"
        Me.chkLoc8.UseVisualStyleBackColor = True
        '
        'chkLoc7
        '
        Me.chkLoc7.AutoSize = True
        Me.chkLoc7.Location = New System.Drawing.Point(184, 120)
        Me.chkLoc7.Name = "chkLoc7"
        Me.chkLoc7.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc7.TabIndex = 64
        Me.chkLoc7.Tag = "7"
        Me.chkLoc7.UseVisualStyleBackColor = True
        '
        'chkLoc6
        '
        Me.chkLoc6.AutoSize = True
        Me.chkLoc6.Location = New System.Drawing.Point(121, 121)
        Me.chkLoc6.Name = "chkLoc6"
        Me.chkLoc6.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc6.TabIndex = 63
        Me.chkLoc6.Tag = "6"
        Me.chkLoc6.UseVisualStyleBackColor = True
        '
        'chkLoc5
        '
        Me.chkLoc5.AutoSize = True
        Me.chkLoc5.Location = New System.Drawing.Point(236, 88)
        Me.chkLoc5.Name = "chkLoc5"
        Me.chkLoc5.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc5.TabIndex = 62
        Me.chkLoc5.Tag = "5"
        Me.chkLoc5.UseVisualStyleBackColor = True
        '
        'chkLoc4
        '
        Me.chkLoc4.AutoSize = True
        Me.chkLoc4.Location = New System.Drawing.Point(184, 89)
        Me.chkLoc4.Name = "chkLoc4"
        Me.chkLoc4.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc4.TabIndex = 61
        Me.chkLoc4.Tag = "4"
        Me.chkLoc4.UseVisualStyleBackColor = True
        '
        'chkLoc3
        '
        Me.chkLoc3.AutoSize = True
        Me.chkLoc3.Location = New System.Drawing.Point(121, 89)
        Me.chkLoc3.Name = "chkLoc3"
        Me.chkLoc3.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc3.TabIndex = 60
        Me.chkLoc3.Tag = "3"
        Me.chkLoc3.UseVisualStyleBackColor = True
        '
        'chkLoc2
        '
        Me.chkLoc2.AutoSize = True
        Me.chkLoc2.Location = New System.Drawing.Point(236, 55)
        Me.chkLoc2.Name = "chkLoc2"
        Me.chkLoc2.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc2.TabIndex = 59
        Me.chkLoc2.Tag = "2"
        Me.chkLoc2.UseVisualStyleBackColor = True
        '
        'chkLoc1
        '
        Me.chkLoc1.AutoSize = True
        Me.chkLoc1.Location = New System.Drawing.Point(184, 56)
        Me.chkLoc1.Name = "chkLoc1"
        Me.chkLoc1.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc1.TabIndex = 58
        Me.chkLoc1.Tag = "1"
        Me.chkLoc1.UseVisualStyleBackColor = True
        '
        'chkLoc0
        '
        Me.chkLoc0.AutoSize = True
        Me.chkLoc0.Location = New System.Drawing.Point(121, 56)
        Me.chkLoc0.Name = "chkLoc0"
        Me.chkLoc0.Size = New System.Drawing.Size(15, 14)
        Me.chkLoc0.TabIndex = 57
        Me.chkLoc0.Tag = "0"
        Me.chkLoc0.UseVisualStyleBackColor = True
        '
        'lblLog23
        '
        Me.lblLog23.AutoSize = True
        Me.lblLog23.Location = New System.Drawing.Point(218, 25)
        Me.lblLog23.Name = "lblLog23"
        Me.lblLog23.Size = New System.Drawing.Size(48, 13)
        Me.lblLog23.TabIndex = 56
        Me.lblLog23.Text = "User File"
        '
        'lblLog22
        '
        Me.lblLog22.AutoSize = True
        Me.lblLog22.Location = New System.Drawing.Point(161, 25)
        Me.lblLog22.Name = "lblLog22"
        Me.lblLog22.Size = New System.Drawing.Size(58, 13)
        Me.lblLog22.TabIndex = 55
        Me.lblLog22.Text = "$STDLIST"
        '
        'lblLog10
        '
        Me.lblLog10.AutoSize = True
        Me.lblLog10.Location = New System.Drawing.Point(102, 25)
        Me.lblLog10.Name = "lblLog10"
        Me.lblLog10.Size = New System.Drawing.Size(53, 13)
        Me.lblLog10.TabIndex = 54
        Me.lblLog10.Text = "Database"
        '
        'lblLog5
        '
        Me.lblLog5.AutoSize = True
        Me.lblLog5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog5.Location = New System.Drawing.Point(45, 155)
        Me.lblLog5.Name = "lblLog5"
        Me.lblLog5.Size = New System.Drawing.Size(53, 13)
        Me.lblLog5.TabIndex = 53
        Me.lblLog5.Text = "Database"
        Me.lblLog5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLog6
        '
        Me.lblLog6.AutoSize = True
        Me.lblLog6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog6.Location = New System.Drawing.Point(49, 121)
        Me.lblLog6.Name = "lblLog6"
        Me.lblLog6.Size = New System.Drawing.Size(49, 13)
        Me.lblLog6.TabIndex = 52
        Me.lblLog6.Text = "Statistics"
        Me.lblLog6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLog7
        '
        Me.lblLog7.AutoSize = True
        Me.lblLog7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog7.Location = New System.Drawing.Point(53, 88)
        Me.lblLog7.Name = "lblLog7"
        Me.lblLog7.Size = New System.Drawing.Size(45, 13)
        Me.lblLog7.TabIndex = 51
        Me.lblLog7.Text = "DEBUG"
        Me.lblLog7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLog8
        '
        Me.lblLog8.AutoSize = True
        Me.lblLog8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog8.Location = New System.Drawing.Point(25, 56)
        Me.lblLog8.Name = "lblLog8"
        Me.lblLog8.Size = New System.Drawing.Size(73, 13)
        Me.lblLog8.TabIndex = 50
        Me.lblLog8.Text = "Abnormal End"
        Me.lblLog8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLog9
        '
        Me.lblLog9.AutoSize = True
        Me.lblLog9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog9.Location = New System.Drawing.Point(6, 25)
        Me.lblLog9.Name = "lblLog9"
        Me.lblLog9.Size = New System.Drawing.Size(92, 13)
        Me.lblLog9.TabIndex = 49
        Me.lblLog9.Text = "Class/Location"
        Me.lblLog9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkLogAll3)
        Me.GroupBox9.Controls.Add(Me.chkLog39)
        Me.GroupBox9.Controls.Add(Me.chkLog38)
        Me.GroupBox9.Controls.Add(Me.chkLog37)
        Me.GroupBox9.Controls.Add(Me.chkLog36)
        Me.GroupBox9.Controls.Add(Me.chkLog35)
        Me.GroupBox9.Controls.Add(Me.chkLog34)
        Me.GroupBox9.Controls.Add(Me.chkLog33)
        Me.GroupBox9.Controls.Add(Me.chkLog32)
        Me.GroupBox9.Controls.Add(Me.chkLog31)
        Me.GroupBox9.Controls.Add(Me.chkLog30)
        Me.GroupBox9.Controls.Add(Me.lblLog4)
        Me.GroupBox9.Controls.Add(Me.chkLogAll2)
        Me.GroupBox9.Controls.Add(Me.chkLog29)
        Me.GroupBox9.Controls.Add(Me.chkLog28)
        Me.GroupBox9.Controls.Add(Me.chkLog27)
        Me.GroupBox9.Controls.Add(Me.chkLog26)
        Me.GroupBox9.Controls.Add(Me.chkLog25)
        Me.GroupBox9.Controls.Add(Me.chkLog24)
        Me.GroupBox9.Controls.Add(Me.chkLog23)
        Me.GroupBox9.Controls.Add(Me.chkLog22)
        Me.GroupBox9.Controls.Add(Me.chkLog21)
        Me.GroupBox9.Controls.Add(Me.chkLog20)
        Me.GroupBox9.Controls.Add(Me.lblLog3)
        Me.GroupBox9.Controls.Add(Me.chkLogAll1)
        Me.GroupBox9.Controls.Add(Me.chkLog19)
        Me.GroupBox9.Controls.Add(Me.chkLog18)
        Me.GroupBox9.Controls.Add(Me.chkLog17)
        Me.GroupBox9.Controls.Add(Me.chkLog16)
        Me.GroupBox9.Controls.Add(Me.chkLog15)
        Me.GroupBox9.Controls.Add(Me.chkLog14)
        Me.GroupBox9.Controls.Add(Me.chkLog13)
        Me.GroupBox9.Controls.Add(Me.chkLog12)
        Me.GroupBox9.Controls.Add(Me.chkLog11)
        Me.GroupBox9.Controls.Add(Me.chkLog10)
        Me.GroupBox9.Controls.Add(Me.lblLog2)
        Me.GroupBox9.Controls.Add(Me.chkLogAll0)
        Me.GroupBox9.Controls.Add(Me.chkLog9)
        Me.GroupBox9.Controls.Add(Me.chkLog8)
        Me.GroupBox9.Controls.Add(Me.chkLog7)
        Me.GroupBox9.Controls.Add(Me.chkLog6)
        Me.GroupBox9.Controls.Add(Me.chkLog5)
        Me.GroupBox9.Controls.Add(Me.chkLog4)
        Me.GroupBox9.Controls.Add(Me.chkLog3)
        Me.GroupBox9.Controls.Add(Me.chkLog2)
        Me.GroupBox9.Controls.Add(Me.chkLog1)
        Me.GroupBox9.Controls.Add(Me.chkLog0)
        Me.GroupBox9.Controls.Add(Me.lblLog1)
        Me.GroupBox9.Controls.Add(Me.lblLog21)
        Me.GroupBox9.Controls.Add(Me.lblLog20)
        Me.GroupBox9.Controls.Add(Me.lblLog19)
        Me.GroupBox9.Controls.Add(Me.lblLog18)
        Me.GroupBox9.Controls.Add(Me.lblLog17)
        Me.GroupBox9.Controls.Add(Me.lblLog16)
        Me.GroupBox9.Controls.Add(Me.lblLog15)
        Me.GroupBox9.Controls.Add(Me.lblLog14)
        Me.GroupBox9.Controls.Add(Me.lblLog13)
        Me.GroupBox9.Controls.Add(Me.lblLog12)
        Me.GroupBox9.Controls.Add(Me.lblLog11)
        Me.GroupBox9.Controls.Add(Me.lblLog0)
        Me.GroupBox9.Location = New System.Drawing.Point(13, 57)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(313, 197)
        Me.GroupBox9.TabIndex = 1
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Enable Class and Type Logging"
        '
        'chkLogAll3
        '
        Me.chkLogAll3.AutoSize = True
        Me.chkLogAll3.Location = New System.Drawing.Point(286, 156)
        Me.chkLogAll3.Name = "chkLogAll3"
        Me.chkLogAll3.Size = New System.Drawing.Size(15, 14)
        Me.chkLogAll3.TabIndex = 59
        Me.chkLogAll3.UseVisualStyleBackColor = True
        '
        'chkLog39
        '
        Me.chkLog39.AutoSize = True
        Me.chkLog39.Location = New System.Drawing.Point(257, 156)
        Me.chkLog39.Name = "chkLog39"
        Me.chkLog39.Size = New System.Drawing.Size(15, 14)
        Me.chkLog39.TabIndex = 58
        Me.chkLog39.Tag = "39"
        Me.chkLog39.UseVisualStyleBackColor = True
        '
        'chkLog38
        '
        Me.chkLog38.AutoSize = True
        Me.chkLog38.Location = New System.Drawing.Point(238, 156)
        Me.chkLog38.Name = "chkLog38"
        Me.chkLog38.Size = New System.Drawing.Size(15, 14)
        Me.chkLog38.TabIndex = 57
        Me.chkLog38.Tag = "38"
        Me.chkLog38.UseVisualStyleBackColor = True
        '
        'chkLog37
        '
        Me.chkLog37.AutoSize = True
        Me.chkLog37.Location = New System.Drawing.Point(219, 156)
        Me.chkLog37.Name = "chkLog37"
        Me.chkLog37.Size = New System.Drawing.Size(15, 14)
        Me.chkLog37.TabIndex = 56
        Me.chkLog37.Tag = "37"
        Me.chkLog37.UseVisualStyleBackColor = True
        '
        'chkLog36
        '
        Me.chkLog36.AutoSize = True
        Me.chkLog36.Location = New System.Drawing.Point(200, 156)
        Me.chkLog36.Name = "chkLog36"
        Me.chkLog36.Size = New System.Drawing.Size(15, 14)
        Me.chkLog36.TabIndex = 55
        Me.chkLog36.Tag = "36"
        Me.chkLog36.UseVisualStyleBackColor = True
        '
        'chkLog35
        '
        Me.chkLog35.AutoSize = True
        Me.chkLog35.Location = New System.Drawing.Point(181, 156)
        Me.chkLog35.Name = "chkLog35"
        Me.chkLog35.Size = New System.Drawing.Size(15, 14)
        Me.chkLog35.TabIndex = 54
        Me.chkLog35.Tag = "35"
        Me.chkLog35.UseVisualStyleBackColor = True
        '
        'chkLog34
        '
        Me.chkLog34.AutoSize = True
        Me.chkLog34.Location = New System.Drawing.Point(162, 156)
        Me.chkLog34.Name = "chkLog34"
        Me.chkLog34.Size = New System.Drawing.Size(15, 14)
        Me.chkLog34.TabIndex = 53
        Me.chkLog34.Tag = "34"
        Me.chkLog34.UseVisualStyleBackColor = True
        '
        'chkLog33
        '
        Me.chkLog33.AutoSize = True
        Me.chkLog33.Location = New System.Drawing.Point(143, 156)
        Me.chkLog33.Name = "chkLog33"
        Me.chkLog33.Size = New System.Drawing.Size(15, 14)
        Me.chkLog33.TabIndex = 52
        Me.chkLog33.Tag = "33"
        Me.chkLog33.UseVisualStyleBackColor = True
        '
        'chkLog32
        '
        Me.chkLog32.AutoSize = True
        Me.chkLog32.Location = New System.Drawing.Point(124, 156)
        Me.chkLog32.Name = "chkLog32"
        Me.chkLog32.Size = New System.Drawing.Size(15, 14)
        Me.chkLog32.TabIndex = 51
        Me.chkLog32.Tag = "32"
        Me.chkLog32.UseVisualStyleBackColor = True
        '
        'chkLog31
        '
        Me.chkLog31.AutoSize = True
        Me.chkLog31.Location = New System.Drawing.Point(105, 156)
        Me.chkLog31.Name = "chkLog31"
        Me.chkLog31.Size = New System.Drawing.Size(15, 14)
        Me.chkLog31.TabIndex = 50
        Me.chkLog31.Tag = "31"
        Me.chkLog31.UseVisualStyleBackColor = True
        '
        'chkLog30
        '
        Me.chkLog30.AutoSize = True
        Me.chkLog30.Location = New System.Drawing.Point(86, 156)
        Me.chkLog30.Name = "chkLog30"
        Me.chkLog30.Size = New System.Drawing.Size(15, 14)
        Me.chkLog30.TabIndex = 49
        Me.chkLog30.Tag = "30"
        Me.chkLog30.UseVisualStyleBackColor = True
        '
        'lblLog4
        '
        Me.lblLog4.AutoSize = True
        Me.lblLog4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog4.Location = New System.Drawing.Point(24, 155)
        Me.lblLog4.Name = "lblLog4"
        Me.lblLog4.Size = New System.Drawing.Size(53, 13)
        Me.lblLog4.TabIndex = 48
        Me.lblLog4.Text = "Database"
        Me.lblLog4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLogAll2
        '
        Me.chkLogAll2.AutoSize = True
        Me.chkLogAll2.Location = New System.Drawing.Point(286, 120)
        Me.chkLogAll2.Name = "chkLogAll2"
        Me.chkLogAll2.Size = New System.Drawing.Size(15, 14)
        Me.chkLogAll2.TabIndex = 47
        Me.chkLogAll2.UseVisualStyleBackColor = True
        '
        'chkLog29
        '
        Me.chkLog29.AutoSize = True
        Me.chkLog29.Location = New System.Drawing.Point(257, 120)
        Me.chkLog29.Name = "chkLog29"
        Me.chkLog29.Size = New System.Drawing.Size(15, 14)
        Me.chkLog29.TabIndex = 46
        Me.chkLog29.Tag = "29"
        Me.chkLog29.UseVisualStyleBackColor = True
        '
        'chkLog28
        '
        Me.chkLog28.AutoSize = True
        Me.chkLog28.Location = New System.Drawing.Point(238, 120)
        Me.chkLog28.Name = "chkLog28"
        Me.chkLog28.Size = New System.Drawing.Size(15, 14)
        Me.chkLog28.TabIndex = 45
        Me.chkLog28.Tag = "28"
        Me.chkLog28.UseVisualStyleBackColor = True
        '
        'chkLog27
        '
        Me.chkLog27.AutoSize = True
        Me.chkLog27.Location = New System.Drawing.Point(219, 120)
        Me.chkLog27.Name = "chkLog27"
        Me.chkLog27.Size = New System.Drawing.Size(15, 14)
        Me.chkLog27.TabIndex = 44
        Me.chkLog27.Tag = "27"
        Me.chkLog27.UseVisualStyleBackColor = True
        '
        'chkLog26
        '
        Me.chkLog26.AutoSize = True
        Me.chkLog26.Location = New System.Drawing.Point(200, 120)
        Me.chkLog26.Name = "chkLog26"
        Me.chkLog26.Size = New System.Drawing.Size(15, 14)
        Me.chkLog26.TabIndex = 43
        Me.chkLog26.Tag = "26"
        Me.chkLog26.UseVisualStyleBackColor = True
        '
        'chkLog25
        '
        Me.chkLog25.AutoSize = True
        Me.chkLog25.Location = New System.Drawing.Point(181, 120)
        Me.chkLog25.Name = "chkLog25"
        Me.chkLog25.Size = New System.Drawing.Size(15, 14)
        Me.chkLog25.TabIndex = 42
        Me.chkLog25.Tag = "25"
        Me.chkLog25.UseVisualStyleBackColor = True
        '
        'chkLog24
        '
        Me.chkLog24.AutoSize = True
        Me.chkLog24.Location = New System.Drawing.Point(162, 120)
        Me.chkLog24.Name = "chkLog24"
        Me.chkLog24.Size = New System.Drawing.Size(15, 14)
        Me.chkLog24.TabIndex = 41
        Me.chkLog24.Tag = "24"
        Me.chkLog24.UseVisualStyleBackColor = True
        '
        'chkLog23
        '
        Me.chkLog23.AutoSize = True
        Me.chkLog23.Location = New System.Drawing.Point(143, 120)
        Me.chkLog23.Name = "chkLog23"
        Me.chkLog23.Size = New System.Drawing.Size(15, 14)
        Me.chkLog23.TabIndex = 40
        Me.chkLog23.Tag = "23"
        Me.chkLog23.UseVisualStyleBackColor = True
        '
        'chkLog22
        '
        Me.chkLog22.AutoSize = True
        Me.chkLog22.Location = New System.Drawing.Point(124, 120)
        Me.chkLog22.Name = "chkLog22"
        Me.chkLog22.Size = New System.Drawing.Size(15, 14)
        Me.chkLog22.TabIndex = 39
        Me.chkLog22.Tag = "22"
        Me.chkLog22.UseVisualStyleBackColor = True
        '
        'chkLog21
        '
        Me.chkLog21.AutoSize = True
        Me.chkLog21.Location = New System.Drawing.Point(105, 120)
        Me.chkLog21.Name = "chkLog21"
        Me.chkLog21.Size = New System.Drawing.Size(15, 14)
        Me.chkLog21.TabIndex = 38
        Me.chkLog21.Tag = "21"
        Me.chkLog21.UseVisualStyleBackColor = True
        '
        'chkLog20
        '
        Me.chkLog20.AutoSize = True
        Me.chkLog20.Location = New System.Drawing.Point(86, 120)
        Me.chkLog20.Name = "chkLog20"
        Me.chkLog20.Size = New System.Drawing.Size(15, 14)
        Me.chkLog20.TabIndex = 37
        Me.chkLog20.Tag = "20"
        Me.chkLog20.UseVisualStyleBackColor = True
        '
        'lblLog3
        '
        Me.lblLog3.AutoSize = True
        Me.lblLog3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog3.Location = New System.Drawing.Point(28, 121)
        Me.lblLog3.Name = "lblLog3"
        Me.lblLog3.Size = New System.Drawing.Size(49, 13)
        Me.lblLog3.TabIndex = 36
        Me.lblLog3.Text = "Statistics"
        Me.lblLog3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLogAll1
        '
        Me.chkLogAll1.AutoSize = True
        Me.chkLogAll1.Location = New System.Drawing.Point(286, 88)
        Me.chkLogAll1.Name = "chkLogAll1"
        Me.chkLogAll1.Size = New System.Drawing.Size(15, 14)
        Me.chkLogAll1.TabIndex = 35
        Me.chkLogAll1.UseVisualStyleBackColor = True
        '
        'chkLog19
        '
        Me.chkLog19.AutoSize = True
        Me.chkLog19.Location = New System.Drawing.Point(257, 88)
        Me.chkLog19.Name = "chkLog19"
        Me.chkLog19.Size = New System.Drawing.Size(15, 14)
        Me.chkLog19.TabIndex = 34
        Me.chkLog19.Tag = "19"
        Me.chkLog19.UseVisualStyleBackColor = True
        '
        'chkLog18
        '
        Me.chkLog18.AutoSize = True
        Me.chkLog18.Location = New System.Drawing.Point(238, 88)
        Me.chkLog18.Name = "chkLog18"
        Me.chkLog18.Size = New System.Drawing.Size(15, 14)
        Me.chkLog18.TabIndex = 33
        Me.chkLog18.Tag = "18"
        Me.chkLog18.UseVisualStyleBackColor = True
        '
        'chkLog17
        '
        Me.chkLog17.AutoSize = True
        Me.chkLog17.Location = New System.Drawing.Point(219, 88)
        Me.chkLog17.Name = "chkLog17"
        Me.chkLog17.Size = New System.Drawing.Size(15, 14)
        Me.chkLog17.TabIndex = 32
        Me.chkLog17.Tag = "17"
        Me.chkLog17.UseVisualStyleBackColor = True
        '
        'chkLog16
        '
        Me.chkLog16.AutoSize = True
        Me.chkLog16.Location = New System.Drawing.Point(200, 88)
        Me.chkLog16.Name = "chkLog16"
        Me.chkLog16.Size = New System.Drawing.Size(15, 14)
        Me.chkLog16.TabIndex = 31
        Me.chkLog16.Tag = "16"
        Me.chkLog16.UseVisualStyleBackColor = True
        '
        'chkLog15
        '
        Me.chkLog15.AutoSize = True
        Me.chkLog15.Location = New System.Drawing.Point(181, 88)
        Me.chkLog15.Name = "chkLog15"
        Me.chkLog15.Size = New System.Drawing.Size(15, 14)
        Me.chkLog15.TabIndex = 30
        Me.chkLog15.Tag = "15"
        Me.chkLog15.UseVisualStyleBackColor = True
        '
        'chkLog14
        '
        Me.chkLog14.AutoSize = True
        Me.chkLog14.Location = New System.Drawing.Point(162, 88)
        Me.chkLog14.Name = "chkLog14"
        Me.chkLog14.Size = New System.Drawing.Size(15, 14)
        Me.chkLog14.TabIndex = 29
        Me.chkLog14.Tag = "14"
        Me.chkLog14.UseVisualStyleBackColor = True
        '
        'chkLog13
        '
        Me.chkLog13.AutoSize = True
        Me.chkLog13.Location = New System.Drawing.Point(143, 88)
        Me.chkLog13.Name = "chkLog13"
        Me.chkLog13.Size = New System.Drawing.Size(15, 14)
        Me.chkLog13.TabIndex = 28
        Me.chkLog13.Tag = "13"
        Me.chkLog13.UseVisualStyleBackColor = True
        '
        'chkLog12
        '
        Me.chkLog12.AutoSize = True
        Me.chkLog12.Location = New System.Drawing.Point(124, 88)
        Me.chkLog12.Name = "chkLog12"
        Me.chkLog12.Size = New System.Drawing.Size(15, 14)
        Me.chkLog12.TabIndex = 27
        Me.chkLog12.Tag = "12"
        Me.chkLog12.UseVisualStyleBackColor = True
        '
        'chkLog11
        '
        Me.chkLog11.AutoSize = True
        Me.chkLog11.Location = New System.Drawing.Point(105, 88)
        Me.chkLog11.Name = "chkLog11"
        Me.chkLog11.Size = New System.Drawing.Size(15, 14)
        Me.chkLog11.TabIndex = 26
        Me.chkLog11.Tag = "11"
        Me.chkLog11.UseVisualStyleBackColor = True
        '
        'chkLog10
        '
        Me.chkLog10.AutoSize = True
        Me.chkLog10.Location = New System.Drawing.Point(86, 88)
        Me.chkLog10.Name = "chkLog10"
        Me.chkLog10.Size = New System.Drawing.Size(15, 14)
        Me.chkLog10.TabIndex = 25
        Me.chkLog10.Tag = "10"
        Me.chkLog10.UseVisualStyleBackColor = True
        '
        'lblLog2
        '
        Me.lblLog2.AutoSize = True
        Me.lblLog2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog2.Location = New System.Drawing.Point(32, 89)
        Me.lblLog2.Name = "lblLog2"
        Me.lblLog2.Size = New System.Drawing.Size(45, 13)
        Me.lblLog2.TabIndex = 24
        Me.lblLog2.Text = "DEBUG"
        Me.lblLog2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLogAll0
        '
        Me.chkLogAll0.AutoSize = True
        Me.chkLogAll0.Location = New System.Drawing.Point(286, 56)
        Me.chkLogAll0.Name = "chkLogAll0"
        Me.chkLogAll0.Size = New System.Drawing.Size(15, 14)
        Me.chkLogAll0.TabIndex = 23
        Me.chkLogAll0.UseVisualStyleBackColor = True
        '
        'chkLog9
        '
        Me.chkLog9.AutoSize = True
        Me.chkLog9.Location = New System.Drawing.Point(257, 56)
        Me.chkLog9.Name = "chkLog9"
        Me.chkLog9.Size = New System.Drawing.Size(15, 14)
        Me.chkLog9.TabIndex = 22
        Me.chkLog9.Tag = "9"
        Me.chkLog9.UseVisualStyleBackColor = True
        '
        'chkLog8
        '
        Me.chkLog8.AutoSize = True
        Me.chkLog8.Location = New System.Drawing.Point(238, 56)
        Me.chkLog8.Name = "chkLog8"
        Me.chkLog8.Size = New System.Drawing.Size(15, 14)
        Me.chkLog8.TabIndex = 21
        Me.chkLog8.Tag = "8"
        Me.chkLog8.UseVisualStyleBackColor = True
        '
        'chkLog7
        '
        Me.chkLog7.AutoSize = True
        Me.chkLog7.Location = New System.Drawing.Point(219, 56)
        Me.chkLog7.Name = "chkLog7"
        Me.chkLog7.Size = New System.Drawing.Size(15, 14)
        Me.chkLog7.TabIndex = 20
        Me.chkLog7.Tag = "7"
        Me.chkLog7.UseVisualStyleBackColor = True
        '
        'chkLog6
        '
        Me.chkLog6.AutoSize = True
        Me.chkLog6.Location = New System.Drawing.Point(200, 56)
        Me.chkLog6.Name = "chkLog6"
        Me.chkLog6.Size = New System.Drawing.Size(15, 14)
        Me.chkLog6.TabIndex = 19
        Me.chkLog6.Tag = "6"
        Me.chkLog6.UseVisualStyleBackColor = True
        '
        'chkLog5
        '
        Me.chkLog5.AutoSize = True
        Me.chkLog5.Location = New System.Drawing.Point(181, 56)
        Me.chkLog5.Name = "chkLog5"
        Me.chkLog5.Size = New System.Drawing.Size(15, 14)
        Me.chkLog5.TabIndex = 18
        Me.chkLog5.Tag = "5"
        Me.chkLog5.UseVisualStyleBackColor = True
        '
        'chkLog4
        '
        Me.chkLog4.AutoSize = True
        Me.chkLog4.Location = New System.Drawing.Point(162, 56)
        Me.chkLog4.Name = "chkLog4"
        Me.chkLog4.Size = New System.Drawing.Size(15, 14)
        Me.chkLog4.TabIndex = 17
        Me.chkLog4.Tag = "4"
        Me.chkLog4.UseVisualStyleBackColor = True
        '
        'chkLog3
        '
        Me.chkLog3.AutoSize = True
        Me.chkLog3.Location = New System.Drawing.Point(143, 56)
        Me.chkLog3.Name = "chkLog3"
        Me.chkLog3.Size = New System.Drawing.Size(15, 14)
        Me.chkLog3.TabIndex = 16
        Me.chkLog3.Tag = "3"
        Me.chkLog3.UseVisualStyleBackColor = True
        '
        'chkLog2
        '
        Me.chkLog2.AutoSize = True
        Me.chkLog2.Location = New System.Drawing.Point(124, 56)
        Me.chkLog2.Name = "chkLog2"
        Me.chkLog2.Size = New System.Drawing.Size(15, 14)
        Me.chkLog2.TabIndex = 15
        Me.chkLog2.Tag = "2"
        Me.chkLog2.UseVisualStyleBackColor = True
        '
        'chkLog1
        '
        Me.chkLog1.AutoSize = True
        Me.chkLog1.Location = New System.Drawing.Point(105, 56)
        Me.chkLog1.Name = "chkLog1"
        Me.chkLog1.Size = New System.Drawing.Size(15, 14)
        Me.chkLog1.TabIndex = 14
        Me.chkLog1.Tag = "1"
        Me.chkLog1.UseVisualStyleBackColor = True
        '
        'chkLog0
        '
        Me.chkLog0.AutoSize = True
        Me.chkLog0.Location = New System.Drawing.Point(86, 56)
        Me.chkLog0.Name = "chkLog0"
        Me.chkLog0.Size = New System.Drawing.Size(15, 14)
        Me.chkLog0.TabIndex = 13
        Me.chkLog0.Tag = "0"
        Me.chkLog0.UseVisualStyleBackColor = True
        '
        'lblLog1
        '
        Me.lblLog1.AutoSize = True
        Me.lblLog1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog1.Location = New System.Drawing.Point(4, 56)
        Me.lblLog1.Name = "lblLog1"
        Me.lblLog1.Size = New System.Drawing.Size(73, 13)
        Me.lblLog1.TabIndex = 12
        Me.lblLog1.Text = "Abnormal End"
        Me.lblLog1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLog21
        '
        Me.lblLog21.AutoSize = True
        Me.lblLog21.Location = New System.Drawing.Point(283, 25)
        Me.lblLog21.Name = "lblLog21"
        Me.lblLog21.Size = New System.Drawing.Size(18, 13)
        Me.lblLog21.TabIndex = 11
        Me.lblLog21.Text = "All"
        '
        'lblLog20
        '
        Me.lblLog20.AutoSize = True
        Me.lblLog20.Location = New System.Drawing.Point(254, 25)
        Me.lblLog20.Name = "lblLog20"
        Me.lblLog20.Size = New System.Drawing.Size(19, 13)
        Me.lblLog20.TabIndex = 10
        Me.lblLog20.Text = "10"
        '
        'lblLog19
        '
        Me.lblLog19.AutoSize = True
        Me.lblLog19.Location = New System.Drawing.Point(235, 25)
        Me.lblLog19.Name = "lblLog19"
        Me.lblLog19.Size = New System.Drawing.Size(13, 13)
        Me.lblLog19.TabIndex = 9
        Me.lblLog19.Text = "9"
        '
        'lblLog18
        '
        Me.lblLog18.AutoSize = True
        Me.lblLog18.Location = New System.Drawing.Point(216, 25)
        Me.lblLog18.Name = "lblLog18"
        Me.lblLog18.Size = New System.Drawing.Size(13, 13)
        Me.lblLog18.TabIndex = 8
        Me.lblLog18.Text = "8"
        '
        'lblLog17
        '
        Me.lblLog17.AutoSize = True
        Me.lblLog17.Location = New System.Drawing.Point(197, 25)
        Me.lblLog17.Name = "lblLog17"
        Me.lblLog17.Size = New System.Drawing.Size(13, 13)
        Me.lblLog17.TabIndex = 7
        Me.lblLog17.Text = "7"
        '
        'lblLog16
        '
        Me.lblLog16.AutoSize = True
        Me.lblLog16.Location = New System.Drawing.Point(178, 25)
        Me.lblLog16.Name = "lblLog16"
        Me.lblLog16.Size = New System.Drawing.Size(13, 13)
        Me.lblLog16.TabIndex = 6
        Me.lblLog16.Text = "6"
        '
        'lblLog15
        '
        Me.lblLog15.AutoSize = True
        Me.lblLog15.Location = New System.Drawing.Point(159, 25)
        Me.lblLog15.Name = "lblLog15"
        Me.lblLog15.Size = New System.Drawing.Size(13, 13)
        Me.lblLog15.TabIndex = 5
        Me.lblLog15.Text = "5"
        '
        'lblLog14
        '
        Me.lblLog14.AutoSize = True
        Me.lblLog14.Location = New System.Drawing.Point(140, 25)
        Me.lblLog14.Name = "lblLog14"
        Me.lblLog14.Size = New System.Drawing.Size(13, 13)
        Me.lblLog14.TabIndex = 4
        Me.lblLog14.Text = "4"
        '
        'lblLog13
        '
        Me.lblLog13.AutoSize = True
        Me.lblLog13.Location = New System.Drawing.Point(121, 25)
        Me.lblLog13.Name = "lblLog13"
        Me.lblLog13.Size = New System.Drawing.Size(13, 13)
        Me.lblLog13.TabIndex = 3
        Me.lblLog13.Text = "3"
        '
        'lblLog12
        '
        Me.lblLog12.AutoSize = True
        Me.lblLog12.Location = New System.Drawing.Point(102, 25)
        Me.lblLog12.Name = "lblLog12"
        Me.lblLog12.Size = New System.Drawing.Size(13, 13)
        Me.lblLog12.TabIndex = 2
        Me.lblLog12.Text = "2"
        '
        'lblLog11
        '
        Me.lblLog11.AutoSize = True
        Me.lblLog11.Location = New System.Drawing.Point(83, 25)
        Me.lblLog11.Name = "lblLog11"
        Me.lblLog11.Size = New System.Drawing.Size(13, 13)
        Me.lblLog11.TabIndex = 1
        Me.lblLog11.Text = "1"
        '
        'lblLog0
        '
        Me.lblLog0.AutoSize = True
        Me.lblLog0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog0.Location = New System.Drawing.Point(6, 25)
        Me.lblLog0.Name = "lblLog0"
        Me.lblLog0.Size = New System.Drawing.Size(71, 13)
        Me.lblLog0.TabIndex = 0
        Me.lblLog0.Text = "Class/Type"
        Me.lblLog0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.qdlServer)
        Me.GroupBox8.Location = New System.Drawing.Point(13, 14)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(301, 37)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "Server :"
        '
        'qdlServer
        '
        Me.qdlServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.qdlServer.FormattingEnabled = True
        Me.qdlServer.Location = New System.Drawing.Point(56, 10)
        Me.qdlServer.Name = "qdlServer"
        Me.qdlServer.Size = New System.Drawing.Size(167, 21)
        Me.qdlServer.TabIndex = 0
        '
        'tpDiagnostics
        '
        Me.tpDiagnostics.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpDiagnostics.Controls.Add(Me.GroupBox12)
        Me.tpDiagnostics.Location = New System.Drawing.Point(4, 22)
        Me.tpDiagnostics.Name = "tpDiagnostics"
        Me.tpDiagnostics.Size = New System.Drawing.Size(947, 287)
        Me.tpDiagnostics.TabIndex = 4
        Me.tpDiagnostics.Text = "Diagnostics"
        Me.tpDiagnostics.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.GroupBox15)
        Me.GroupBox12.Controls.Add(Me.GroupBox14)
        Me.GroupBox12.Controls.Add(Me.GroupBox13)
        Me.GroupBox12.Location = New System.Drawing.Point(5, 6)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(688, 268)
        Me.GroupBox12.TabIndex = 0
        Me.GroupBox12.TabStop = False
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.btnLoadTest)
        Me.GroupBox15.Location = New System.Drawing.Point(362, 43)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(298, 194)
        Me.GroupBox15.TabIndex = 3
        Me.GroupBox15.TabStop = False
        '
        'btnLoadTest
        '
        Me.btnLoadTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadTest.Location = New System.Drawing.Point(15, 19)
        Me.btnLoadTest.Name = "btnLoadTest"
        Me.btnLoadTest.Size = New System.Drawing.Size(270, 157)
        Me.btnLoadTest.TabIndex = 0
        Me.btnLoadTest.Text = "Send Load Test1"
        Me.btnLoadTest.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtBytes)
        Me.GroupBox14.Controls.Add(Me.Label27)
        Me.GroupBox14.Controls.Add(Me.txtTransactions)
        Me.GroupBox14.Controls.Add(Me.Label26)
        Me.GroupBox14.Location = New System.Drawing.Point(29, 86)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(301, 152)
        Me.GroupBox14.TabIndex = 2
        Me.GroupBox14.TabStop = False
        '
        'txtBytes
        '
        Me.txtBytes.Location = New System.Drawing.Point(126, 96)
        Me.txtBytes.Name = "txtBytes"
        Me.txtBytes.Size = New System.Drawing.Size(97, 20)
        Me.txtBytes.TabIndex = 59
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(41, 99)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 13)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "Bytes to send :"
        '
        'txtTransactions
        '
        Me.txtTransactions.Location = New System.Drawing.Point(125, 37)
        Me.txtTransactions.Name = "txtTransactions"
        Me.txtTransactions.Size = New System.Drawing.Size(97, 20)
        Me.txtTransactions.TabIndex = 57
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 41)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(112, 13)
        Me.Label26.TabIndex = 56
        Me.Label26.Text = "Transactions to send :"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label25)
        Me.GroupBox13.Controls.Add(Me.qdlServerDiagnostics)
        Me.GroupBox13.Location = New System.Drawing.Point(29, 43)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(301, 37)
        Me.GroupBox13.TabIndex = 1
        Me.GroupBox13.TabStop = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(44, 13)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Server :"
        '
        'qdlServerDiagnostics
        '
        Me.qdlServerDiagnostics.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.qdlServerDiagnostics.FormattingEnabled = True
        Me.qdlServerDiagnostics.Location = New System.Drawing.Point(56, 10)
        Me.qdlServerDiagnostics.Name = "qdlServerDiagnostics"
        Me.qdlServerDiagnostics.Size = New System.Drawing.Size(167, 21)
        Me.qdlServerDiagnostics.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.lblEULA)
        Me.GroupBox2.Controls.Add(Me.lblMicrosoftCopyright)
        Me.GroupBox2.Controls.Add(Me.lblOnlyTELTANOR)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 495)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(510, 181)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(38, 59)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(457, 1)
        Me.Label28.TabIndex = 6
        '
        'lblEULA
        '
        Me.lblEULA.Location = New System.Drawing.Point(37, 80)
        Me.lblEULA.Name = "lblEULA"
        Me.lblEULA.Size = New System.Drawing.Size(454, 61)
        Me.lblEULA.TabIndex = 5
        Me.lblEULA.Text = "Label1"
        '
        'lblMicrosoftCopyright
        '
        Me.lblMicrosoftCopyright.Location = New System.Drawing.Point(37, 38)
        Me.lblMicrosoftCopyright.Name = "lblMicrosoftCopyright"
        Me.lblMicrosoftCopyright.Size = New System.Drawing.Size(456, 13)
        Me.lblMicrosoftCopyright.TabIndex = 3
        Me.lblMicrosoftCopyright.Text = "Label1"
        Me.lblMicrosoftCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOnlyTELTANOR
        '
        Me.lblOnlyTELTANOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnlyTELTANOR.Location = New System.Drawing.Point(37, 16)
        Me.lblOnlyTELTANOR.Name = "lblOnlyTELTANOR"
        Me.lblOnlyTELTANOR.Size = New System.Drawing.Size(456, 13)
        Me.lblOnlyTELTANOR.TabIndex = 2
        Me.lblOnlyTELTANOR.Text = "Label1"
        Me.lblOnlyTELTANOR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnGridOutput)
        Me.GroupBox3.Controls.Add(Me.btnCopyVersionToClipboard)
        Me.GroupBox3.Controls.Add(Me.btnSaveScreenToFile)
        Me.GroupBox3.Controls.Add(Me.btnPrintScreen)
        Me.GroupBox3.Location = New System.Drawing.Point(864, 500)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(91, 176)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'btnGridOutput
        '
        Me.btnGridOutput.Location = New System.Drawing.Point(6, 151)
        Me.btnGridOutput.Name = "btnGridOutput"
        Me.btnGridOutput.Size = New System.Drawing.Size(79, 24)
        Me.btnGridOutput.TabIndex = 7
        Me.btnGridOutput.Text = "Grid Output"
        Me.btnGridOutput.UseVisualStyleBackColor = True
        '
        'btnCopyVersionToClipboard
        '
        Me.btnCopyVersionToClipboard.Location = New System.Drawing.Point(6, 100)
        Me.btnCopyVersionToClipboard.Name = "btnCopyVersionToClipboard"
        Me.btnCopyVersionToClipboard.Size = New System.Drawing.Size(80, 41)
        Me.btnCopyVersionToClipboard.TabIndex = 6
        Me.btnCopyVersionToClipboard.Text = "Copy Version to Clipboard"
        Me.btnCopyVersionToClipboard.UseVisualStyleBackColor = True
        '
        'btnSaveScreenToFile
        '
        Me.btnSaveScreenToFile.Location = New System.Drawing.Point(6, 49)
        Me.btnSaveScreenToFile.Name = "btnSaveScreenToFile"
        Me.btnSaveScreenToFile.Size = New System.Drawing.Size(80, 45)
        Me.btnSaveScreenToFile.TabIndex = 5
        Me.btnSaveScreenToFile.Text = "Save Screen to File"
        Me.btnSaveScreenToFile.UseVisualStyleBackColor = True
        '
        'btnPrintScreen
        '
        Me.btnPrintScreen.Location = New System.Drawing.Point(5, 10)
        Me.btnPrintScreen.Name = "btnPrintScreen"
        Me.btnPrintScreen.Size = New System.Drawing.Size(80, 24)
        Me.btnPrintScreen.TabIndex = 4
        Me.btnPrintScreen.Text = "Print Screen"
        Me.btnPrintScreen.UseVisualStyleBackColor = True
        '
        'picTELTANOR
        '
        Me.picTELTANOR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picTELTANOR.Location = New System.Drawing.Point(765, 504)
        Me.picTELTANOR.Name = "picTELTANOR"
        Me.picTELTANOR.Size = New System.Drawing.Size(93, 171)
        Me.picTELTANOR.TabIndex = 4
        Me.picTELTANOR.TabStop = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 5000
        Me.ToolTip1.AutoPopDelay = 50000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipTitle = "Secondary Server Connections"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(986, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFAHELPOpenUsersec, Me.tsmFAHELPOpenMTUS, Me.tsmFAHELPOpenHelp})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'tsmFAHELPOpenUsersec
        '
        Me.tsmFAHELPOpenUsersec.Name = "tsmFAHELPOpenUsersec"
        Me.tsmFAHELPOpenUsersec.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.tsmFAHELPOpenUsersec.Size = New System.Drawing.Size(336, 22)
        Me.tsmFAHELPOpenUsersec.Text = "&Open Usersec in MTUS Manual"
        '
        'tsmFAHELPOpenMTUS
        '
        Me.tsmFAHELPOpenMTUS.Name = "tsmFAHELPOpenMTUS"
        Me.tsmFAHELPOpenMTUS.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.tsmFAHELPOpenMTUS.Size = New System.Drawing.Size(336, 22)
        Me.tsmFAHELPOpenMTUS.Text = "Open Modules\Tasks (MTUS) Security Manual"
        '
        'tsmFAHELPOpenHelp
        '
        Me.tsmFAHELPOpenHelp.Name = "tsmFAHELPOpenHelp"
        Me.tsmFAHELPOpenHelp.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.tsmFAHELPOpenHelp.Size = New System.Drawing.Size(336, 22)
        Me.tsmFAHELPOpenHelp.Text = "Open Documentation Menu"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "File Name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 310
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Version"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Last Date Modified"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 205
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle40
        Me.DataGridViewTextBoxColumn4.HeaderText = "Program"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 150
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "123456789012345678901234567890123456789012345678901234567890"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 500
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(986, 686)
        Me.Controls.Add(Me.picTELTANOR)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tabAbout)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About TELTANOR"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabAbout.ResumeLayout(False)
        Me.tpProgramInfo.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tpPackageInfo.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.dgvFileVersion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpUserSec.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.dgvUserSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLogging.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.tpDiagnostics.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.picTELTANOR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
