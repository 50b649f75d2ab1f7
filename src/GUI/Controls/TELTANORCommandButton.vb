' Button that keeps one image for its enabled state and one for its disabled state, and shows
' whichever matches Enabled as its BackgroundImage. An image can be given directly or as a file
' path; an image loaded from a path is disposed when a later load replaces it. OnEnabledChanged
' swaps the background when the state flips. OnBackgroundImageChanged copies any new background
' back into the slot for the current state, which keeps the slots and the display in step.
' Hovering draws a dashed rectangle inset from the edges, and a shared counter gives each instance
' a sequential ID.
Imports System.Drawing

Namespace GUI.Controls
Public Class TELTANORCommandButton
    Inherits System.Windows.Forms.Button


    ''' <summary>
    ''' Shared by all instances; each constructor call increments it, and the result becomes that
    ''' button's ID.
    ''' </summary>
    Private Shared _InstanceCount As Long
    Private ReadOnly _ID As Long


    Private _DisabledImage As Image
    Private _EnabledImage As Image
    Private _EnabledImageFileName As String
    ''' <summary>
    ''' Holds the image this control read from EnabledImageFileName. Only that image is disposed on
    ''' replacement, so images passed in through EnabledImage are left to whoever supplied them.
    ''' </summary>
    Private _LoadedEnabledImage As Image
    Private _DisabledImageFileName As String
    Private _LoadedDisabledImage As Image
    Private _HighlightOnMouseHover As Boolean
    Private _HighlightColor As Color
    Private _HighlightWidth As Single
    ''' <summary>
    ''' Inset in pixels of the hover rectangle from each client edge.
    ''' </summary>
    Private _HighlightRectOffset As Integer
    Private _HighlightPattern As System.Drawing.Drawing2D.DashStyle

    ''' <summary>
    ''' Default hover outline: blue, 1 pixel wide, dash-dot-dot, drawn 5 pixels in from the edges.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _HighlightOnMouseHover = True
        _HighlightColor = Color.Blue
        _HighlightRectOffset = 5
        _HighlightWidth = 1
        _HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot

        ' The counter is incremented before it is read, so the first button gets ID 1 and the
        ' second gets ID 2.
        _InstanceCount += 1
        _ID = _InstanceCount

    End Sub

    ''' <summary>
    ''' Sets the same defaults as the parameterless constructor, plus the control name.
    ''' </summary>
    Public Sub New(ByVal ipName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Name = ipName
        _HighlightOnMouseHover = True
        _HighlightColor = Color.Blue
        _HighlightRectOffset = 5
        _HighlightWidth = 1
        _HighlightPattern = System.Drawing.Drawing2D.DashStyle.DashDotDot

        _InstanceCount += 1
        _ID = _InstanceCount

    End Sub



    Public Property HighlightColor() As Color
        Get
            Return _HighlightColor
        End Get
        Set(ByVal Value As Color)
            _HighlightColor = Value
        End Set
    End Property

    Public Property HighlightWidth() As Single
        Get
            Return _HighlightWidth
        End Get
        Set(ByVal Value As Single)
            _HighlightWidth = Value
        End Set
    End Property

    Public Property HighlightPattern() As System.Drawing.Drawing2D.DashStyle
        Get
            Return _HighlightPattern
        End Get
        Set(ByVal Value As System.Drawing.Drawing2D.DashStyle)
            _HighlightPattern = Value
        End Set
    End Property

    Public Property HighlightRectOffset() As Integer
        Get
            Return _HighlightRectOffset
        End Get
        Set(ByVal Value As Integer)
            _HighlightRectOffset = Value
        End Set
    End Property

    Public Property HighlightOnMouseHover() As Boolean
        Get
            Return _HighlightOnMouseHover
        End Get
        Set(ByVal Value As Boolean)
            _HighlightOnMouseHover = Value
        End Set
    End Property

    Public Property EnabledImage() As Image
        Get
            Return _EnabledImage
        End Get
        Set(ByVal Value As Image)
            _EnabledImage = Value
            ' While the button is disabled, the image is only stored; OnEnabledChanged shows it
            ' once Enabled becomes True.
            If Me.Enabled Then
                Me.BackgroundImage = _EnabledImage
            End If
        End Set
    End Property

    Public Property EnabledImageFileName() As String
        Get
            Return _EnabledImageFileName
        End Get
        Set(ByVal Value As String)
            _EnabledImageFileName = Value
            ' Any load error is swallowed. The earlier image stays in place, while the file name
            ' field already holds the new path.
            Try

                ' Kept so it is disposed only after the new image is installed; disposing it first
                ' would leave BackgroundImage pointing at a disposed image.
                Dim oldImage As Image = _EnabledImage
                If Not _EnabledImageFileName Is Nothing Then
                    _EnabledImage = Image.FromFile(_EnabledImageFileName)
                Else
                    _EnabledImage = Nothing
                End If

                If Me.Enabled Then
                    Me.BackgroundImage = _EnabledImage
                End If

                ' The old image is disposed only if this control itself loaded it from a file.
                If oldImage IsNot Nothing AndAlso oldImage Is _LoadedEnabledImage Then
                    oldImage.Dispose()
                End If
                _LoadedEnabledImage = _EnabledImage

            Catch ex As Exception

            End Try

        End Set
    End Property

    Public Property DisabledImage() As Image
        Get
            Return _DisabledImage
        End Get
        Set(ByVal Value As Image)
            _DisabledImage = Value
            If Not Me.Enabled Then
                Me.BackgroundImage = _DisabledImage
            End If
        End Set
    End Property

    Public Property DisabledImageFileName() As String
        Get
            Return _DisabledImageFileName
        End Get
        Set(ByVal Value As String)
            _DisabledImageFileName = Value
            Try

                ' A Nothing path leaves the current disabled image unchanged.
                If Not _DisabledImageFileName Is Nothing Then
                    Dim oldImage As Image = _DisabledImage
                    ' Going through the DisabledImage setter also updates BackgroundImage when the
                    ' button is disabled.
                    Me.DisabledImage = Image.FromFile(_DisabledImageFileName)
                    If oldImage IsNot Nothing AndAlso oldImage Is _LoadedDisabledImage Then oldImage.Dispose()
                    _LoadedDisabledImage = _DisabledImage
                End If


            Catch ex As Exception

            End Try
        End Set
    End Property

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)

        MyBase.OnEnabledChanged(e)

        ' Shows the image for the new state; an empty slot clears the background.
        If Not Me.Enabled Then
            Me.BackgroundImage = _DisabledImage
        Else
            Me.BackgroundImage = _EnabledImage
        End If

    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        MyBase.OnMouseHover(e)

        ' The outline is drawn through CreateGraphics, so it is not part of normal painting and
        ' vanishes at the next repaint.
        If _HighlightOnMouseHover AndAlso Me.Enabled Then

            Dim gr As Graphics
            Dim p As Pen
            Dim upperLeftPoint As PointF
            Dim upperRightPoint As PointF
            Dim lowerLeftPoint As PointF
            Dim lowerRightPoint As PointF
            Dim ipPoints() As PointF

            gr = Me.CreateGraphics

            p = New Pen(_HighlightColor, _HighlightWidth)

            ' Example: with a ClientSize of 100x30 and an offset of 5, the corners are (5,5),
            ' (5,25), (95,25) and (95,5).
            upperLeftPoint = New PointF(_HighlightRectOffset, _HighlightRectOffset)
            lowerLeftPoint = New PointF(_HighlightRectOffset, Me.ClientSize.Height - _HighlightRectOffset)
            lowerRightPoint = New PointF(Me.ClientSize.Width - _HighlightRectOffset, Me.ClientSize.Height - _HighlightRectOffset)
            upperRightPoint = New PointF(Me.ClientSize.Width - _HighlightRectOffset, _HighlightRectOffset)

            ' The first point is repeated at the end so that DrawLines closes the rectangle.
            ipPoints = {upperLeftPoint, lowerLeftPoint, lowerRightPoint, upperRightPoint, upperLeftPoint}

            p.DashStyle = _HighlightPattern

            gr.DrawLines(p, ipPoints)

            p.Dispose()
            gr.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Catches BackgroundImage changes, including ones set directly by callers, and stores them for
    ''' the current state, so a later Enabled flip restores them.
    ''' </summary>
    Protected Overrides Sub OnBackgroundImageChanged(ByVal e As System.EventArgs)
        MyBase.OnBackgroundImageChanged(e)

        If Me.Enabled Then
            _EnabledImage = Me.BackgroundImage
        Else
            _DisabledImage = Me.BackgroundImage
        End If

    End Sub

    Public Shared ReadOnly Property InstanceCount() As Long
        Get
            Return _InstanceCount
        End Get
    End Property

    ''' <summary>
    ''' Fixed at construction. Since the shared counter only grows, no two buttons share an ID.
    ''' </summary>
    Public ReadOnly Property ID() As Long
        Get
            Return _ID
        End Get
    End Property

End Class
End Namespace
