<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcctClassHelp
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
		Me.cmdClose = New System.Windows.Forms.Button
		Me.lblHelp = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdClose
		'
		Me.cmdClose.Location = New System.Drawing.Point(252, 332)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Size = New System.Drawing.Size(75, 24)
		Me.cmdClose.TabIndex = 0
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.UseVisualStyleBackColor = True
		'
		'lblHelp
		'
		Me.lblHelp.Location = New System.Drawing.Point(12, 9)
		Me.lblHelp.Name = "lblHelp"
		Me.lblHelp.Size = New System.Drawing.Size(562, 320)
		Me.lblHelp.TabIndex = 1
		'
		'frmAcctClassHelp
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(586, 368)
		Me.Controls.Add(Me.lblHelp)
		Me.Controls.Add(Me.cmdClose)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAcctClassHelp"
		Me.Text = "TELTANOR Account/Pseudo Code Entry"
		Me.ResumeLayout(False)

	End Sub
#Region "Objects"
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents lblHelp As System.Windows.Forms.Label
#End Region
End Class
