<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelpReader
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
        Me.tsmCloseCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMainWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbKeyJump = New System.Windows.Forms.ToolStripComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.ToolStripMenuItem1, Me.tsmCloseCurrent, Me.tsmCloseAll, Me.tsmMainWindow, Me.tscbKeyJump})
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
        'tsmCloseCurrent
        '
        Me.tsmCloseCurrent.Name = "tsmCloseCurrent"
        Me.tsmCloseCurrent.Size = New System.Drawing.Size(91, 20)
        Me.tsmCloseCurrent.Text = "Close &Current"
        '
        'tsmCloseAll
        '
        Me.tsmCloseAll.Name = "tsmCloseAll"
        Me.tsmCloseAll.Size = New System.Drawing.Size(65, 20)
        Me.tsmCloseAll.Text = "Close &All"
        '
        'tsmMainWindow
        '
        Me.tsmMainWindow.Name = "tsmMainWindow"
        Me.tsmMainWindow.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.tsmMainWindow.Size = New System.Drawing.Size(74, 20)
        Me.tsmMainWindow.Text = "&Help Main"
        Me.tsmMainWindow.ToolTipText = "Show Main Help Files Form"
        '
        'tscbKeyJump
        '
        Me.tscbKeyJump.Name = "tscbKeyJump"
        Me.tscbKeyJump.Size = New System.Drawing.Size(170, 23)
        Me.tscbKeyJump.ToolTipText = "Jump to Key in Document"
        Me.tscbKeyJump.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(595, 438)
        Me.TabControl1.TabIndex = 14
        '
        'frmHelpReader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 462)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.mnuMain)
        Me.KeyPreview = True
        Me.Name = "frmHelpReader"
        Me.Text = "QCC Document Reader"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mnuMain As System.Windows.Forms.MenuStrip
   Public WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
   Public WithEvents tsmClose As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmFirstPage As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmPreviousPage As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmNextPage As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmLastPage As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents TabControl1 As System.Windows.Forms.TabControl
   Public WithEvents tsmMainWindow As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmCloseCurrent As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents tsmCloseAll As System.Windows.Forms.ToolStripMenuItem
   Public WithEvents ShowAllAdobeReaderHotKeysToolStripMenuItem As ToolStripMenuItem
   Public WithEvents tscbKeyJump As ToolStripComboBox
End Class
