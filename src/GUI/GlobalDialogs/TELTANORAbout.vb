' Shows the about form modally and then disposes it, ignoring any exception raised.
Namespace GUI.GlobalDialogs
Public Class TELTANORAbout

    Private Sub New()
        'this should never get executed
    End Sub


    Public Shared Sub LaunchAbout()

        Try
            frmAbout.ShowDialog()
            frmAbout.Dispose()
        Catch ex As Exception
        End Try


    End Sub

End Class
End Namespace
