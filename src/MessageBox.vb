''' <summary>
''' Shows a message box through a MessageBoxCustom dialog, so callers can relabel each button and
''' set a minimum width, a background image and text alignment. Show creates the dialog in a Using
''' block, passes every argument to its ShowMsg, and returns the DialogResult that ShowMsg gives.
''' </summary>
Friend Class MessageBox

    Public Sub New()
    End Sub

    Friend Shared Function Show(ByVal text As String, Optional ByVal caption As String = "", Optional ByVal buttons As System.Windows.Forms.MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK, Optional ByVal icon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.None, Optional ByVal defaultButton As System.Windows.Forms.MessageBoxDefaultButton = System.Windows.Forms.MessageBoxDefaultButton.Button1, Optional ByVal OKButtonText As String = "OK", Optional ByVal YesButtonText As String = "Yes", Optional ByVal NoButtonText As String = "No", Optional ByVal CancelButtonText As String = "Cancel", Optional ByVal AbortButtonText As String = "Abort", Optional ByVal RetryButtonText As String = "Retry", Optional ByVal IgnoreButtonText As String = "Ignore", Optional ByVal minimumwidth As Integer = 0, Optional ByVal backgroundimagery As System.Drawing.Image = Nothing, Optional ByVal alignText As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.TopLeft) As System.Windows.Forms.DialogResult
        Using customBox As New MessageBoxCustom()
            Show = customBox.ShowMsg(text, caption, buttons, icon, defaultButton, OKButtonText, YesButtonText, NoButtonText, CancelButtonText, AbortButtonText, RetryButtonText, IgnoreButtonText, minimumwidth, backgroundimagery, alignText)
            ' Once ShowMsg returns, any image still in PictureBox1 is disposed before the Using
            ' block disposes the dialog. The result is already held in Show, so it is not affected
            ' by this cleanup.
            If customBox.PictureBox1.Image IsNot Nothing Then customBox.PictureBox1.Image.Dispose()
        End Using
    End Function

End Class
