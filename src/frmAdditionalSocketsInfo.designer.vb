<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdditionalSocketsInfo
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TeltanorGridNET1 = New LorroZo.GUI.Controls.TELTANORGridNET()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.TeltanorGridNET1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TeltanorGridNET1
        '
        Me.TeltanorGridNET1.AllowAddNew = False
        Me.TeltanorGridNET1.AllowUserToAddRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.TeltanorGridNET1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.TeltanorGridNET1.AutoTabInReadOnlyCell = False
        Me.TeltanorGridNET1.ChangeCellOnRightClick = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TeltanorGridNET1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.TeltanorGridNET1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TeltanorGridNET1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column1})
        Me.TeltanorGridNET1.ColumnType = LorroZo.GUI.Controls.TELTANORGridNET.GridColumnType.eNone
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TeltanorGridNET1.DefaultCellStyle = DataGridViewCellStyle3
        Me.TeltanorGridNET1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TeltanorGridNET1.Editable = False
        Me.TeltanorGridNET1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.TeltanorGridNET1.FileSaveLocation = Nothing
        Me.TeltanorGridNET1.GlobalGLDSYSDistrict = Nothing
        Me.TeltanorGridNET1.GridBold = False
        Me.TeltanorGridNET1.GridFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TeltanorGridNET1.GrowingCombo = False
        Me.TeltanorGridNET1.HeaderBold = False
        Me.TeltanorGridNET1.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TeltanorGridNET1.ImportBypassRowsWithDuplicateData = False
        Me.TeltanorGridNET1.ImportColumns = 0
        Me.TeltanorGridNET1.ImportMaximumRows = 10000
        Me.TeltanorGridNET1.InterceptTabs = True
        Me.TeltanorGridNET1.JustCalculateNoOfPages = False
        Me.TeltanorGridNET1.Location = New System.Drawing.Point(0, 0)
        Me.TeltanorGridNET1.Name = "TeltanorGridNET1"
        Me.TeltanorGridNET1.Persistence = False
        Me.TeltanorGridNET1.PresetNewAccountClassColumnWithWildCards = False
        Me.TeltanorGridNET1.ProcessBackTabKeyPressed = False
        Me.TeltanorGridNET1.RowHeadersVisible = False
        Me.TeltanorGridNET1.RowHeight = 22
        Me.TeltanorGridNET1.Size = New System.Drawing.Size(405, 105)
        Me.TeltanorGridNET1.SmartCombo = False
        Me.TeltanorGridNET1.TabIndex = 0
        Me.TeltanorGridNET1.WordWrap = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Socket ID"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column1
        '
        Me.Column1.HeaderText = "Server Info"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 300
        '
        'frmAdditionalSocketsInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 105)
        Me.Controls.Add(Me.TeltanorGridNET1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdditionalSocketsInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Secondary Server Connections"
        CType(Me.TeltanorGridNET1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TeltanorGridNET1 As GUI.Controls.TELTANORGridNET
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
