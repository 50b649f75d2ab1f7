Imports System.Windows.Forms
Imports System.Drawing

Public Class TELTANORVerticalLabel

    Inherits Control

    ''' <summary>
    ''' Holds the value behind the overridden Text property, which reads and writes only this field.
    ''' </summary>
    Private _text As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' A pen width of 0 draws the outline one pixel wide whatever the transform.
        Dim ff As New Pen(New Color, 0.0)
        Dim bb As New SolidBrush(New Color)
        Dim bb2 As New SolidBrush(Me.ForeColor)


        ' The base paint runs first, so the rectangle and text below are drawn over whatever it
        ' produces.
        MyBase.OnPaint(e)

        Dim width As Single = Me.Size.Width
        Dim height As Single = Me.Size.Height

        e.Graphics.DrawRectangle(ff, 0, 0, width, height)
        e.Graphics.FillRectangle(bb, 0, 0, width, height)

        Dim dx As Single = 0.0
        Dim dy As Single = height

        ' Origin moves to the bottom-left corner, e.g. (0, 100) for height 100; rotating 270
        ' degrees makes the text read bottom to top.
        e.Graphics.TranslateTransform(dx, dy)

        e.Graphics.RotateTransform(270)
        ' After the rotation, point (0, 0) is the bottom-left corner and positive x runs upward,
        ' so the text starts at the bottom edge.
        e.Graphics.DrawString(Me.Text, Me.Font, bb2, 0, 0)
        ' The pen and brushes are created on every paint, so they are released here.
        ff.Dispose()
        bb.Dispose()
        bb2.Dispose()
    End Sub

    Private Sub VTextBox_Resize(ByVal sender As Object, ByVal e As EventArgs) _
        Handles MyBase.Resize
        ' Repaint needed because the drawing origin depends on the current height.
        Invalidate()
    End Sub

    <System.ComponentModel.Description("Text is displayed vertiaclly in container"), _
     System.ComponentModel.Category("Verticallabel")> _
    Public Overrides Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
            ' Redraws the control so that the new text appears.
            Invalidate()
        End Set
    End Property
End Class
