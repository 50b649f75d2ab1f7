<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintGrid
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintGrid))
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCountPages = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCreateFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCreatePDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenInWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenInExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenWithExcelWizard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbCountPages = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbCreateFile = New System.Windows.Forms.ToolStripButton()
        Me.tsbCreatePDF = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenInWord = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenInExcel = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenWithExcelWizard = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grdPrint = New LorroZo.GUI.Controls.TELTANORGridNET()
        Me.fsdSave = New System.Windows.Forms.SaveFileDialog()
        Me.mnuMain.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grdPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmOptions})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(672, 24)
        Me.mnuMain.TabIndex = 0
        Me.mnuMain.Text = "MenuStrip1"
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
        Me.tsmOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCountPages, Me.tsmPrint, Me.tsmCreateFile, Me.tsmCreatePDF, Me.tsmOpenInWord, Me.tsmOpenInExcel, Me.tsmOpenWithExcelWizard})
        Me.tsmOptions.Name = "tsmOptions"
        Me.tsmOptions.Size = New System.Drawing.Size(56, 20)
        Me.tsmOptions.Text = "&Options"
        '
        'tsmCountPages
        '
        Me.tsmCountPages.Name = "tsmCountPages"
        Me.tsmCountPages.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.tsmCountPages.Size = New System.Drawing.Size(248, 22)
        Me.tsmCountPages.Text = "Count Pages..."
        '
        'tsmPrint
        '
        Me.tsmPrint.Name = "tsmPrint"
        Me.tsmPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F11), System.Windows.Forms.Keys)
        Me.tsmPrint.Size = New System.Drawing.Size(248, 22)
        Me.tsmPrint.Text = "Print..."
        '
        'tsmCreateFile
        '
        Me.tsmCreateFile.Name = "tsmCreateFile"
        Me.tsmCreateFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.tsmCreateFile.Size = New System.Drawing.Size(248, 22)
        Me.tsmCreateFile.Text = "Create File..."
        '
        'tsmCreatePDF
        '
        Me.tsmCreatePDF.Name = "tsmCreatePDF"
        Me.tsmCreatePDF.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmCreatePDF.Size = New System.Drawing.Size(248, 22)
        Me.tsmCreatePDF.Text = "Create PDF..."
        '
        'tsmOpenInWord
        '
        Me.tsmOpenInWord.Name = "tsmOpenInWord"
        Me.tsmOpenInWord.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.tsmOpenInWord.Size = New System.Drawing.Size(248, 22)
        Me.tsmOpenInWord.Text = "Open in Word..."
        '
        'tsmOpenInExcel
        '
        Me.tsmOpenInExcel.Name = "tsmOpenInExcel"
        Me.tsmOpenInExcel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.tsmOpenInExcel.Size = New System.Drawing.Size(248, 22)
        Me.tsmOpenInExcel.Text = "Open in Excel..."
        '
        'tsmOpenWithExcelWizard
        '
        Me.tsmOpenWithExcelWizard.Name = "tsmOpenWithExcelWizard"
        Me.tsmOpenWithExcelWizard.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.tsmOpenWithExcelWizard.Size = New System.Drawing.Size(248, 22)
        Me.tsmOpenWithExcelWizard.Text = "Open with Excel Wizard..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCountPages, Me.tsbPrint, Me.tsbCreateFile, Me.tsbCreatePDF, Me.tsbOpenInWord, Me.tsbOpenInExcel, Me.tsbOpenWithExcelWizard})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(672, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbCountPages
        '
        Me.tsbCountPages.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCountPages.Image = CType(resources.GetObject("tsbCountPages.Image"), System.Drawing.Image)
        Me.tsbCountPages.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCountPages.Name = "tsbCountPages"
        Me.tsbCountPages.Size = New System.Drawing.Size(28, 28)
        Me.tsbCountPages.Text = "Count Pages"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(28, 28)
        Me.tsbPrint.Text = "Print"
        '
        'tsbCreateFile
        '
        Me.tsbCreateFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCreateFile.Image = CType(resources.GetObject("tsbCreateFile.Image"), System.Drawing.Image)
        Me.tsbCreateFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCreateFile.Name = "tsbCreateFile"
        Me.tsbCreateFile.Size = New System.Drawing.Size(28, 28)
        Me.tsbCreateFile.Text = "Create File"
        '
        'tsbCreatePDF
        '
        Me.tsbCreatePDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCreatePDF.Image = CType(resources.GetObject("tsbCreatePDF.Image"), System.Drawing.Image)
        Me.tsbCreatePDF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCreatePDF.Name = "tsbCreatePDF"
        Me.tsbCreatePDF.Size = New System.Drawing.Size(28, 28)
        Me.tsbCreatePDF.Text = "Create PDF"
        '
        'tsbOpenInWord
        '
        Me.tsbOpenInWord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenInWord.Image = CType(resources.GetObject("tsbOpenInWord.Image"), System.Drawing.Image)
        Me.tsbOpenInWord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenInWord.Name = "tsbOpenInWord"
        Me.tsbOpenInWord.Size = New System.Drawing.Size(28, 28)
        Me.tsbOpenInWord.Text = "Open in Word"
        '
        'tsbOpenInExcel
        '
        Me.tsbOpenInExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenInExcel.Image = CType(resources.GetObject("tsbOpenInExcel.Image"), System.Drawing.Image)
        Me.tsbOpenInExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenInExcel.Name = "tsbOpenInExcel"
        Me.tsbOpenInExcel.Size = New System.Drawing.Size(28, 28)
        Me.tsbOpenInExcel.Text = "Open in Excel"
        '
        'tsbOpenWithExcelWizard
        '
        Me.tsbOpenWithExcelWizard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenWithExcelWizard.Image = CType(resources.GetObject("tsbOpenWithExcelWizard.Image"), System.Drawing.Image)
        Me.tsbOpenWithExcelWizard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenWithExcelWizard.Name = "tsbOpenWithExcelWizard"
        Me.tsbOpenWithExcelWizard.Size = New System.Drawing.Size(28, 28)
        Me.tsbOpenWithExcelWizard.Text = "Open with Excel Wizard"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.grdPrint)
        Me.Panel1.Location = New System.Drawing.Point(14, 67)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(646, 446)
        Me.Panel1.TabIndex = 2
        '
        'grdPrint
        '
        Me.grdPrint.AllowAddNew = False
        Me.grdPrint.AllowUserToAddRows = False
        Me.grdPrint.AllowUserToDeleteRows = False
        Me.grdPrint.AllowUserToOrderColumns = True
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.grdPrint.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.grdPrint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPrint.ChangeCellOnRightClick = False
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPrint.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.grdPrint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPrint.ColumnType = LorroZo.GUI.Controls.TELTANORGridNET.GridColumnType.eNone
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPrint.DefaultCellStyle = DataGridViewCellStyle21
        Me.grdPrint.Editable = False
        Me.grdPrint.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdPrint.FileSaveLocation = Nothing
        Me.grdPrint.GlobalGLDSYSDistrict = Nothing
        Me.grdPrint.GridBold = False
        Me.grdPrint.GridFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPrint.GrowingCombo = False
        Me.grdPrint.HeaderBold = False
        Me.grdPrint.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPrint.ImportBypassRowsWithDuplicateData = False
        Me.grdPrint.ImportColumns = 0
        Me.grdPrint.ImportMaximumRows = 10000
        Me.grdPrint.InterceptTabs = True
        Me.grdPrint.JustCalculateNoOfPages = False
        Me.grdPrint.Location = New System.Drawing.Point(11, 10)
        Me.grdPrint.Name = "grdPrint"
        Me.grdPrint.Persistence = False
        Me.grdPrint.PresetNewAccountClassColumnWithWildCards = False
        Me.grdPrint.RowHeight = 22
        Me.grdPrint.Size = New System.Drawing.Size(624, 420)
        Me.grdPrint.SmartCombo = False
        Me.grdPrint.TabIndex = 0
        Me.grdPrint.WordWrap = True
        '
        'frmPrintGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(672, 525)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.mnuMain)
        Me.DoubleBuffered = True
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(680, 551)
        Me.Name = "frmPrintGrid"
        Me.Text = "Grid Output"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.grdPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCountPages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCreateFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCreatePDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenInWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenInExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenWithExcelWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbCountPages As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCreateFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCreatePDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenInWord As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenInExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenWithExcelWizard As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grdPrint As GUI.Controls.TELTANORGridNET
    Friend WithEvents fsdSave As System.Windows.Forms.SaveFileDialog
End Class
