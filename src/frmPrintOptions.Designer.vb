<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintOptions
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkIncludeHeaders = New System.Windows.Forms.CheckBox()
        Me.lblChoosePrinter = New System.Windows.Forms.Label()
        Me.cmbPrinters = New System.Windows.Forms.ComboBox()
        Me.grpPrinterSettings = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbDuplex = New System.Windows.Forms.ComboBox()
        Me.lblNoOfCopies = New System.Windows.Forms.Label()
        Me.cmbNoOfCopies = New System.Windows.Forms.ComboBox()
        Me.chkPrintGridLines = New System.Windows.Forms.CheckBox()
        Me.btnInvertSelection = New LorroZo.GUI.Controls.TELTANORCommandButton()
        Me.btnUncheckAll = New LorroZo.GUI.Controls.TELTANORCommandButton()
        Me.btnCheckAll = New LorroZo.GUI.Controls.TELTANORCommandButton()
        Me.lstExclude = New System.Windows.Forms.CheckedListBox()
        Me.TeltanorLabel1 = New LorroZo.GUI.Controls.TELTANORLabel()
        Me.txtHeading = New LorroZo.GUI.Controls.TELTANORTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpOrientation = New System.Windows.Forms.GroupBox()
        Me.optLandscape = New System.Windows.Forms.RadioButton()
        Me.optPortrait = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbDelimiter = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpPrinterSettings.SuspendLayout()
        Me.grpOrientation.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPreview, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(292, 367)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(236, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(157, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 9
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 8
        Me.OK_Button.Text = "Continue"
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPreview.Location = New System.Drawing.Point(3, 3)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(67, 23)
        Me.btnPreview.TabIndex = 7
        Me.btnPreview.Text = "Preview..."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkIncludeHeaders)
        Me.Panel1.Controls.Add(Me.lblChoosePrinter)
        Me.Panel1.Controls.Add(Me.cmbPrinters)
        Me.Panel1.Controls.Add(Me.grpPrinterSettings)
        Me.Panel1.Controls.Add(Me.chkPrintGridLines)
        Me.Panel1.Controls.Add(Me.btnInvertSelection)
        Me.Panel1.Controls.Add(Me.btnUncheckAll)
        Me.Panel1.Controls.Add(Me.btnCheckAll)
        Me.Panel1.Controls.Add(Me.lstExclude)
        Me.Panel1.Controls.Add(Me.TeltanorLabel1)
        Me.Panel1.Controls.Add(Me.txtHeading)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.grpOrientation)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmbDelimiter)
        Me.Panel1.Location = New System.Drawing.Point(21, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(507, 350)
        Me.Panel1.TabIndex = 1
        '
        'chkIncludeHeaders
        '
        Me.chkIncludeHeaders.AutoSize = True
        Me.chkIncludeHeaders.Location = New System.Drawing.Point(293, 76)
        Me.chkIncludeHeaders.Name = "chkIncludeHeaders"
        Me.chkIncludeHeaders.Size = New System.Drawing.Size(142, 17)
        Me.chkIncludeHeaders.TabIndex = 17
        Me.chkIncludeHeaders.Text = "Include Column Headers"
        Me.chkIncludeHeaders.UseVisualStyleBackColor = True
        '
        'lblChoosePrinter
        '
        Me.lblChoosePrinter.AutoSize = True
        Me.lblChoosePrinter.Location = New System.Drawing.Point(10, 11)
        Me.lblChoosePrinter.Name = "lblChoosePrinter"
        Me.lblChoosePrinter.Size = New System.Drawing.Size(76, 13)
        Me.lblChoosePrinter.TabIndex = 16
        Me.lblChoosePrinter.Text = "Choose Printer"
        '
        'cmbPrinters
        '
        Me.cmbPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinters.FormattingEnabled = True
        Me.cmbPrinters.Location = New System.Drawing.Point(13, 33)
        Me.cmbPrinters.Name = "cmbPrinters"
        Me.cmbPrinters.Size = New System.Drawing.Size(252, 21)
        Me.cmbPrinters.TabIndex = 15
        '
        'grpPrinterSettings
        '
        Me.grpPrinterSettings.Controls.Add(Me.Label3)
        Me.grpPrinterSettings.Controls.Add(Me.cmbDuplex)
        Me.grpPrinterSettings.Controls.Add(Me.lblNoOfCopies)
        Me.grpPrinterSettings.Controls.Add(Me.cmbNoOfCopies)
        Me.grpPrinterSettings.Location = New System.Drawing.Point(18, 239)
        Me.grpPrinterSettings.Name = "grpPrinterSettings"
        Me.grpPrinterSettings.Size = New System.Drawing.Size(247, 94)
        Me.grpPrinterSettings.TabIndex = 12
        Me.grpPrinterSettings.TabStop = False
        Me.grpPrinterSettings.Text = "Other Settings"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Duplex"
        '
        'cmbDuplex
        '
        Me.cmbDuplex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDuplex.FormattingEnabled = True
        Me.cmbDuplex.Items.AddRange(New Object() {"Default", "Simplex", "Vertical", "Horizontal"})
        Me.cmbDuplex.Location = New System.Drawing.Point(81, 54)
        Me.cmbDuplex.Name = "cmbDuplex"
        Me.cmbDuplex.Size = New System.Drawing.Size(78, 21)
        Me.cmbDuplex.TabIndex = 16
        '
        'lblNoOfCopies
        '
        Me.lblNoOfCopies.AutoSize = True
        Me.lblNoOfCopies.Location = New System.Drawing.Point(29, 29)
        Me.lblNoOfCopies.Name = "lblNoOfCopies"
        Me.lblNoOfCopies.Size = New System.Drawing.Size(39, 13)
        Me.lblNoOfCopies.TabIndex = 15
        Me.lblNoOfCopies.Text = "Copies"
        '
        'cmbNoOfCopies
        '
        Me.cmbNoOfCopies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNoOfCopies.FormattingEnabled = True
        Me.cmbNoOfCopies.Location = New System.Drawing.Point(81, 26)
        Me.cmbNoOfCopies.Name = "cmbNoOfCopies"
        Me.cmbNoOfCopies.Size = New System.Drawing.Size(79, 21)
        Me.cmbNoOfCopies.TabIndex = 14
        '
        'chkPrintGridLines
        '
        Me.chkPrintGridLines.AutoSize = True
        Me.chkPrintGridLines.Location = New System.Drawing.Point(113, 76)
        Me.chkPrintGridLines.Name = "chkPrintGridLines"
        Me.chkPrintGridLines.Size = New System.Drawing.Size(97, 17)
        Me.chkPrintGridLines.TabIndex = 0
        Me.chkPrintGridLines.Text = "Print Grid Lines"
        Me.chkPrintGridLines.UseVisualStyleBackColor = True
        '
        'btnInvertSelection
        '
        Me.btnInvertSelection.DisabledImage = Nothing
        Me.btnInvertSelection.DisabledImageFileName = Nothing
        Me.btnInvertSelection.EnabledImage = Nothing
        Me.btnInvertSelection.EnabledImageFileName = Nothing
        Me.btnInvertSelection.HighlightColor = System.Drawing.Color.Blue
        Me.btnInvertSelection.HighlightOnMouseHover = True
        Me.btnInvertSelection.HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.btnInvertSelection.HighlightRectOffset = 5
        Me.btnInvertSelection.HighlightWidth = 1.0!
        Me.btnInvertSelection.Location = New System.Drawing.Point(293, 311)
        Me.btnInvertSelection.Name = "btnInvertSelection"
        Me.btnInvertSelection.Size = New System.Drawing.Size(191, 22)
        Me.btnInvertSelection.TabIndex = 11
        Me.btnInvertSelection.Text = "Invert Selection"
        Me.btnInvertSelection.UseVisualStyleBackColor = True
        '
        'btnUncheckAll
        '
        Me.btnUncheckAll.DisabledImage = Nothing
        Me.btnUncheckAll.DisabledImageFileName = Nothing
        Me.btnUncheckAll.EnabledImage = Nothing
        Me.btnUncheckAll.EnabledImageFileName = Nothing
        Me.btnUncheckAll.HighlightColor = System.Drawing.Color.Blue
        Me.btnUncheckAll.HighlightOnMouseHover = True
        Me.btnUncheckAll.HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.btnUncheckAll.HighlightRectOffset = 5
        Me.btnUncheckAll.HighlightWidth = 1.0!
        Me.btnUncheckAll.Location = New System.Drawing.Point(402, 283)
        Me.btnUncheckAll.Name = "btnUncheckAll"
        Me.btnUncheckAll.Size = New System.Drawing.Size(83, 22)
        Me.btnUncheckAll.TabIndex = 10
        Me.btnUncheckAll.Text = "Uncheck All"
        Me.btnUncheckAll.UseVisualStyleBackColor = True
        '
        'btnCheckAll
        '
        Me.btnCheckAll.DisabledImage = Nothing
        Me.btnCheckAll.DisabledImageFileName = Nothing
        Me.btnCheckAll.EnabledImage = Nothing
        Me.btnCheckAll.EnabledImageFileName = Nothing
        Me.btnCheckAll.HighlightColor = System.Drawing.Color.Blue
        Me.btnCheckAll.HighlightOnMouseHover = True
        Me.btnCheckAll.HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.btnCheckAll.HighlightRectOffset = 5
        Me.btnCheckAll.HighlightWidth = 1.0!
        Me.btnCheckAll.Location = New System.Drawing.Point(293, 283)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(83, 22)
        Me.btnCheckAll.TabIndex = 9
        Me.btnCheckAll.Text = "Check All"
        Me.btnCheckAll.UseVisualStyleBackColor = True
        '
        'lstExclude
        '
        Me.lstExclude.CheckOnClick = True
        Me.lstExclude.FormattingEnabled = True
        Me.lstExclude.Location = New System.Drawing.Point(293, 119)
        Me.lstExclude.Name = "lstExclude"
        Me.lstExclude.Size = New System.Drawing.Size(191, 154)
        Me.lstExclude.TabIndex = 8
        '
        'TeltanorLabel1
        '
        Me.TeltanorLabel1.AutoSize = True
        Me.TeltanorLabel1.BorderColor = System.Drawing.Color.Blue
        Me.TeltanorLabel1.BorderDashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TeltanorLabel1.BorderWidth = 1.3!
        Me.TeltanorLabel1.Location = New System.Drawing.Point(287, 11)
        Me.TeltanorLabel1.Name = "TeltanorLabel1"
        Me.TeltanorLabel1.OnFocusForeColor = System.Drawing.Color.Blue
        Me.TeltanorLabel1.Size = New System.Drawing.Size(47, 13)
        Me.TeltanorLabel1.TabIndex = 7
        Me.TeltanorLabel1.Text = "Heading"
        Me.TeltanorLabel1.WillDrawBorder = True
        '
        'txtHeading
        '
        Me.txtHeading.AllowNegativeNumbers = False
        Me.txtHeading.AssociateLabel = Nothing
        Me.txtHeading.AssociateLabelAutoSize = False
        Me.txtHeading.AssociateLabelHighlightOnFocus = False
        Me.txtHeading.AssociateLabelPadding = 0
        Me.txtHeading.AssociateLabelPosition = Nothing
        Me.txtHeading.AssociateLabelText = Nothing
        Me.txtHeading.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtHeading.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtHeading.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.txtHeading.ChangeBackColorOnFocus = True
        Me.txtHeading.ContentSpec = Nothing
        Me.txtHeading.Editable = True
        Me.txtHeading.EnforceLowerCase = False
        Me.txtHeading.EnforceNormalCase = False
        Me.txtHeading.EnforceUpperCase = False
        Me.txtHeading.HasAssociateLabel = False
        Me.txtHeading.Location = New System.Drawing.Point(290, 33)
        Me.txtHeading.MoneyPrecision = 2
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Size = New System.Drawing.Size(194, 20)
        Me.txtHeading.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(288, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Columns to include :"
        '
        'grpOrientation
        '
        Me.grpOrientation.Controls.Add(Me.optLandscape)
        Me.grpOrientation.Controls.Add(Me.optPortrait)
        Me.grpOrientation.Location = New System.Drawing.Point(13, 139)
        Me.grpOrientation.Name = "grpOrientation"
        Me.grpOrientation.Size = New System.Drawing.Size(252, 82)
        Me.grpOrientation.TabIndex = 3
        Me.grpOrientation.TabStop = False
        Me.grpOrientation.Text = "Orientation"
        '
        'optLandscape
        '
        Me.optLandscape.AutoSize = True
        Me.optLandscape.Location = New System.Drawing.Point(39, 53)
        Me.optLandscape.Name = "optLandscape"
        Me.optLandscape.Size = New System.Drawing.Size(78, 17)
        Me.optLandscape.TabIndex = 1
        Me.optLandscape.TabStop = True
        Me.optLandscape.Text = "Landscape"
        Me.optLandscape.UseVisualStyleBackColor = True
        '
        'optPortrait
        '
        Me.optPortrait.AutoSize = True
        Me.optPortrait.Location = New System.Drawing.Point(39, 30)
        Me.optPortrait.Name = "optPortrait"
        Me.optPortrait.Size = New System.Drawing.Size(58, 17)
        Me.optPortrait.TabIndex = 0
        Me.optPortrait.TabStop = True
        Me.optPortrait.Text = "Portrait"
        Me.optPortrait.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Delimiter"
        '
        'cmbDelimiter
        '
        Me.cmbDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelimiter.FormattingEnabled = True
        Me.cmbDelimiter.Items.AddRange(New Object() {"None", "Comma", "Space", "Tab"})
        Me.cmbDelimiter.Location = New System.Drawing.Point(13, 99)
        Me.cmbDelimiter.Name = "cmbDelimiter"
        Me.cmbDelimiter.Size = New System.Drawing.Size(252, 21)
        Me.cmbDelimiter.TabIndex = 1
        '
        'frmPrintOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 408)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpPrinterSettings.ResumeLayout(False)
        Me.grpPrinterSettings.PerformLayout()
        Me.grpOrientation.ResumeLayout(False)
        Me.grpOrientation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkPrintGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents grpOrientation As System.Windows.Forms.GroupBox
    Friend WithEvents optLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents optPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TeltanorLabel1 As LorroZo.GUI.Controls.TELTANORLabel
    Friend WithEvents txtHeading As LorroZo.GUI.Controls.TELTANORTextBox
    Friend WithEvents lstExclude As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnInvertSelection As LorroZo.GUI.Controls.TELTANORCommandButton
    Friend WithEvents btnUncheckAll As LorroZo.GUI.Controls.TELTANORCommandButton
    Friend WithEvents btnCheckAll As LorroZo.GUI.Controls.TELTANORCommandButton
    Friend WithEvents grpPrinterSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoOfCopies As System.Windows.Forms.Label
    Friend WithEvents cmbNoOfCopies As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbDuplex As System.Windows.Forms.ComboBox
    Friend WithEvents lblChoosePrinter As System.Windows.Forms.Label
    Friend WithEvents cmbPrinters As System.Windows.Forms.ComboBox
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents chkIncludeHeaders As System.Windows.Forms.CheckBox
End Class
