<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmText2PDF
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmText2PDF))
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
    Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmOptions = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmCreatePDF = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmOpenPDF = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmResetToDefaults = New System.Windows.Forms.ToolStripMenuItem()
    Me.tsmPrintScreen = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.tsbExit = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbCreatePDF = New System.Windows.Forms.ToolStripButton()
    Me.tsbOpenPDF = New System.Windows.Forms.ToolStripButton()
    Me.tsbResetToDefaults = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbPrintScreen = New System.Windows.Forms.ToolStripButton()
    Me.grpFileNames = New System.Windows.Forms.GroupBox()
    Me.btnOutput = New LorroZo.GUI.Controls.TELTANORCommandButton()
    Me.txtOutputFileName = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.btnInput = New LorroZo.GUI.Controls.TELTANORCommandButton()
    Me.txtInputFileName = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.grpPDFOptions = New System.Windows.Forms.GroupBox()
    Me.TeltanorLabel12 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel11 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel10 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel9 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel8 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel7 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel6 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel5 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.cmbTopMargin = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbLeftMargin = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbRotate = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbLinesPerPage = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbVerticalSpacing = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbPaperSize = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbFontSize = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.cmbFontName = New LorroZo.GUI.Controls.TELTANORComboBox()
    Me.TeltanorLabel4 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.txtTitle = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.TeltanorLabel3 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.txtSubject = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.TeltanorLabel2 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.txtKeywords = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.TeltanorLabel1 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.txtCreator = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.lblAuthor = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.txtAuthor = New LorroZo.GUI.Controls.TELTANORTextBox()
    Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
    Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
    Me.tssStatus = New System.Windows.Forms.ToolStripStatusLabel()
    Me.TeltanorLabel13 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.TeltanorLabel14 = New LorroZo.GUI.Controls.TELTANORLabel()
    Me.MenuStrip1.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.grpFileNames.SuspendLayout()
    Me.grpPDFOptions.SuspendLayout()
    Me.StatusStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmOptions})
    Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip1.Name = "MenuStrip1"
    Me.MenuStrip1.Size = New System.Drawing.Size(683, 24)
    Me.MenuStrip1.TabIndex = 0
    Me.MenuStrip1.Text = "MenuStrip1"
    '
    'tsmFile
    '
    Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmExit})
    Me.tsmFile.Name = "tsmFile"
    Me.tsmFile.Size = New System.Drawing.Size(35, 20)
    Me.tsmFile.Text = "&File"
    '
    'tsmExit
    '
    Me.tsmExit.Name = "tsmExit"
    Me.tsmExit.ShortcutKeys = System.Windows.Forms.Keys.F12
    Me.tsmExit.Size = New System.Drawing.Size(128, 22)
    Me.tsmExit.Text = "E&xit"
    '
    'tsmOptions
    '
    Me.tsmOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCreatePDF, Me.tsmOpenPDF, Me.tsmResetToDefaults, Me.tsmPrintScreen})
    Me.tsmOptions.Name = "tsmOptions"
    Me.tsmOptions.Size = New System.Drawing.Size(56, 20)
    Me.tsmOptions.Text = "&Options"
    '
    'tsmCreatePDF
    '
    Me.tsmCreatePDF.Name = "tsmCreatePDF"
    Me.tsmCreatePDF.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
    Me.tsmCreatePDF.Size = New System.Drawing.Size(208, 22)
    Me.tsmCreatePDF.Text = "Create PDF"
    '
    'tsmOpenPDF
    '
    Me.tsmOpenPDF.Name = "tsmOpenPDF"
    Me.tsmOpenPDF.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
    Me.tsmOpenPDF.Size = New System.Drawing.Size(208, 22)
    Me.tsmOpenPDF.Text = "Open PDF"
    '
    'tsmResetToDefaults
    '
    Me.tsmResetToDefaults.Name = "tsmResetToDefaults"
    Me.tsmResetToDefaults.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
    Me.tsmResetToDefaults.Size = New System.Drawing.Size(208, 22)
    Me.tsmResetToDefaults.Text = "Reset to Defaults"
    '
    'tsmPrintScreen
    '
    Me.tsmPrintScreen.Name = "tsmPrintScreen"
    Me.tsmPrintScreen.ShortcutKeys = System.Windows.Forms.Keys.F11
    Me.tsmPrintScreen.Size = New System.Drawing.Size(208, 22)
    Me.tsmPrintScreen.Text = "Print Screen"
    '
    'ToolStrip1
    '
    Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbExit, Me.ToolStripSeparator1, Me.tsbCreatePDF, Me.tsbOpenPDF, Me.tsbResetToDefaults, Me.ToolStripSeparator2, Me.tsbPrintScreen})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(683, 31)
    Me.ToolStrip1.TabIndex = 1
    Me.ToolStrip1.Text = "ToolStrip1"
    '
    'tsbExit
    '
    Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
    Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbExit.Name = "tsbExit"
    Me.tsbExit.Size = New System.Drawing.Size(28, 28)
    Me.tsbExit.Text = "ToolStripButton1"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
    '
    'tsbCreatePDF
    '
    Me.tsbCreatePDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbCreatePDF.Image = CType(resources.GetObject("tsbCreatePDF.Image"), System.Drawing.Image)
    Me.tsbCreatePDF.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbCreatePDF.Name = "tsbCreatePDF"
    Me.tsbCreatePDF.Size = New System.Drawing.Size(28, 28)
    Me.tsbCreatePDF.Text = "ToolStripButton2"
    '
    'tsbOpenPDF
    '
    Me.tsbOpenPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbOpenPDF.Image = CType(resources.GetObject("tsbOpenPDF.Image"), System.Drawing.Image)
    Me.tsbOpenPDF.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbOpenPDF.Name = "tsbOpenPDF"
    Me.tsbOpenPDF.Size = New System.Drawing.Size(28, 28)
    Me.tsbOpenPDF.Text = "ToolStripButton3"
    '
    'tsbResetToDefaults
    '
    Me.tsbResetToDefaults.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbResetToDefaults.Image = CType(resources.GetObject("tsbResetToDefaults.Image"), System.Drawing.Image)
    Me.tsbResetToDefaults.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbResetToDefaults.Name = "tsbResetToDefaults"
    Me.tsbResetToDefaults.Size = New System.Drawing.Size(28, 28)
    Me.tsbResetToDefaults.Text = "ToolStripButton4"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
    '
    'tsbPrintScreen
    '
    Me.tsbPrintScreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbPrintScreen.Image = CType(resources.GetObject("tsbPrintScreen.Image"), System.Drawing.Image)
    Me.tsbPrintScreen.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbPrintScreen.Name = "tsbPrintScreen"
    Me.tsbPrintScreen.Size = New System.Drawing.Size(28, 28)
    Me.tsbPrintScreen.Text = "ToolStripButton5"
    '
    'grpFileNames
    '
    Me.grpFileNames.Controls.Add(Me.TeltanorLabel14)
    Me.grpFileNames.Controls.Add(Me.TeltanorLabel13)
    Me.grpFileNames.Controls.Add(Me.btnOutput)
    Me.grpFileNames.Controls.Add(Me.txtOutputFileName)
    Me.grpFileNames.Controls.Add(Me.btnInput)
    Me.grpFileNames.Controls.Add(Me.txtInputFileName)
    Me.grpFileNames.Location = New System.Drawing.Point(10, 83)
    Me.grpFileNames.Name = "grpFileNames"
    Me.grpFileNames.Size = New System.Drawing.Size(666, 103)
    Me.grpFileNames.TabIndex = 0
    Me.grpFileNames.TabStop = False
    Me.grpFileNames.Text = "File Names"
    '
    'btnOutput
    '
    Me.btnOutput.DisabledImage = Nothing
    Me.btnOutput.DisabledImageFileName = Nothing
    Me.btnOutput.EnabledImage = Nothing
    Me.btnOutput.EnabledImageFileName = Nothing
    Me.btnOutput.HighlightColor = System.Drawing.Color.Blue
    Me.btnOutput.HighlightOnMouseHover = True
    Me.btnOutput.HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot
    Me.btnOutput.HighlightRectOffset = 5
    Me.btnOutput.HighlightWidth = 1.0!
    Me.btnOutput.Location = New System.Drawing.Point(616, 56)
    Me.btnOutput.Name = "btnOutput"
    Me.btnOutput.Size = New System.Drawing.Size(35, 20)
    Me.btnOutput.TabIndex = 3
    Me.btnOutput.Text = "..."
    Me.btnOutput.UseVisualStyleBackColor = True
    '
    'txtOutputFileName
    '
    Me.txtOutputFileName.AllowNegativeNumbers = False
    Me.txtOutputFileName.AssociateLabel = Nothing
    Me.txtOutputFileName.AssociateLabelAutoSize = False
    Me.txtOutputFileName.AssociateLabelHighlightOnFocus = False
    Me.txtOutputFileName.AssociateLabelPadding = 0
    Me.txtOutputFileName.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtOutputFileName.AssociateLabelText = Nothing
    Me.txtOutputFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtOutputFileName.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtOutputFileName.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtOutputFileName.ChangeBackColorOnFocus = True
    Me.txtOutputFileName.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtOutputFileName.Editable = True
    Me.txtOutputFileName.EnforceLowerCase = False
    Me.txtOutputFileName.EnforceNormalCase = False
    Me.txtOutputFileName.EnforceUpperCase = False
    Me.txtOutputFileName.HasAssociateLabel = False
    Me.txtOutputFileName.Location = New System.Drawing.Point(52, 58)
    Me.txtOutputFileName.MoneyPrecision = 2
    Me.txtOutputFileName.Name = "txtOutputFileName"
    Me.txtOutputFileName.ReadOnly = True
    Me.txtOutputFileName.Size = New System.Drawing.Size(558, 20)
    Me.txtOutputFileName.TabIndex = 1
    '
    'btnInput
    '
    Me.btnInput.DisabledImage = Nothing
    Me.btnInput.DisabledImageFileName = Nothing
    Me.btnInput.EnabledImage = Nothing
    Me.btnInput.EnabledImageFileName = Nothing
    Me.btnInput.HighlightColor = System.Drawing.Color.Blue
    Me.btnInput.HighlightOnMouseHover = True
    Me.btnInput.HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot
    Me.btnInput.HighlightRectOffset = 5
    Me.btnInput.HighlightWidth = 1.0!
    Me.btnInput.Location = New System.Drawing.Point(616, 21)
    Me.btnInput.Name = "btnInput"
    Me.btnInput.Size = New System.Drawing.Size(35, 20)
    Me.btnInput.TabIndex = 1
    Me.btnInput.Text = "..."
    Me.btnInput.UseVisualStyleBackColor = True
    '
    'txtInputFileName
    '
    Me.txtInputFileName.AllowNegativeNumbers = False
    Me.txtInputFileName.AssociateLabel = Nothing
    Me.txtInputFileName.AssociateLabelAutoSize = False
    Me.txtInputFileName.AssociateLabelHighlightOnFocus = False
    Me.txtInputFileName.AssociateLabelPadding = 0
    Me.txtInputFileName.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtInputFileName.AssociateLabelText = Nothing
    Me.txtInputFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtInputFileName.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtInputFileName.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtInputFileName.ChangeBackColorOnFocus = True
    Me.txtInputFileName.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtInputFileName.Editable = True
    Me.txtInputFileName.EnforceLowerCase = False
    Me.txtInputFileName.EnforceNormalCase = False
    Me.txtInputFileName.EnforceUpperCase = False
    Me.txtInputFileName.HasAssociateLabel = False
    Me.txtInputFileName.Location = New System.Drawing.Point(52, 22)
    Me.txtInputFileName.MoneyPrecision = 2
    Me.txtInputFileName.Name = "txtInputFileName"
    Me.txtInputFileName.ReadOnly = True
    Me.txtInputFileName.Size = New System.Drawing.Size(558, 20)
    Me.txtInputFileName.TabIndex = 0
    '
    'grpPDFOptions
    '
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel12)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel11)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel10)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel9)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel8)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel7)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel6)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel5)
    Me.grpPDFOptions.Controls.Add(Me.cmbTopMargin)
    Me.grpPDFOptions.Controls.Add(Me.cmbLeftMargin)
    Me.grpPDFOptions.Controls.Add(Me.cmbRotate)
    Me.grpPDFOptions.Controls.Add(Me.cmbLinesPerPage)
    Me.grpPDFOptions.Controls.Add(Me.cmbVerticalSpacing)
    Me.grpPDFOptions.Controls.Add(Me.cmbPaperSize)
    Me.grpPDFOptions.Controls.Add(Me.cmbFontSize)
    Me.grpPDFOptions.Controls.Add(Me.cmbFontName)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel4)
    Me.grpPDFOptions.Controls.Add(Me.txtTitle)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel3)
    Me.grpPDFOptions.Controls.Add(Me.txtSubject)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel2)
    Me.grpPDFOptions.Controls.Add(Me.txtKeywords)
    Me.grpPDFOptions.Controls.Add(Me.TeltanorLabel1)
    Me.grpPDFOptions.Controls.Add(Me.txtCreator)
    Me.grpPDFOptions.Controls.Add(Me.lblAuthor)
    Me.grpPDFOptions.Controls.Add(Me.txtAuthor)
    Me.grpPDFOptions.Location = New System.Drawing.Point(10, 192)
    Me.grpPDFOptions.Name = "grpPDFOptions"
    Me.grpPDFOptions.Size = New System.Drawing.Size(666, 492)
    Me.grpPDFOptions.TabIndex = 1
    Me.grpPDFOptions.TabStop = False
    Me.grpPDFOptions.Text = "PDF Options"
    '
    'TeltanorLabel12
    '
    Me.TeltanorLabel12.AutoSize = True
    Me.TeltanorLabel12.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel12.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel12.BorderWidth = 1.3!
    Me.TeltanorLabel12.Location = New System.Drawing.Point(31, 451)
    Me.TeltanorLabel12.Name = "TeltanorLabel12"
    Me.TeltanorLabel12.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel12.Size = New System.Drawing.Size(67, 13)
    Me.TeltanorLabel12.TabIndex = 25
    Me.TeltanorLabel12.Text = "Top Margin :"
    Me.TeltanorLabel12.WillDrawBorder = True
    '
    'TeltanorLabel11
    '
    Me.TeltanorLabel11.AutoSize = True
    Me.TeltanorLabel11.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel11.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel11.BorderWidth = 1.3!
    Me.TeltanorLabel11.Location = New System.Drawing.Point(32, 417)
    Me.TeltanorLabel11.Name = "TeltanorLabel11"
    Me.TeltanorLabel11.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel11.Size = New System.Drawing.Size(66, 13)
    Me.TeltanorLabel11.TabIndex = 24
    Me.TeltanorLabel11.Text = "Left Margin :"
    Me.TeltanorLabel11.WillDrawBorder = True
    '
    'TeltanorLabel10
    '
    Me.TeltanorLabel10.AutoSize = True
    Me.TeltanorLabel10.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel10.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel10.BorderWidth = 1.3!
    Me.TeltanorLabel10.Location = New System.Drawing.Point(53, 374)
    Me.TeltanorLabel10.Name = "TeltanorLabel10"
    Me.TeltanorLabel10.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel10.Size = New System.Drawing.Size(45, 13)
    Me.TeltanorLabel10.TabIndex = 23
    Me.TeltanorLabel10.Text = "Rotate :"
    Me.TeltanorLabel10.WillDrawBorder = True
    '
    'TeltanorLabel9
    '
    Me.TeltanorLabel9.AutoSize = True
    Me.TeltanorLabel9.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel9.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel9.BorderWidth = 1.3!
    Me.TeltanorLabel9.Location = New System.Drawing.Point(305, 338)
    Me.TeltanorLabel9.Name = "TeltanorLabel9"
    Me.TeltanorLabel9.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel9.Size = New System.Drawing.Size(96, 13)
    Me.TeltanorLabel9.TabIndex = 22
    Me.TeltanorLabel9.Text = "or Lines per Page :"
    Me.TeltanorLabel9.WillDrawBorder = True
    '
    'TeltanorLabel8
    '
    Me.TeltanorLabel8.AutoSize = True
    Me.TeltanorLabel8.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel8.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel8.BorderWidth = 1.3!
    Me.TeltanorLabel8.Location = New System.Drawing.Point(8, 338)
    Me.TeltanorLabel8.Name = "TeltanorLabel8"
    Me.TeltanorLabel8.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel8.Size = New System.Drawing.Size(90, 13)
    Me.TeltanorLabel8.TabIndex = 21
    Me.TeltanorLabel8.Text = "Vertical Spacing :"
    Me.TeltanorLabel8.WillDrawBorder = True
    '
    'TeltanorLabel7
    '
    Me.TeltanorLabel7.AutoSize = True
    Me.TeltanorLabel7.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel7.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel7.BorderWidth = 1.3!
    Me.TeltanorLabel7.Location = New System.Drawing.Point(34, 299)
    Me.TeltanorLabel7.Name = "TeltanorLabel7"
    Me.TeltanorLabel7.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel7.Size = New System.Drawing.Size(64, 13)
    Me.TeltanorLabel7.TabIndex = 20
    Me.TeltanorLabel7.Text = "Paper Size :"
    Me.TeltanorLabel7.WillDrawBorder = True
    '
    'TeltanorLabel6
    '
    Me.TeltanorLabel6.AutoSize = True
    Me.TeltanorLabel6.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel6.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel6.BorderWidth = 1.3!
    Me.TeltanorLabel6.Location = New System.Drawing.Point(41, 260)
    Me.TeltanorLabel6.Name = "TeltanorLabel6"
    Me.TeltanorLabel6.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel6.Size = New System.Drawing.Size(57, 13)
    Me.TeltanorLabel6.TabIndex = 19
    Me.TeltanorLabel6.Text = "Font Size :"
    Me.TeltanorLabel6.WillDrawBorder = True
    '
    'TeltanorLabel5
    '
    Me.TeltanorLabel5.AutoSize = True
    Me.TeltanorLabel5.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel5.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel5.BorderWidth = 1.3!
    Me.TeltanorLabel5.Location = New System.Drawing.Point(64, 222)
    Me.TeltanorLabel5.Name = "TeltanorLabel5"
    Me.TeltanorLabel5.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel5.Size = New System.Drawing.Size(34, 13)
    Me.TeltanorLabel5.TabIndex = 18
    Me.TeltanorLabel5.Text = "Font :"
    Me.TeltanorLabel5.WillDrawBorder = True
    '
    'cmbTopMargin
    '
    Me.cmbTopMargin.AssociateLabel = Nothing
    Me.cmbTopMargin.AssociateLabelAutoSize = False
    Me.cmbTopMargin.AssociateLabelHighlightOnFocus = False
    Me.cmbTopMargin.AssociateLabelPadding = 0
    Me.cmbTopMargin.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbTopMargin.AssociateLabelText = Nothing
    Me.cmbTopMargin.BackColor = System.Drawing.Color.White
    Me.cmbTopMargin.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbTopMargin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbTopMargin.Editable = True
    Me.cmbTopMargin.FormattingEnabled = True
    Me.cmbTopMargin.GrowOnGotFocus = False
    Me.cmbTopMargin.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbTopMargin.HasAssociateLabel = False
    Me.cmbTopMargin.IsMasterFile = False
    Me.cmbTopMargin.Location = New System.Drawing.Point(109, 448)
    Me.cmbTopMargin.Name = "cmbTopMargin"
    Me.cmbTopMargin.Size = New System.Drawing.Size(179, 21)
    Me.cmbTopMargin.TabIndex = 13
    '
    'cmbLeftMargin
    '
    Me.cmbLeftMargin.AssociateLabel = Nothing
    Me.cmbLeftMargin.AssociateLabelAutoSize = False
    Me.cmbLeftMargin.AssociateLabelHighlightOnFocus = False
    Me.cmbLeftMargin.AssociateLabelPadding = 0
    Me.cmbLeftMargin.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbLeftMargin.AssociateLabelText = Nothing
    Me.cmbLeftMargin.BackColor = System.Drawing.Color.White
    Me.cmbLeftMargin.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbLeftMargin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbLeftMargin.Editable = True
    Me.cmbLeftMargin.FormattingEnabled = True
    Me.cmbLeftMargin.GrowOnGotFocus = False
    Me.cmbLeftMargin.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbLeftMargin.HasAssociateLabel = False
    Me.cmbLeftMargin.IsMasterFile = False
    Me.cmbLeftMargin.Location = New System.Drawing.Point(109, 409)
    Me.cmbLeftMargin.Name = "cmbLeftMargin"
    Me.cmbLeftMargin.Size = New System.Drawing.Size(179, 21)
    Me.cmbLeftMargin.TabIndex = 12
    '
    'cmbRotate
    '
    Me.cmbRotate.AssociateLabel = Nothing
    Me.cmbRotate.AssociateLabelAutoSize = False
    Me.cmbRotate.AssociateLabelHighlightOnFocus = False
    Me.cmbRotate.AssociateLabelPadding = 0
    Me.cmbRotate.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbRotate.AssociateLabelText = Nothing
    Me.cmbRotate.BackColor = System.Drawing.Color.White
    Me.cmbRotate.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbRotate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbRotate.Editable = True
    Me.cmbRotate.FormattingEnabled = True
    Me.cmbRotate.GrowOnGotFocus = False
    Me.cmbRotate.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbRotate.HasAssociateLabel = False
    Me.cmbRotate.IsMasterFile = False
    Me.cmbRotate.Location = New System.Drawing.Point(109, 371)
    Me.cmbRotate.Name = "cmbRotate"
    Me.cmbRotate.Size = New System.Drawing.Size(179, 21)
    Me.cmbRotate.TabIndex = 11
    '
    'cmbLinesPerPage
    '
    Me.cmbLinesPerPage.AssociateLabel = Nothing
    Me.cmbLinesPerPage.AssociateLabelAutoSize = False
    Me.cmbLinesPerPage.AssociateLabelHighlightOnFocus = False
    Me.cmbLinesPerPage.AssociateLabelPadding = 0
    Me.cmbLinesPerPage.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbLinesPerPage.AssociateLabelText = Nothing
    Me.cmbLinesPerPage.BackColor = System.Drawing.Color.White
    Me.cmbLinesPerPage.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbLinesPerPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbLinesPerPage.Editable = True
    Me.cmbLinesPerPage.FormattingEnabled = True
    Me.cmbLinesPerPage.GrowOnGotFocus = False
    Me.cmbLinesPerPage.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbLinesPerPage.HasAssociateLabel = False
    Me.cmbLinesPerPage.IsMasterFile = False
    Me.cmbLinesPerPage.Location = New System.Drawing.Point(423, 330)
    Me.cmbLinesPerPage.Name = "cmbLinesPerPage"
    Me.cmbLinesPerPage.Size = New System.Drawing.Size(179, 21)
    Me.cmbLinesPerPage.TabIndex = 10
    '
    'cmbVerticalSpacing
    '
    Me.cmbVerticalSpacing.AssociateLabel = Nothing
    Me.cmbVerticalSpacing.AssociateLabelAutoSize = False
    Me.cmbVerticalSpacing.AssociateLabelHighlightOnFocus = False
    Me.cmbVerticalSpacing.AssociateLabelPadding = 0
    Me.cmbVerticalSpacing.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbVerticalSpacing.AssociateLabelText = Nothing
    Me.cmbVerticalSpacing.BackColor = System.Drawing.Color.White
    Me.cmbVerticalSpacing.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbVerticalSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbVerticalSpacing.Editable = True
    Me.cmbVerticalSpacing.FormattingEnabled = True
    Me.cmbVerticalSpacing.GrowOnGotFocus = False
    Me.cmbVerticalSpacing.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbVerticalSpacing.HasAssociateLabel = False
    Me.cmbVerticalSpacing.IsMasterFile = False
    Me.cmbVerticalSpacing.Location = New System.Drawing.Point(109, 330)
    Me.cmbVerticalSpacing.Name = "cmbVerticalSpacing"
    Me.cmbVerticalSpacing.Size = New System.Drawing.Size(179, 21)
    Me.cmbVerticalSpacing.TabIndex = 9
    '
    'cmbPaperSize
    '
    Me.cmbPaperSize.AssociateLabel = Nothing
    Me.cmbPaperSize.AssociateLabelAutoSize = False
    Me.cmbPaperSize.AssociateLabelHighlightOnFocus = False
    Me.cmbPaperSize.AssociateLabelPadding = 0
    Me.cmbPaperSize.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbPaperSize.AssociateLabelText = Nothing
    Me.cmbPaperSize.BackColor = System.Drawing.Color.White
    Me.cmbPaperSize.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbPaperSize.Editable = True
    Me.cmbPaperSize.FormattingEnabled = True
    Me.cmbPaperSize.GrowOnGotFocus = False
    Me.cmbPaperSize.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbPaperSize.HasAssociateLabel = False
    Me.cmbPaperSize.IsMasterFile = False
    Me.cmbPaperSize.Items.AddRange(New Object() {"11"" x 8.5"" - Landscape", "8.5"" x 11"" - Portrait", "8.5"" x 14"" - Portrait", "14"" x 11"" - Landscape"})
    Me.cmbPaperSize.Location = New System.Drawing.Point(109, 291)
    Me.cmbPaperSize.Name = "cmbPaperSize"
    Me.cmbPaperSize.Size = New System.Drawing.Size(179, 21)
    Me.cmbPaperSize.TabIndex = 8
    '
    'cmbFontSize
    '
    Me.cmbFontSize.AssociateLabel = Nothing
    Me.cmbFontSize.AssociateLabelAutoSize = False
    Me.cmbFontSize.AssociateLabelHighlightOnFocus = False
    Me.cmbFontSize.AssociateLabelPadding = 0
    Me.cmbFontSize.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbFontSize.AssociateLabelText = Nothing
    Me.cmbFontSize.BackColor = System.Drawing.Color.White
    Me.cmbFontSize.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbFontSize.Editable = True
    Me.cmbFontSize.FormattingEnabled = True
    Me.cmbFontSize.GrowOnGotFocus = False
    Me.cmbFontSize.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbFontSize.HasAssociateLabel = False
    Me.cmbFontSize.IsMasterFile = False
    Me.cmbFontSize.Location = New System.Drawing.Point(109, 252)
    Me.cmbFontSize.Name = "cmbFontSize"
    Me.cmbFontSize.Size = New System.Drawing.Size(179, 21)
    Me.cmbFontSize.TabIndex = 7
    '
    'cmbFontName
    '
    Me.cmbFontName.AssociateLabel = Nothing
    Me.cmbFontName.AssociateLabelAutoSize = False
    Me.cmbFontName.AssociateLabelHighlightOnFocus = False
    Me.cmbFontName.AssociateLabelPadding = 0
    Me.cmbFontName.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.cmbFontName.AssociateLabelText = Nothing
    Me.cmbFontName.BackColor = System.Drawing.Color.White
    Me.cmbFontName.BackColorOnUnEditable = System.Drawing.Color.LemonChiffon
    Me.cmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbFontName.Editable = True
    Me.cmbFontName.FormattingEnabled = True
    Me.cmbFontName.GrowOnGotFocus = False
    Me.cmbFontName.GrowToFit = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORControlGrowToFitSpecs.None
    Me.cmbFontName.HasAssociateLabel = False
    Me.cmbFontName.IsMasterFile = False
    Me.cmbFontName.Items.AddRange(New Object() {"Courier", "Courier New"})
    Me.cmbFontName.Location = New System.Drawing.Point(109, 214)
    Me.cmbFontName.Name = "cmbFontName"
    Me.cmbFontName.Size = New System.Drawing.Size(179, 21)
    Me.cmbFontName.TabIndex = 6
    '
    'TeltanorLabel4
    '
    Me.TeltanorLabel4.AutoSize = True
    Me.TeltanorLabel4.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel4.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel4.BorderWidth = 1.3!
    Me.TeltanorLabel4.Location = New System.Drawing.Point(65, 180)
    Me.TeltanorLabel4.Name = "TeltanorLabel4"
    Me.TeltanorLabel4.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel4.Size = New System.Drawing.Size(33, 13)
    Me.TeltanorLabel4.TabIndex = 9
    Me.TeltanorLabel4.Text = "Title :"
    Me.TeltanorLabel4.WillDrawBorder = True
    '
    'txtTitle
    '
    Me.txtTitle.AllowNegativeNumbers = False
    Me.txtTitle.AssociateLabel = Nothing
    Me.txtTitle.AssociateLabelAutoSize = False
    Me.txtTitle.AssociateLabelHighlightOnFocus = False
    Me.txtTitle.AssociateLabelPadding = 0
    Me.txtTitle.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtTitle.AssociateLabelText = Nothing
    Me.txtTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtTitle.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtTitle.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtTitle.ChangeBackColorOnFocus = True
    Me.txtTitle.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtTitle.Editable = True
    Me.txtTitle.EnforceLowerCase = False
    Me.txtTitle.EnforceNormalCase = False
    Me.txtTitle.EnforceUpperCase = False
    Me.txtTitle.HasAssociateLabel = False
    Me.txtTitle.Location = New System.Drawing.Point(109, 177)
    Me.txtTitle.MoneyPrecision = 2
    Me.txtTitle.Name = "txtTitle"
    Me.txtTitle.Size = New System.Drawing.Size(316, 20)
    Me.txtTitle.TabIndex = 5
    '
    'TeltanorLabel3
    '
    Me.TeltanorLabel3.AutoSize = True
    Me.TeltanorLabel3.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel3.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel3.BorderWidth = 1.3!
    Me.TeltanorLabel3.Location = New System.Drawing.Point(49, 144)
    Me.TeltanorLabel3.Name = "TeltanorLabel3"
    Me.TeltanorLabel3.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel3.Size = New System.Drawing.Size(49, 13)
    Me.TeltanorLabel3.TabIndex = 7
    Me.TeltanorLabel3.Text = "Subject :"
    Me.TeltanorLabel3.WillDrawBorder = True
    '
    'txtSubject
    '
    Me.txtSubject.AllowNegativeNumbers = False
    Me.txtSubject.AssociateLabel = Nothing
    Me.txtSubject.AssociateLabelAutoSize = False
    Me.txtSubject.AssociateLabelHighlightOnFocus = False
    Me.txtSubject.AssociateLabelPadding = 0
    Me.txtSubject.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtSubject.AssociateLabelText = Nothing
    Me.txtSubject.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtSubject.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtSubject.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtSubject.ChangeBackColorOnFocus = True
    Me.txtSubject.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtSubject.Editable = True
    Me.txtSubject.EnforceLowerCase = False
    Me.txtSubject.EnforceNormalCase = False
    Me.txtSubject.EnforceUpperCase = False
    Me.txtSubject.HasAssociateLabel = False
    Me.txtSubject.Location = New System.Drawing.Point(109, 141)
    Me.txtSubject.MoneyPrecision = 2
    Me.txtSubject.Name = "txtSubject"
    Me.txtSubject.Size = New System.Drawing.Size(316, 20)
    Me.txtSubject.TabIndex = 3
    '
    'TeltanorLabel2
    '
    Me.TeltanorLabel2.AutoSize = True
    Me.TeltanorLabel2.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel2.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel2.BorderWidth = 1.3!
    Me.TeltanorLabel2.Location = New System.Drawing.Point(39, 109)
    Me.TeltanorLabel2.Name = "TeltanorLabel2"
    Me.TeltanorLabel2.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel2.Size = New System.Drawing.Size(59, 13)
    Me.TeltanorLabel2.TabIndex = 5
    Me.TeltanorLabel2.Text = "Keywords :"
    Me.TeltanorLabel2.WillDrawBorder = True
    '
    'txtKeywords
    '
    Me.txtKeywords.AllowNegativeNumbers = False
    Me.txtKeywords.AssociateLabel = Nothing
    Me.txtKeywords.AssociateLabelAutoSize = False
    Me.txtKeywords.AssociateLabelHighlightOnFocus = False
    Me.txtKeywords.AssociateLabelPadding = 0
    Me.txtKeywords.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtKeywords.AssociateLabelText = Nothing
    Me.txtKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtKeywords.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtKeywords.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtKeywords.ChangeBackColorOnFocus = True
    Me.txtKeywords.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtKeywords.Editable = True
    Me.txtKeywords.EnforceLowerCase = False
    Me.txtKeywords.EnforceNormalCase = False
    Me.txtKeywords.EnforceUpperCase = False
    Me.txtKeywords.HasAssociateLabel = False
    Me.txtKeywords.Location = New System.Drawing.Point(109, 106)
    Me.txtKeywords.MoneyPrecision = 2
    Me.txtKeywords.Name = "txtKeywords"
    Me.txtKeywords.Size = New System.Drawing.Size(316, 20)
    Me.txtKeywords.TabIndex = 2
    '
    'TeltanorLabel1
    '
    Me.TeltanorLabel1.AutoSize = True
    Me.TeltanorLabel1.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel1.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel1.BorderWidth = 1.3!
    Me.TeltanorLabel1.Location = New System.Drawing.Point(51, 73)
    Me.TeltanorLabel1.Name = "TeltanorLabel1"
    Me.TeltanorLabel1.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel1.Size = New System.Drawing.Size(47, 13)
    Me.TeltanorLabel1.TabIndex = 19
    Me.TeltanorLabel1.Text = "Creator :"
    Me.TeltanorLabel1.WillDrawBorder = True
    '
    'txtCreator
    '
    Me.txtCreator.AllowNegativeNumbers = False
    Me.txtCreator.AssociateLabel = Nothing
    Me.txtCreator.AssociateLabelAutoSize = False
    Me.txtCreator.AssociateLabelHighlightOnFocus = False
    Me.txtCreator.AssociateLabelPadding = 0
    Me.txtCreator.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtCreator.AssociateLabelText = Nothing
    Me.txtCreator.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtCreator.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtCreator.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtCreator.ChangeBackColorOnFocus = True
    Me.txtCreator.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtCreator.Editable = True
    Me.txtCreator.EnforceLowerCase = False
    Me.txtCreator.EnforceNormalCase = False
    Me.txtCreator.EnforceUpperCase = False
    Me.txtCreator.HasAssociateLabel = False
    Me.txtCreator.Location = New System.Drawing.Point(109, 70)
    Me.txtCreator.MoneyPrecision = 2
    Me.txtCreator.Name = "txtCreator"
    Me.txtCreator.Size = New System.Drawing.Size(316, 20)
    Me.txtCreator.TabIndex = 1
    '
    'lblAuthor
    '
    Me.lblAuthor.AutoSize = True
    Me.lblAuthor.BorderColor = System.Drawing.Color.Blue
    Me.lblAuthor.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.lblAuthor.BorderWidth = 1.3!
    Me.lblAuthor.Location = New System.Drawing.Point(54, 36)
    Me.lblAuthor.Name = "lblAuthor"
    Me.lblAuthor.OnFocusForeColor = System.Drawing.Color.Blue
    Me.lblAuthor.Size = New System.Drawing.Size(44, 13)
    Me.lblAuthor.TabIndex = 18
    Me.lblAuthor.Text = "Author :"
    Me.lblAuthor.WillDrawBorder = True
    '
    'txtAuthor
    '
    Me.txtAuthor.AllowNegativeNumbers = False
    Me.txtAuthor.AssociateLabel = Nothing
    Me.txtAuthor.AssociateLabelAutoSize = False
    Me.txtAuthor.AssociateLabelHighlightOnFocus = False
    Me.txtAuthor.AssociateLabelPadding = 0
    Me.txtAuthor.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Automatic
    Me.txtAuthor.AssociateLabelText = Nothing
    Me.txtAuthor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtAuthor.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtAuthor.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
    Me.txtAuthor.ChangeBackColorOnFocus = True
    Me.txtAuthor.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.General
    Me.txtAuthor.Editable = True
    Me.txtAuthor.EnforceLowerCase = False
    Me.txtAuthor.EnforceNormalCase = False
    Me.txtAuthor.EnforceUpperCase = False
    Me.txtAuthor.HasAssociateLabel = False
    Me.txtAuthor.Location = New System.Drawing.Point(109, 33)
    Me.txtAuthor.MoneyPrecision = 2
    Me.txtAuthor.Name = "txtAuthor"
    Me.txtAuthor.Size = New System.Drawing.Size(316, 20)
    Me.txtAuthor.TabIndex = 0
    '
    'RichTextBox1
    '
    Me.RichTextBox1.Location = New System.Drawing.Point(31, 690)
    Me.RichTextBox1.Name = "RichTextBox1"
    Me.RichTextBox1.Size = New System.Drawing.Size(314, 28)
    Me.RichTextBox1.TabIndex = 4
    Me.RichTextBox1.Text = ""
    Me.RichTextBox1.Visible = False
    '
    'StatusStrip1
    '
    Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Top
    Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssStatus})
    Me.StatusStrip1.Location = New System.Drawing.Point(0, 55)
    Me.StatusStrip1.Name = "StatusStrip1"
    Me.StatusStrip1.Size = New System.Drawing.Size(683, 22)
    Me.StatusStrip1.TabIndex = 5
    Me.StatusStrip1.Text = "StatusStrip1"
    '
    'tssStatus
    '
    Me.tssStatus.Name = "tssStatus"
    Me.tssStatus.Size = New System.Drawing.Size(668, 17)
    Me.tssStatus.Spring = True
    '
    'TeltanorLabel13
    '
    Me.TeltanorLabel13.AutoSize = True
    Me.TeltanorLabel13.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel13.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel13.BorderWidth = 1.3!
    Me.TeltanorLabel13.Location = New System.Drawing.Point(14, 25)
    Me.TeltanorLabel13.Name = "TeltanorLabel13"
    Me.TeltanorLabel13.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel13.Size = New System.Drawing.Size(37, 13)
    Me.TeltanorLabel13.TabIndex = 19
    Me.TeltanorLabel13.Text = "Input :"
    Me.TeltanorLabel13.WillDrawBorder = True
    '
    'TeltanorLabel14
    '
    Me.TeltanorLabel14.AutoSize = True
    Me.TeltanorLabel14.BorderColor = System.Drawing.Color.Blue
    Me.TeltanorLabel14.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    Me.TeltanorLabel14.BorderWidth = 1.3!
    Me.TeltanorLabel14.Location = New System.Drawing.Point(6, 60)
    Me.TeltanorLabel14.Name = "TeltanorLabel14"
    Me.TeltanorLabel14.OnFocusForeColor = System.Drawing.Color.Blue
    Me.TeltanorLabel14.Size = New System.Drawing.Size(45, 13)
    Me.TeltanorLabel14.TabIndex = 20
    Me.TeltanorLabel14.Text = "Output :"
    Me.TeltanorLabel14.WillDrawBorder = True
    '
    'frmText2PDF
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(683, 707)
    Me.Controls.Add(Me.StatusStrip1)
    Me.Controls.Add(Me.RichTextBox1)
    Me.Controls.Add(Me.grpPDFOptions)
    Me.Controls.Add(Me.grpFileNames)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.MenuStrip1)
    Me.MainMenuStrip = Me.MenuStrip1
    Me.Name = "frmText2PDF"
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.grpFileNames.ResumeLayout(False)
    Me.grpFileNames.PerformLayout()
    Me.grpPDFOptions.ResumeLayout(False)
    Me.grpPDFOptions.PerformLayout()
    Me.StatusStrip1.ResumeLayout(False)
    Me.StatusStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCreatePDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmResetToDefaults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPrintScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCreatePDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbResetToDefaults As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbPrintScreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents grpFileNames As System.Windows.Forms.GroupBox
    Friend WithEvents btnInput As LorroZo.GUI.Controls.TELTANORCommandButton
    Friend WithEvents txtInputFileName As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents btnOutput As LorroZo.GUI.Controls.TELTANORCommandButton
    Friend WithEvents txtOutputFileName As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents grpPDFOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblAuthor As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents txtAuthor As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents TeltanorLabel4 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents txtTitle As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents TeltanorLabel3 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents txtSubject As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents TeltanorLabel2 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents txtKeywords As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents TeltanorLabel1 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents txtCreator As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents cmbTopMargin As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbLeftMargin As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbRotate As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbLinesPerPage As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbVerticalSpacing As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbPaperSize As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbFontSize As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents cmbFontName As LorroZo.GUI.Controls.TELTANORComboBox
    Friend WithEvents TeltanorLabel7 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel6 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel5 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel8 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel12 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel11 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel10 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents TeltanorLabel9 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
  Friend WithEvents tssStatus As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents TeltanorLabel14 As LorroZo.GUI.Controls.TELTANORLabel
  Friend WithEvents TeltanorLabel13 As LorroZo.GUI.Controls.TELTANORLabel
End Class
