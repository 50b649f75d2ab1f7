<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectVideo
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rtbVideoDescription = New System.Windows.Forms.RichTextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grdTimeIndex = New LorroZo.GUI.Controls.TELTANORGridNET()
        Me.colIdx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStartIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTimeEnd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIndexDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdTimeIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rtbVideoDescription
        '
        Me.rtbVideoDescription.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.rtbVideoDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbVideoDescription.Location = New System.Drawing.Point(0, 203)
        Me.rtbVideoDescription.Name = "rtbVideoDescription"
        Me.rtbVideoDescription.ReadOnly = True
        Me.rtbVideoDescription.Size = New System.Drawing.Size(749, 192)
        Me.rtbVideoDescription.TabIndex = 2
        Me.rtbVideoDescription.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbVideoDescription, "Click on a video to start it playing.")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "TELTANOR Video Player"
        '
        'grdTimeIndex
        '
        Me.grdTimeIndex.AllowAddNew = False
        Me.grdTimeIndex.AllowUserToAddRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.grdTimeIndex.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.grdTimeIndex.AutoTabInReadOnlyCell = False
        Me.grdTimeIndex.ChangeCellOnRightClick = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdTimeIndex.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grdTimeIndex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTimeIndex.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIdx, Me.colStartIndex, Me.colTimeEnd, Me.colIndexDescription})
        Me.grdTimeIndex.ColumnType = LorroZo.GUI.Controls.TELTANORGridNET.GridColumnType.eNone
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdTimeIndex.DefaultCellStyle = DataGridViewCellStyle11
        Me.grdTimeIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTimeIndex.Editable = False
        Me.grdTimeIndex.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdTimeIndex.FileSaveLocation = Nothing
        Me.grdTimeIndex.GlobalGLDSYSDistrict = Nothing
        Me.grdTimeIndex.GridBold = False
        Me.grdTimeIndex.GridFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTimeIndex.GrowingCombo = False
        Me.grdTimeIndex.HeaderBold = False
        Me.grdTimeIndex.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTimeIndex.ImportAllowFixedLengthFile = False
        Me.grdTimeIndex.ImportAppendData = True
        Me.grdTimeIndex.ImportBypassRowsWithDuplicateData = False
        Me.grdTimeIndex.ImportColumns = 0
        Me.grdTimeIndex.ImportFileLocation = Nothing
        Me.grdTimeIndex.ImportFixedLengthFileFilter = ""
        Me.grdTimeIndex.ImportFixedLengthFileFilterCol = -1
        Me.grdTimeIndex.ImportMaximumRows = 10000
        Me.grdTimeIndex.ImportProcessEveryAcctLine = False
        Me.grdTimeIndex.ImportRemoveHeader = True
        Me.grdTimeIndex.ImportReturnFixedLengthFileRow = False
        Me.grdTimeIndex.InterceptTabs = True
        Me.grdTimeIndex.JustCalculateNoOfPages = False
        Me.grdTimeIndex.Location = New System.Drawing.Point(0, 0)
        Me.grdTimeIndex.Name = "grdTimeIndex"
        Me.grdTimeIndex.Persistence = False
        Me.grdTimeIndex.PresetNewAccountClassColumnWithWildCards = False
        Me.grdTimeIndex.ProcessBackTabKeyPressed = False
        Me.grdTimeIndex.RowHeadersVisible = False
        Me.grdTimeIndex.RowHeight = 22
        Me.grdTimeIndex.Size = New System.Drawing.Size(749, 203)
        Me.grdTimeIndex.SmartCombo = False
        Me.grdTimeIndex.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.grdTimeIndex, "Click on a video to start it playing.")
        Me.grdTimeIndex.WordWrap = True
        '
        'colIdx
        '
        Me.colIdx.HeaderText = "colIdx"
        Me.colIdx.Name = "colIdx"
        Me.colIdx.Visible = False
        '
        'colStartIndex
        '
        Me.colStartIndex.HeaderText = "Start Time"
        Me.colStartIndex.Name = "colStartIndex"
        Me.colStartIndex.ReadOnly = True
        Me.colStartIndex.Width = 70
        '
        'colTimeEnd
        '
        Me.colTimeEnd.HeaderText = "End Time"
        Me.colTimeEnd.Name = "colTimeEnd"
        Me.colTimeEnd.Visible = False
        '
        'colIndexDescription
        '
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colIndexDescription.DefaultCellStyle = DataGridViewCellStyle12
        Me.colIndexDescription.HeaderText = "Description "
        Me.colIndexDescription.Name = "colIndexDescription"
        Me.colIndexDescription.ReadOnly = True
        Me.colIndexDescription.Width = 600
        '
        'frmSelectVideo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 395)
        Me.Controls.Add(Me.grdTimeIndex)
        Me.Controls.Add(Me.rtbVideoDescription)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectVideo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Video Start Time Index"
        Me.ToolTip1.SetToolTip(Me, "Click on a video to start it playing.")
        CType(Me.grdTimeIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdTimeIndex As LorroZo.GUI.Controls.TELTANORGridNET
    Friend WithEvents rtbVideoDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents colIdx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTimeEnd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIndexDescription As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
