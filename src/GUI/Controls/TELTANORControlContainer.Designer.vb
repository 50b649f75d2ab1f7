Namespace GUI.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TELTANORControlContainer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlPrime = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'pnlPrime
        '
        Me.pnlPrime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPrime.AutoScroll = True
        Me.pnlPrime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPrime.Location = New System.Drawing.Point(3, 3)
        Me.pnlPrime.Name = "pnlPrime"
        Me.pnlPrime.Size = New System.Drawing.Size(245, 116)
        Me.pnlPrime.TabIndex = 0
        '
        'ControlContainer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlPrime)
        Me.Name = "ControlContainer"
        Me.Size = New System.Drawing.Size(251, 124)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPrime As System.Windows.Forms.Panel

End Class
End Namespace
