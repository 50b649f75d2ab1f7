' Holds application-wide flags and a shared document tag processor. It also converts between
' System.Drawing colors and WPF media colors and brushes.
Imports LorroZo.GUI.Controls
Imports LorroZo.TELTANORNetBase
Imports System.Drawing
Imports System.Windows.Forms
Module modGlobal
#Region "global Variable"
    Public __Adobe_Found As Boolean = False
    Public _HELPPTAG As New clsDocumentTagProcessing '-- Property Page Tag Help
    Public __CheckForDocErrors As Boolean = False
#End Region
#Region "Color Conversion"
    ''' <summary>
    ''' Copies the alpha, red, green and blue channels unchanged, so transparency is kept. Only the
    ''' brush's Color is read, and its Opacity is ignored.
    ''' </summary>
    Public Function WPFBrushToColor(ByVal br As System.Windows.Media.SolidColorBrush) As Color
        Return Color.FromArgb(br.Color.A, br.Color.R, br.Color.G, br.Color.B)
    End Function
    Public Function ColorToWPFBrush(ByVal dcl As Color) As System.Windows.Media.SolidColorBrush
        Return New System.Windows.Media.SolidColorBrush(DrawingColorToMediaColor(dcl))
    End Function
    Public Function DrawingColorToMediaColor(ByVal dcl As Color) As System.Windows.Media.Color
        Return System.Windows.Media.Color.FromArgb(dcl.A, dcl.R, dcl.G, dcl.B)
    End Function
#End Region
End Module
