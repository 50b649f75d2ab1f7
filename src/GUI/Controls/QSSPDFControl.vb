' Wraps the Acrobat PDF viewer ActiveX control for use as a program control.
Imports AxAcroPDFLib

Namespace GUI.Controls
Public Class QSSPDFControl

    Inherits AxAcroPDF


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns a plain AxAcroPDF, not a QSSPDFControl.
    ''' </summary>
    Public Shared Function GetNewPDFControl() As AxAcroPDF
        Return New AxAcroPDF()
    End Function

End Class
End Namespace
