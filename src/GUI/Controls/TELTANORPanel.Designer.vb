Namespace GUI.Controls

    Partial Class TELTANORPanel

#Region " Component Designer generated code "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Required by the Windows Form Designer
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            '
            'TELTANORPanel
            '
            Me.SuspendLayout()
            Me.Padding = New System.Windows.Forms.Padding(10)
            Me.ResumeLayout(False)

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Clean up any Resources being used.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing Then
                    If Not (components Is Nothing) Then
                        components.Dispose()
                    End If
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

#End Region

    End Class

End Namespace
