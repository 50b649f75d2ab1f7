' Checks once, on first use of the class, whether the Acrobat ActiveX control can be created, and
' builds viewers only if it can.
Imports AxAcroPDFLib

Namespace GUI.Controls
Public Class QSSPDFControlServer

    Private Shared _Adobe_Found As Boolean
    Shared Sub New()
        Try
            Using pdfControl As New AxAcroPDF
                _Adobe_Found = True
                ' Reading Handle forces the control's window to be created, so a failure throws
                ' into the Catch, which clears the flag set above.
                pdfControl.Handle.ToString()
            End Using
        Catch ex As Exception
            _Adobe_Found = False
        End Try
    End Sub
    Public Shared Function IsAcrobatInstalled() As Boolean
        Return _Adobe_Found
    End Function

    Public Shared Function GetNewPDFControl() As QSSPDFControl
        Dim result As QSSPDFControl = Nothing

        If IsAcrobatInstalled() Then
            result = New QSSPDFControl
        End If

        ' Nothing when the Acrobat check failed.
        Return result
    End Function
End Class
End Namespace
