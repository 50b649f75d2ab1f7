' Frames a label's own bounds, enlarged by the border width, with a dashed rectangle drawn
' straight onto the parent's surface, and switches the label text to a focus colour while the
' frame shows. DrawBorder computes the rectangle and draws it. EraseBorder redraws the same
' rectangle solid in the background colour captured at construction and restores the original text
' colour. Each label also takes a sequential ID from a shared counter.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D            'for DashStyle

Namespace GUI.Controls
''' <summary>
''' Label that its associate control frames on the parent, in the focus colour, while it has
''' focus. It takes an ID from a shared counter.
''' </summary>
Public Class TELTANORLabel
    Inherits Label

    Private _WillDrawBorder As Boolean
    Private _IsAssociateInFocus As Boolean
    Private _BorderRect As New Rectangle 'rectangle that defines the border
    Private _GPHX As Graphics

    Private _BorderWidth As Single
    Private _BorderColor As System.Drawing.Color
    ''' <summary>
    ''' Captured once from BackColor at construction, so erasing paints with this colour even if
    ''' BackColor changes later.
    ''' </summary>
    Private _EraseColor As System.Drawing.Color
    Private _OnFocusForeColor As System.Drawing.Color
    ''' <summary>
    ''' Captured at construction and restored by EraseBorder.
    ''' </summary>
    Private _DefaultForeColor As System.Drawing.Color
    Private _BorderDashStyle As Drawing2D.DashStyle

    Friend WithEvents _AssociateControl As System.Windows.Forms.Control

    Private DrawStatus As Boolean 'True - draws the border, False - erases the border

    ''' <summary>
    ''' Raised by each constructor and never lowered in this class, so with three labels created the
    ''' third gets ID 3.
    ''' </summary>
    Private Shared _InstanceCount As Long

    Private _BorderOn As Boolean

    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Me._BorderWidth = 1.3F
        Me._BorderColor = Color.Blue
        Me._EraseColor = Me.BackColor
        Me._BorderDashStyle = Drawing2D.DashStyle.Dash
        Me._OnFocusForeColor = Color.Blue
        Me._WillDrawBorder = True
        Me._DefaultForeColor = Me.ForeColor
        _InstanceCount += 1
        _ID = _InstanceCount

    End Sub
    Public Sub New(ByVal ipName As String)
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
        Me.Name = ipName
        Me._BorderWidth = 1.3F
        Me._BorderColor = Color.Blue
        Me._EraseColor = Me.BackColor
        Me._BorderDashStyle = Drawing2D.DashStyle.Dash
        Me._OnFocusForeColor = Color.Blue
        Me._WillDrawBorder = True
        Me._DefaultForeColor = Me.ForeColor
        _InstanceCount += 1
        _ID = _InstanceCount

    End Sub
    Public Shared ReadOnly Property InstanceCount() As Long
        Get
            Return _InstanceCount
        End Get
    End Property
    Public ReadOnly Property AssociateControl() As System.Windows.Forms.Control
        Get
            Return Me._AssociateControl
        End Get

    End Property
    Private ReadOnly _ID As Long
    Public ReadOnly Property ID() As Long
        Get
            Return _ID
        End Get

    End Property
    Public Property WillDrawBorder() As Boolean
        Get
            Return Me._WillDrawBorder
        End Get
        Set(ByVal Value As Boolean)
            Me._WillDrawBorder = Value
        End Set
    End Property
    Public Property IsAssociateInFocus() As Boolean
        Get
            Return Me._IsAssociateInFocus
        End Get
        Friend Set(ByVal value As Boolean)
            Me._IsAssociateInFocus = value
        End Set
    End Property
    Public Property BorderColor() As System.Drawing.Color
        Get
            Return Me._BorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me._BorderColor = Value
        End Set
    End Property
    Public Property BorderWidth() As Single
        Get
            Return Me._BorderWidth
        End Get
        Set(ByVal Value As Single)
            Me._BorderWidth = Value
        End Set
    End Property

    Public Property BorderDashStyle() As Drawing2D.DashStyle
        Get
            Return Me._BorderDashStyle
        End Get
        Set(ByVal Value As Drawing2D.DashStyle)
            Me._BorderDashStyle = Value
        End Set
    End Property
    Public Property OnFocusForeColor() As System.Drawing.Color
        Get
            Return Me._OnFocusForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me._OnFocusForeColor = Value
        End Set
    End Property
    Protected Friend Sub GetBorderRect()
        ' Bounds are in parent coordinates, which matches drawing on the parent. The width is
        ' rounded by CInt, so the default 1.3 inflates by 1 and turns (10,10,50,20) into
        ' (9,9,52,22), while the pen still draws 1.3 wide.
        _BorderRect = Rectangle.Inflate(Me.Bounds, CInt(_BorderWidth), CInt(_BorderWidth))
    End Sub

    Public Sub DrawBorder()
        ' The rectangle is recomputed on each draw, and EraseBorder reuses the last one, so
        ' erasing covers the spot where the frame was drawn even if the label has moved since.
        If Not _WillDrawBorder Then Exit Sub
        GetBorderRect()
        FrameBorder(_BorderColor, _BorderDashStyle, _OnFocusForeColor, True)
    End Sub

    Public Sub EraseBorder()
        ' Skips both the erase and the colour reset when no frame is showing.
        If Not _BorderOn Then Exit Sub
        FrameBorder(_EraseColor, DashStyle.Solid, _DefaultForeColor, False)
    End Sub

    ''' <summary>
    ''' Draws _BorderRect on the parent with a pen of _BorderWidth, sets the caption colour and
    ''' keeps whether the border is on.
    ''' </summary>
    Private Sub FrameBorder(ByVal penColor As Color, ByVal dash As DashStyle, ByVal textColor As Color, ByVal isOn As Boolean)
        Using lPen As New Pen(penColor, _BorderWidth) With {.DashStyle = dash}
            ' The parent does not keep what is drawn through CreateGraphics, so its next repaint
            ' removes the frame.
            _GPHX = Me.Parent.CreateGraphics()
            _GPHX.DrawRectangle(lPen, _BorderRect)
            _GPHX.Dispose()
        End Using
        Me.ForeColor = textColor
        _BorderOn = isOn
        DrawStatus = isOn
    End Sub
End Class
End Namespace
