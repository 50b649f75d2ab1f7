<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDFReader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPDFReader))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFirstPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPreviousPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNextPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLastPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowAllAdobeReaderHotKeysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbKeyJump = New System.Windows.Forms.ToolStripComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.ToolStripMenuItem1, Me.tscbKeyJump})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(595, 24)
        Me.mnuMain.TabIndex = 13
        Me.mnuMain.Text = "MenuStrip1"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPrint, Me.ToolStripSeparator4, Me.tsmClose})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmFile.Text = "&File"
        '
        'tsmPrint
        '
        Me.tsmPrint.Name = "tsmPrint"
        Me.tsmPrint.Size = New System.Drawing.Size(105, 22)
        Me.tsmPrint.Text = "Print.."
        Me.tsmPrint.ToolTipText = "Print this Form"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(102, 6)
        '
        'tsmClose
        '
        Me.tsmClose.Name = "tsmClose"
        Me.tsmClose.Size = New System.Drawing.Size(105, 22)
        Me.tsmClose.Text = "Close"
        Me.tsmClose.ToolTipText = "Close this Form [Alt+F4]"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFirstPage, Me.tsmPreviousPage, Me.tsmNextPage, Me.tsmLastPage, Me.ShowAllAdobeReaderHotKeysToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(56, 20)
        Me.ToolStripMenuItem1.Text = "&Option"
        '
        'tsmFirstPage
        '
        Me.tsmFirstPage.Name = "tsmFirstPage"
        Me.tsmFirstPage.Size = New System.Drawing.Size(247, 22)
        Me.tsmFirstPage.Text = "&First Page [Home]"
        '
        'tsmPreviousPage
        '
        Me.tsmPreviousPage.Name = "tsmPreviousPage"
        Me.tsmPreviousPage.Size = New System.Drawing.Size(247, 22)
        Me.tsmPreviousPage.Text = "&Previous Page [Page Up]"
        '
        'tsmNextPage
        '
        Me.tsmNextPage.Name = "tsmNextPage"
        Me.tsmNextPage.Size = New System.Drawing.Size(247, 22)
        Me.tsmNextPage.Text = "&Next Page [Page Down]"
        '
        'tsmLastPage
        '
        Me.tsmLastPage.Name = "tsmLastPage"
        Me.tsmLastPage.Size = New System.Drawing.Size(247, 22)
        Me.tsmLastPage.Text = "&Last Page [End]"
        '
        'ShowAllAdobeReaderHotKeysToolStripMenuItem
        '
        Me.ShowAllAdobeReaderHotKeysToolStripMenuItem.Name = "ShowAllAdobeReaderHotKeysToolStripMenuItem"
        Me.ShowAllAdobeReaderHotKeysToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.ShowAllAdobeReaderHotKeysToolStripMenuItem.Text = "Show All Adobe Reader Hot Keys"
        '
        'tscbKeyJump
        '
        Me.tscbKeyJump.Name = "tscbKeyJump"
        Me.tscbKeyJump.Size = New System.Drawing.Size(170, 23)
        Me.tscbKeyJump.ToolTipText = "Jump to Key in Document"
        Me.tscbKeyJump.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Location = New System.Drawing.Point(0, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(595, 436)
        Me.Panel1.TabIndex = 14
        '
        'frmPDFReader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 462)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmPDFReader"
        Me.Text = "QCC Document Reader"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFirstPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPreviousPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmNextPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLastPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowAllAdobeReaderHotKeysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscbKeyJump As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
