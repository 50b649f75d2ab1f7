<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TELTANORSearchBoxWF
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents txtSearch As LorroZo.GUI.Controls.TELTANORTextBox

    ''Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.txtSearch = New LorroZo.GUI.Controls.TELTANORTextBox()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.AllowNegativeNumbers = False
        Me.txtSearch.AssociateLabel = Nothing
        Me.txtSearch.AssociateLabelAutoSize = False
        Me.txtSearch.AssociateLabelHighlightOnFocus = False
        Me.txtSearch.AssociateLabelPadding = 0
        Me.txtSearch.AssociateLabelPosition = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORCaptionlabelPosition.Left
        Me.txtSearch.AssociateLabelText = Nothing
        Me.txtSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSearch.BackColorOnFocus = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSearch.BackColorOnUnEditable = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.txtSearch.ChangeBackColorOnFocus = True
        Me.txtSearch.ContentSpec = LorroZo.ConstantsAndStructures.TELTANOREnumerations.TELTANORTextSpec.AnyCharacter
        Me.txtSearch.Editable = True
        Me.txtSearch.EnforceLowerCase = False
        Me.txtSearch.EnforceNormalCase = False
        Me.txtSearch.EnforceUpperCase = False
        Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.txtSearch.HasAssociateLabel = False
        Me.txtSearch.Location = New System.Drawing.Point(3, 3)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(1)
        Me.txtSearch.MoneyPrecision = 2
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(244, 26)
        Me.txtSearch.TabIndex = 1
        '
        'TELTANORSearchBoxWF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Controls.Add(Me.txtSearch)
        Me.Name = "TELTANORSearchBoxWF"
        Me.Size = New System.Drawing.Size(250, 32)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
