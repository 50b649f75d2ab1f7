Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace GUI.Controls
''' <summary>
''' A Label whose text is painted with a gradient from StartColor to EndColor at Angle degrees,
''' over a shadow in ShadowColor offset by XOffset and YOffset pixels.
''' </summary>
Public Class TELTANORGradientLabel
    Inherits Label

    ''' <summary>
    ''' With these defaults the text runs from white to light sky blue, over a black shadow one
    ''' pixel right of and below it. Each setter below calls Invalidate, so a change is repainted on
    ''' the next paint pass.
    ''' </summary>
    Private _StartColor As Color = Color.White
    Private _EndColor As Color = Color.LightSkyBlue
    Private _ShadowColor As Color = Color.Black
    Private _Angle As Single = 0
    Private _XOffset As Single = 1
    Private _YOffset As Single = 1

    Public Sub New()
        MyBase.New()
        ' UserPaint hands all text drawing to the OnPaint override below. AllPaintingInWmPaint and
        ' OptimizedDoubleBuffer stop the flicker of a separate background erase. ResizeRedraw
        ' repaints the whole control on every resize, which matters because the gradient brush is
        ' sized to the current client rectangle.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    <Category("Appearance"), Description("The colour the text gradient starts with.")>
    Public Property StartColor() As Color
        Get
            Return _StartColor
        End Get
        Set(ByVal value As Color)
            _StartColor = value
            ' Invalidate only queues a repaint, so several property changes in a row are drawn in
            ' a single pass.
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("The colour the text gradient ends with.")>
    Public Property EndColor() As Color
        Get
            Return _EndColor
        End Get
        Set(ByVal value As Color)
            _EndColor = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("The colour of the text's shadow.")>
    Public Property ShadowColor() As Color
        Get
            Return _ShadowColor
        End Get
        Set(ByVal value As Color)
            _ShadowColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The value goes straight to LinearGradientBrush: 0 runs StartColor to EndColor from left to
    ''' right, and 90 runs it from top to bottom.
    ''' </summary>
    <Category("Appearance"), Description("The direction of the gradient, in degrees clockwise from the x axis.")>
    Public Property Angle() As Single
        Get
            Return _Angle
        End Get
        Set(ByVal value As Single)
            _Angle = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("How far right of the text its shadow is drawn.")>
    Public Property XOffset() As Single
        Get
            Return _XOffset
        End Get
        Set(ByVal value As Single)
            _XOffset = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("How far below the text its shadow is drawn.")>
    Public Property YOffset() As Single
        Get
            Return _YOffset
        End Get
        Set(ByVal value As Single)
            _YOffset = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim rc As Rectangle = ClientRectangle
        ' A LinearGradientBrush cannot be built on an empty rectangle, so a label collapsed to
        ' zero width or height paints nothing.
        If rc.Width <= 0 OrElse rc.Height <= 0 Then Exit Sub
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Using sf As New StringFormat()
            ' The nine TextAlign values form a three by three grid; this Select picks the column
            ' and the next one picks the row. MiddleRight, for example, gives Far horizontally and
            ' Center vertically.
            Select Case TextAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    sf.Alignment = StringAlignment.Near
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    sf.Alignment = StringAlignment.Far
                Case Else
                    sf.Alignment = StringAlignment.Center
            End Select
            Select Case TextAlign
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    sf.LineAlignment = StringAlignment.Near
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    sf.LineAlignment = StringAlignment.Far
                Case Else
                    sf.LineAlignment = StringAlignment.Center
            End Select
            ' The shadow uses the client rectangle moved by the offsets. With defaults 1 and 1, a
            ' client rectangle of (0,0,100,20) gives a shadow at (1,1,100,20). It is drawn first,
            ' so the gradient text covers it, and negative offsets push it up or left.
            Dim shadowRect As New RectangleF(rc.X + _XOffset, rc.Y + _YOffset, rc.Width, rc.Height)
            Using shadow As New SolidBrush(_ShadowColor)
                e.Graphics.DrawString(Text, Font, shadow, shadowRect, sf)
            End Using
            ' The gradient spans the whole client rectangle, not just the text. Short left-aligned
            ' text in a wide label at angle 0 therefore shows mostly the StartColor end.
            Using grad As New LinearGradientBrush(rc, _StartColor, _EndColor, _Angle)
                e.Graphics.DrawString(Text, Font, grad, RectangleF.op_Implicit(rc), sf)
            End Using
        End Using
    End Sub

End Class
End Namespace
