' Help dialog that shows the HTML held in the helphtml resource inside a WebBrowser. Links in the
' page act as commands: the Navigating handler catches the paths "$print" and "$close" and cancels
' those navigations. F12, Escape and Enter close the dialog through DisposeDialog, whether the
' form or the browser receives the key, and the dialog returns DialogResult.OK.
Imports System.Windows.Forms

Public Class frmDatePicker2Help
    ''' <summary>
    ''' Read once when the form is constructed. The private setter means only this class could
    ''' replace the text.
    ''' </summary>
    Private _helpHTML As String = My.Resources.helphtml
    Private Sub frmDatePicker2Help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            WebBrowser1.DocumentText = Me.HelpHTML
        Catch ex As Exception

        End Try
    End Sub
    Public Property HelpHTML() As String
        Get
            Return _helpHTML
        End Get
        Private Set(ByVal Value As String)
            _helpHTML = Value
        End Set
    End Property

    Private Sub frmDatePicker2Help_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Handles these keys only when the form itself receives them. Keys pressed inside the
        ' browser are handled by WebBrowser1_PreviewKeyDown.
        If e.KeyCode = Keys.F12 OrElse e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
            DisposeDialog(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub DisposeDialog(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' DialogResult is set before Close so that a ShowDialog caller gets OK, whichever key
            ' or link closed the page.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Try
            Dim Action As String = e.Url.AbsolutePath
            ' An empty path is ignored, and the navigation goes ahead normally.
            If String.IsNullOrEmpty(Trim(Action)) = True Then
                Exit Sub
            End If
            Select Case Action
                Case "$print"
                    WebBrowser1.ShowPrintDialog()
                    ' Cancelling keeps the current page on screen instead of navigating to the
                    ' command path.
                    e.Cancel = True
                Case "$close"
                    DisposeDialog(sender, EventArgs.Empty)
                    e.Cancel = True
                Case Else
            End Select
        Catch ex As Exception

        End Try
       

    End Sub

    Private Sub WebBrowser1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles WebBrowser1.PreviewKeyDown
        If e.KeyCode = Keys.F12 OrElse e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
            DisposeDialog(sender, EventArgs.Empty)
        End If
    End Sub
End Class
