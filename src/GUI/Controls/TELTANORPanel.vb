Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace GUI.Controls

    ''' <summary>
    ''' TELTANOR custom Panel with improved mouse controls and paint.
    ''' </summary>
    ''' <remarks></remarks>
    <ToolboxBitmapAttribute(GetType(Panel))> _
    Partial Public Class TELTANORPanel : Inherits System.Windows.Forms.Panel

    #Region "Properties"

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property allows one to set the gradient start color
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The primary background color used to display text and graphics in the control."), _
        DefaultValue(GetType(Color), "Window"), Category("Appearance")> _
        Public Overloads Property BackColor() As Color
            Get
                ' The getter returns the gradient start colour, not MyBase.BackColor, which
                ' customInitialisation sets to Transparent so the area outside the rounded path
                ' stays see-through.
                Return _BackColour1
            End Get
            Set(ByVal value As Color)
                _BackColour1 = value
                ' Only design mode repaints at once; at run time the new value shows on the next
                ' paint the control gets for another reason.
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' OnPaintBackground fills with this colour first, and uses it alone when GradientMode is
        ''' None.
        ''' </summary>
        Private _BackColour1 As System.Drawing.Color = Color.Silver

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property allows one to set the gradient end color
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The secondary background color used to paint the control."), _
        DefaultValue(GetType(Color), "Window"), Category("Appearance")> _
        Public Property BackColor2() As Color
            Get
                Return _BackColour2
            End Get
            Set(ByVal value As Color)
                _BackColour2 = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' Read only when GradientMode is not None, as the end colour of the gradient brush.
        ''' </summary>
        Private _BackColour2 As System.Drawing.Color = System.Drawing.SystemColors.Window

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property allows one control how the gradient is drawn
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The gradient direction used to paint the control."), _
        DefaultValue(GetType(LinearGradientMode), "None"), Category("Appearance")> _
        Public Property GradientMode() As LinearGradientMode
            Get
                Return _GradientMode
            End Get
            Set(ByVal value As LinearGradientMode)
                _GradientMode = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' With None the fill is a brush whose start and end are both BackColor, so the panel
        ''' paints a flat colour.
        ''' </summary>
        Private _GradientMode As LinearGradientMode = LinearGradientMode.None

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property allows one control how the Border is drawn
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The border style used to paint the control."), _
        DefaultValue(GetType(BorderStyle), "None"), Category("Appearance")> _
        Public Property BorderStyle() As BorderStyle
            Get
                Return _BorderStyle
            End Get
            Set(ByVal value As BorderStyle)
                _BorderStyle = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' customInitialisation sets BorderStyle to None after construction, so a new panel starts
        ''' with no border despite this initial value.
        ''' </summary>
        Private _BorderStyle As BorderStyle = BorderStyle.FixedSingle

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property allows one control what color is the Border is drawn with 
        '''    get set always draws
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The border color used to paint the control."), _
        DefaultValue(GetType(Color), "WindowFrame"), Category("Appearance")> _
        Public Property BorderColor() As Color
            Get
                Return _BorderColour
            End Get
            Set(ByVal value As Color)
                _BorderColour = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        Private _BorderColour As Color = Color.Black

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property allows one control the width of the border that is drawn
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The width of the border used to paint the control."), _
        DefaultValue(GetType(Integer), "1"), Category("Appearance")> _
        Public Property BorderWidth() As Integer
            Get
                Return _BorderWidth
            End Get
            Set(ByVal value As Integer)
                _BorderWidth = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' Pen width for FixedSingle. Above 1, GetPath insets the outline by half of it so the
        ''' stroke is not clipped at the client edge; width 5 gives an inset of 2.
        ''' </summary>
        Private _BorderWidth As Integer = 1

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property sets the corner curvature Radius for the control
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The radius of the curve used to paint the corners of the control."), _
        DefaultValue(GetType(Integer), "0"), Category("Appearance")> _
        Public Property Curvature() As Integer
            Get
                Return _Curvature
            End Get
            Set(ByVal value As Integer)
                _Curvature = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' This is the requested radius; adjustedCurve caps it to half the client width and half
        ''' the client height.
        ''' </summary>
        Private _Curvature As Integer = 10

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property sets the corners that will be curved
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	23/06/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("The style of the curves to be drawn on the control."), _
        DefaultValue(GetType(CornerCurveMode), "All"), Category("Appearance")> _
        Public Property CurveMode() As CornerCurveMode
            Get
                Return _CurveMode
            End Get
            Set(ByVal value As CornerCurveMode)
                _CurveMode = value
                If Me.DesignMode Then Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' Treated as flags: GetPath tests each corner with And, and curves only the corners whose
        ''' bit is set.
        ''' </summary>
        Private _CurveMode As CornerCurveMode = CornerCurveMode.All


#End Region

#Region "Mouse Click Areas"

        'Upper left rectangle
        Private mNWRect As Rectangle
        'Upper right rectangle
        Private mNERect As Rectangle
        'Lower left rectangle
        Private mSWRect As Rectangle
        'Lower right rectangle
        Private mSERect As Rectangle
        'Top Middle
        Private mTopRect As Rectangle
        'Bottom Middle
        Private mBottomRect As Rectangle
        'Left Middle
        Private mLeftRect As Rectangle
        'Right Middle
        Private mRightRect As Rectangle

        'NW Selected
        Private mNWSelected As Boolean = False
        'NE Selected
        Private mNESelected As Boolean = False
        'SW Selected
        Private mSWSelected As Boolean = False
        'SE Selected
        Private mSESelected As Boolean = False
        'Top Selected
        Private mTopSelected As Boolean = False
        'Bottom Selected
        Private mBottomSelected As Boolean = False
        'Left Selected
        Private mLeftSelected As Boolean = False
        'Right Selected
        Private mRightSelected As Boolean = False

        'Empty control to tab to.
        Private pnlCtrlBar As New Panel

        'control location offset vars
        'NW
        Private mNWxOffset As Integer
        ''' <summary>
        ''' The x and y offsets hold where the press landed, measured from the edge that moves, so
        ''' the dragged edge keeps the same distance from the cursor for the whole drag.
        ''' </summary>
        Private mNWyOffset As Integer
        'NE
        Private mNExOffset As Integer
        Private mNEyOffset As Integer
        'SE
        Private mSExOffset As Integer
        Private mSEyOffset As Integer
        'SW
        Private mSWxOffset As Integer
        Private mSWyOffset As Integer
        'Top
        Private mTopxOffset As Integer
        Private mTopyOffset As Integer
        'Bottom
        Private mBottomxOffset As Integer
        Private mBottomyOffset As Integer
        'Left
        Private mLeftxOffset As Integer
        Private mLeftyOffset As Integer
        'Right
        Private mRightxOffset As Integer
        Private mRightyOffset As Integer
        'FIxed center
        Private mCenteralXOffset As Integer
        Private mCentralYOffset As Integer
        ''' <summary>
        ''' Parent coordinates of the corner or edge that must stay put while resizing; set at mouse
        ''' down for NW, NE, SW, Top and Left, the zones whose drag also moves Location.
        ''' </summary>
        Private storedOposite As Point

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The property determins whether this control can be moved if the user places 
        '''    the mouse in the centre of this control and drags        
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be movable."), _
        DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
        Public Property Movable() As Boolean
            Get
                Return _Movable
            End Get
            Set(ByVal value As Boolean)
                _Movable = value
            End Set
        End Property
        ''' <summary>
        ''' Checked only after no resize zone matched, both for the SizeAll cursor and for the drag
        ''' in OnMouseMove.
        ''' </summary>
        Private _Movable As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
        DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
         Property Resizable() As Boolean
            Get
                Return _Resizable
            End Get
            Set(ByVal Value As Boolean)
                _Resizable = Value
            End Set
        End Property
        Private _Resizable As Boolean = False


        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeTop() As Boolean
            Get
                Return _ResizeTop
            End Get
            Set(ByVal Value As Boolean)
                _ResizeTop = Value
            End Set
        End Property
        ''' <summary>
        ''' Each zone has its own flag, and a zone reacts to cursor, press and drag only while its
        ''' flag is True.
        ''' </summary>
        Private _ResizeTop As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeBottom() As Boolean
            Get
                Return _ResizeBottom
            End Get
            Set(ByVal Value As Boolean)
                _ResizeBottom = Value
            End Set
        End Property
        Private _ResizeBottom As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeLeft() As Boolean
            Get
                Return _ResizeLeft
            End Get
            Set(ByVal Value As Boolean)
                _ResizeLeft = Value
            End Set
        End Property
        Private _ResizeLeft As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeRight() As Boolean
            Get
                Return _ResizeRight
            End Get
            Set(ByVal Value As Boolean)
                _ResizeRight = Value
            End Set
        End Property
        Private _ResizeRight As Boolean = False


        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeNW() As Boolean
            Get
                Return _ResizeNW
            End Get
            Set(ByVal Value As Boolean)
                _ResizeNW = Value
            End Set
        End Property
        Private _ResizeNW As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
        DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
         Property ResizeNE() As Boolean
            Get
                Return _ResizeNE
            End Get
            Set(ByVal Value As Boolean)
                _ResizeNE = Value
            End Set
        End Property
        Private _ResizeNE As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeSW() As Boolean
            Get
                Return _ResizeSW
            End Get
            Set(ByVal Value As Boolean)
                _ResizeSW = Value
            End Set
        End Property
        Private _ResizeSW As Boolean = False

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The Property determins whether this control can be resized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Whether this control can be resized."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
     Property ResizeSE() As Boolean
            Get
                Return _ResizeSE
            End Get
            Set(ByVal Value As Boolean)
                _ResizeSE = Value
            End Set
        End Property
        Private _ResizeSE As Boolean = False


        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    The property determins whether the control auto suspends Parent layout to
        '''    Prevent it from executing alot of code.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	26/07/2006	Created
        ''' </history>
        ''' -----------------------------------------------------------------------------
        <Description("Updates the layout automatically."), _
    DefaultValue(GetType(Boolean), "False"), Category("Resizeable and Movable")> _
        Property ResizeLayoutAutoChange() As Boolean
            Get
                Return _ResizeLayoutAutoChange
            End Get
            Set(ByVal Value As Boolean)
                _ResizeLayoutAutoChange = Value
            End Set
        End Property
        ''' <summary>
        ''' When False, mouse down suspends the parent's layout and mouse up resumes it, so the
        ''' parent does not lay out again on every step of a drag. Either way a Parent must exist.
        ''' </summary>
        Private _ResizeLayoutAutoChange As Boolean = False

        'Size of the mouse resize zones
        Private _MouseSpacer As Integer = 10

#End Region

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Defines the Curve around Panel's corners.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Private ReadOnly Property adjustedCurve() As Integer
            Get
                ' 0 for no curve
                Dim curve As Integer = 0
                ' only set it if the mode is set
                If Not _CurveMode = CornerCurveMode.None Then
                    ' cap the curve to be half of the width/height
                    If _Curvature > (Me.ClientRectangle.Width / 2) Then
                        ' DoubleToInt floors, so a 25 pixel wide client caps the radius at 12.
                        curve = TELTANORPanel.DoubleToInt(Me.ClientRectangle.Width / 2)
                    Else ' set it properly
                        curve = _Curvature
                    End If

                    ' adjust this again if too tall
                    If curve > (Me.ClientRectangle.Height / 2) Then
                        ' Both caps apply, so the smaller half wins: 200 by 40 with Curvature 30
                        ' keeps 30 after the width check and ends at 20.
                        curve = TELTANORPanel.DoubleToInt(Me.ClientRectangle.Height / 2)
                    End If
                End If

                ' Zero when CurveMode is None or Curvature is 0; GetPath then draws a plain
                ' rectangle.
                Return curve
            End Get
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Create a new instance of the Panel Class and apply TELTANOR Standard
        '''    control styles.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Sub New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()
            'Add any initialization after the InitializeComponent() call
            SetDefaultControlStyles()
            ' Runs after SetDefaultControlStyles because setting a Transparent back colour needs
            ' SupportsTransparentBackColor first, or Windows Forms throws.
            customInitialisation()

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Apply the standard control styles for double buffered user painting.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Private Sub SetDefaultControlStyles()
            Me.SetStyle(ControlStyles.DoubleBuffer, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            ' The whole control repaints on resize, which it needs because the outline and the
            ' mouse zone rectangles are rebuilt from the size on every paint.
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
            ' With UserPaint the control paints itself through OnPaintBackground instead of
            ' leaving it to Windows.
            Me.SetStyle(ControlStyles.UserPaint, True)
            ' Must stay set for MyBase.BackColor = Transparent in customInitialisation.
            Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    run any constructor code.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Private Sub customInitialisation()
            Me.SuspendLayout()
            ' Goes to MyBase because Me.BackColor is shadowed and only sets the gradient start
            ' colour.
            MyBase.BackColor = System.Drawing.Color.Transparent
            ' Overrides the field default of FixedSingle.
            Me.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.ResumeLayout(False)
        End Sub
        ''' <summary>
        ''' Adds the hidden child panel that takes focus during edge drags. It is called on every
        ''' background paint, and the key check keeps a single copy in Controls.
        ''' </summary>
        Sub CreatePanelBar()
            'Only add this once.
            If Not Controls.ContainsKey("pnl_" & Name) Then

                pnlCtrlBar.Name = "pnl_" & Name

                pnlCtrlBar.BackColor = Color.Transparent
                pnlCtrlBar.Height = 1
                pnlCtrlBar.Width = 1

                pnlCtrlBar.SendToBack()
                Controls.Add(pnlCtrlBar)
            End If

        End Sub
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Set the drawing area for the background gradient if you are using one
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaintBackground(e)
            ' The zone rectangles are rebuilt on every background paint so they follow the current
            ' size. Before the first paint they are empty and no press or cursor matches a zone.
            ' With Width 200 and the 10 pixel spacer, the NE zone starts at x 189 and the top zone
            ' runs from x 11 for 178 pixels.
            CreatePanelBar()
            'Load the control regions.

            'NW
            mNWRect = New Rectangle(0, 0, _MouseSpacer, _MouseSpacer)
            'NE
            mNERect = New Rectangle(Me.Width - (_MouseSpacer + 1), 0, _MouseSpacer, _MouseSpacer)
            'SW
            mSWRect = New Rectangle(0, Me.Height - (_MouseSpacer + 1), _MouseSpacer, _MouseSpacer)
            'SE
            mSERect = New Rectangle(Me.Width - 11, Me.Height - (_MouseSpacer + 1), _MouseSpacer, _MouseSpacer)

            'Top Centre
            mTopRect = New Rectangle(_MouseSpacer + 1, 0, Me.Width - ((_MouseSpacer * 2) + 2), _MouseSpacer)
            'Right Centre
            mRightRect = New Rectangle(Me.Width - (_MouseSpacer + 1), _MouseSpacer + 1, _MouseSpacer, Me.Height - ((_MouseSpacer * 2) + 2))
            'Bottom Centre
            mBottomRect = New Rectangle(_MouseSpacer + 1, Me.Height - (_MouseSpacer + 1), Me.Width - ((_MouseSpacer * 2) + 2), _MouseSpacer)
            'Left Centre
            mLeftRect = New Rectangle(0, _MouseSpacer + 1, _MouseSpacer, Me.Height - ((_MouseSpacer * 2) + 2))

            ' Antialiasing smooths the curved corners and the border stroke.
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

            ' first fill the control
            Dim path As GraphicsPath = GetPath()
            Dim grBrush As Drawing2D.LinearGradientBrush

            ' support for double drawing.
            Dim rcc As Rectangle = ClientRectangle
            ' LinearGradientBrush throws on a rectangle with zero width or height, so a collapsed
            ' panel is widened to 1 pixel.
            If ClientRectangle.Width = 0 Then rcc.Width += 1
            If ClientRectangle.Height = 0 Then rcc.Height += 1

            If _GradientMode = LinearGradientMode.None Then
                ' Same colour at both ends gives a flat fill, keeping a single FillPath call for
                ' both modes.
                grBrush = New LinearGradientBrush(rcc, _BackColour1, _BackColour1, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            Else
                grBrush = New LinearGradientBrush(rcc, _BackColour1, _BackColour2, CType(_GradientMode, System.Drawing.Drawing2D.LinearGradientMode))
            End If
            ' Only the path is filled; outside rounded corners the transparent base background
            ' remains.
            e.Graphics.FillPath(grBrush, path)
            grBrush.Dispose()
            ' Dispose of the brush right away

            ' next draw the border
            Select Case (Me.BorderStyle)
                Case System.Windows.Forms.BorderStyle.FixedSingle
                    ' The pen is centred on the path; the inset GetPath applies for wider pens
                    ' keeps the stroke inside the client area.
                    Dim renderBorderColour As New Pen(_BorderColour, _BorderWidth)
                    e.Graphics.DrawPath(renderBorderColour, path)
                    renderBorderColour.Dispose()


                Case System.Windows.Forms.BorderStyle.Fixed3D
                    ' The 3D border ignores curvature; GetPath returns a plain rectangle for this
                    ' style so the fill matches the square etched edge.
                    DrawBorder3D(e.Graphics, Me.ClientRectangle)


                Case System.Windows.Forms.BorderStyle.None


            End Select

            ' dump the brush
            grBrush.Dispose()
            ' The path comes from GetPath, and the caller owns and disposes it.
            path.Dispose()
        End Sub


        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Capture the Mouse down event on this control and determin where and if the 
        ''' mouse was clicked within a movable or Resizeable zone
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Parent layout is suspended here when ResizeLayoutAutoChange is False and resumed in
            ' OnMouseUp, so the two must stay paired.
            MyBase.OnMouseDown(e)
            'prevent form load evemet from firing to many times
            If Not _ResizeLayoutAutoChange Then Me.Parent.SuspendLayout()

            'Determine the region clicked and stop tracking movment.  This prevents the click events from clashing.
            'NW
            If mNWRect.Contains(e.Location) And _ResizeNW Then
                ' Corners are tested before edges and the first match exits, so a press sets at
                ' most one selected flag.
                mNWSelected = True
                'calculating the offset,will be used while moving this control
                mNWxOffset = e.X
                ' Offset from the top-left. The bottom-right corner in parent coordinates is
                ' stored as the fixed point.
                mNWyOffset = e.Y
                storedOposite.X = Me.Location.X + Me.Width
                storedOposite.Y = Me.Location.Y + Me.Height
                Exit Sub
            End If
            'NE
            If mNERect.Contains(e.Location) And _ResizeNE Then
                mNESelected = True
                'calculating the offset,will be used while moving this control
                mNExOffset = Me.Width - e.X
                ' x is measured from the right edge. The bottom-left corner is the fixed point.
                mNEyOffset = e.Y
                storedOposite.X = Me.Location.X
                storedOposite.Y = Me.Location.Y + Me.Height
                Exit Sub
            End If
            'SW
            If mSWRect.Contains(e.Location) And _ResizeSW Then
                mSWSelected = True
                'calculating the offset,will be used while moving this control
                mSWxOffset = e.X
                ' y is measured from the bottom edge. The top-right corner is the fixed point.
                mSWyOffset = Me.Height - e.Y
                storedOposite.X = Me.Location.X + Me.Width
                storedOposite.Y = Me.Location.Y
                Exit Sub
            End If
            'SE
            If mSERect.Contains(e.Location) And _ResizeSE Then
                mSESelected = True
                ' The top-left never moves for SE, so no fixed point is stored; both offsets are
                ' measured from the far edges.
                mSExOffset = Me.Width - e.X
                mSEyOffset = Me.Height - e.Y
                Exit Sub
            End If

            'Top
            If mTopRect.Contains(e.Location) And _ResizeTop Then
                mTopSelected = True
                'calculating the offset,will be used while moving this control
                mTopxOffset = e.X
                mTopyOffset = e.Y
                storedOposite.X = Me.Location.X + Me.Width
                storedOposite.Y = Me.Location.Y + Me.Height

                ' The selected flag must be set before this call, because the focus bar picks its
                ' anchor from it.
                SetFocusDynamicControl(e.Location)

                Exit Sub
            End If

            'Bottom
            If mBottomRect.Contains(e.Location) And _ResizeBottom Then
                mBottomSelected = True
                mBottomxOffset = Me.Width - e.X
                mBottomyOffset = Me.Height - e.Y

                SetFocusDynamicControl(e.Location)
                Exit Sub
            End If

            'Right
            If mRightRect.Contains(e.Location) And _ResizeRight Then
                mRightSelected = True
                mRightxOffset = Me.Width - e.X
                mRightyOffset = Me.Height - e.Y

                SetFocusDynamicControl(e.Location)
                Exit Sub
            End If

            'Left
            If mLeftRect.Contains(e.Location) And _ResizeLeft Then
                mLeftSelected = True
                'calculating the offset,will be used while moving this control
                mLeftxOffset = e.X
                mLeftyOffset = e.Y
                storedOposite.X = Me.Location.X + Me.Width
                storedOposite.Y = Me.Location.Y + Me.Height

                SetFocusDynamicControl(e.Location)
                Exit Sub
            End If
            ' No zone matched, so this is the grab point for moving. It is stored even when
            ' Movable is False and used only when Movable is True.
            mCenteralXOffset = e.X
            mCentralYOffset = e.Y
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Capture the Mouse up event on this control and reset the dynamic ctrlbar 
        '''    position.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Clears every flag regardless of which one was set, so a release anywhere ends any
            ' drag.
            MyBase.OnMouseUp(e)
            'First determine whether the mouse was clicked within a movable or Resizeable zone by determining 
            'whether the variable was set during a MouseDown Event.
            mNWSelected = False
            mNESelected = False
            mSWSelected = False
            mSESelected = False
            mTopSelected = False
            mBottomSelected = False
            mRightSelected = False
            mLeftSelected = False
            ' Puts the focus bar back behind the other children once the drag ends.
            pnlCtrlBar.SendToBack()

            'prevent form load evemet from firing to many times
            If Not _ResizeLayoutAutoChange Then Me.Parent.ResumeLayout()

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    autofocus on activecontrol ( not working?)
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Private Sub AutoFocus()
            If Me.FindForm.ActiveControl IsNot Nothing Then
                Dim ctrlAutoFocus As Control = Me.FindForm.ActiveControl
                If Me.Controls.ContainsKey(ctrlAutoFocus.Name) = False Then
                    If Me.CanFocus Then
                        Me.Focus()
                    End If
                    For Each ctrl As Control In Me.Controls
                        If ctrl.CanFocus = True Then
                            ctrl.Focus()
                        End If
                    Next
                End If
            End If
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Move the hidden bar panel to the given point and give it the focus.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Private Sub SetFocusDynamicControl(ByVal pt As Point)
            ' Shrinks the bar to zero size at the press point and focuses it, so focus leaves the
            ' other child controls while an edge is dragged.
            Me.SuspendLayout()

            pnlCtrlBar.BringToFront()    ' The label control has a higher ZOrder Value
            pnlCtrlBar.Height = 0
            pnlCtrlBar.Width = 0
            pnlCtrlBar.Location = pt

            ' Anchoring to the dragged edge keeps the bar at that edge while the panel resizes.
            If mBottomSelected Then
                pnlCtrlBar.Anchor = AnchorStyles.Bottom
            ElseIf mTopSelected Then
                pnlCtrlBar.Anchor = AnchorStyles.Top
            ElseIf mLeftSelected Then
                pnlCtrlBar.Anchor = AnchorStyles.Left
            ElseIf mRightSelected Then
                pnlCtrlBar.Anchor = AnchorStyles.Right
            End If
            pnlCtrlBar.Focus()   ' This allows the Label conrol to keep the focus
            Me.ResumeLayout()
        End Sub

#Region "Mouse move event to set focus  reccord the size change  focus am"
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Set the cursor for the zone under the mouse and resize or move the control
        '''    while the left button is dragged.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)
            ' Zones are tested in the same order as in OnMouseDown, so the cursor shows what a
            ' press at that spot would do.
            If mNWRect.Contains(e.Location) And _ResizeNW Then
                Me.Cursor = Cursors.PanNW
            ElseIf mNERect.Contains(e.Location) And _ResizeNE Then
                Me.Cursor = Cursors.PanNE
            ElseIf mSWRect.Contains(e.Location) And _ResizeSW Then
                Me.Cursor = Cursors.PanSW
            ElseIf mSERect.Contains(e.Location) And _ResizeSE Then
                Me.Cursor = Cursors.PanSE
            ElseIf mTopRect.Contains(e.Location) And _ResizeTop Then
                Me.Cursor = Cursors.SizeNS
            ElseIf mBottomRect.Contains(e.Location) And _ResizeBottom Then
                Me.Cursor = Cursors.SizeNS
            ElseIf mLeftRect.Contains(e.Location) And _ResizeLeft Then
                Me.Cursor = Cursors.SizeWE
            ElseIf mRightRect.Contains(e.Location) And _ResizeRight Then
                Me.Cursor = Cursors.SizeWE
            ElseIf _Movable Then
                Me.Cursor = Cursors.SizeAll
            Else
                Me.Cursor = Cursors.Arrow
            End If

            ' Drags that move Location read the cursor in parent coordinates, because e.Location
            ' is relative to a control that is itself moving.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                'NW
                If mNWSelected Then
                    Dim mousepoint As Point = Parent.PointToClient(Cursor.Position)
                    ' Example: fixed corner (300,200), grab offset (4,3) and cursor at (104,53) in
                    ' the parent give location (100,50), width 200 and height 150.
                    Dim mNewpoint As New Point(mousepoint.X - mNWxOffset, mousepoint.Y - mNWyOffset)
                    Dim mNewWidth As Integer = storedOposite.X - mNewpoint.X
                    Dim mNewHeight As Integer = storedOposite.Y - mNewpoint.Y
                    ' A step that would leave 25 pixels or less is skipped rather than clamped, so
                    ' the panel stops at its last larger size.
                    If mNewWidth > 25 And mNewHeight > 25 Then
                        Me.Location = mNewpoint
                        Me.Width = mNewWidth
                        Me.Height = mNewHeight
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If
                'NE
                If mNESelected Then
                    Dim mousepoint As Point = Parent.PointToClient(Cursor.Position)
                    Dim mNewpoint As New Point(Me.Location.X, mousepoint.Y - mNEyOffset)
                    ' Width runs from the unchanged left edge to the cursor plus the grab distance
                    ' from the right edge.
                    Dim mNewWidth As Integer = (mousepoint.X + mNExOffset) - Me.Location.X
                    Dim mNewHeight As Integer = storedOposite.Y - mNewpoint.Y
                    If mNewWidth > 25 And mNewHeight > 25 Then
                        Me.Location = mNewpoint
                        Me.Width = mNewWidth
                        Me.Height = mNewHeight
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If
                'SW
                If mSWSelected Then
                    Dim mousepoint As Point = Parent.PointToClient(Cursor.Position)
                    Dim mNewpoint As New Point(mousepoint.X - mSWxOffset, Me.Location.Y)
                    ' The right edge stays at storedOposite.X, and the height grows from the
                    ' unchanged top.
                    Dim mNewWidth As Integer = storedOposite.X + mSWxOffset - mousepoint.X
                    Dim mNewHeight As Integer = (mousepoint.Y + mSWyOffset) - Me.Location.Y
                    If mNewWidth > 25 And mNewHeight > 25 Then
                        Me.Location = mNewpoint
                        Me.Width = mNewWidth
                        Me.Height = mNewHeight
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If

                'SE
                If mSESelected Then

                    ' Top-left is fixed, so client coordinates stay valid. Example: width 200,
                    ' press at x 195 gives offset 5, and e.X 215 gives width 220.
                    Dim mNewWidth As Integer = e.X + mSExOffset
                    Dim mNewHeight As Integer = e.Y + mSEyOffset

                    If mNewWidth > 25 And mNewHeight > 25 Then
                        Me.Width = mNewWidth
                        Me.Height = mNewHeight
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If

                'Top
                If mTopSelected Then
                    Dim mousepoint As Point = Parent.PointToClient(Cursor.Position)
                    ' Only Top and Height change; the bottom edge stays at storedOposite.Y.
                    Dim mNewpoint As New Point(mousepoint.X - mTopxOffset, mousepoint.Y - mTopyOffset)
                    Dim mNewWidth As Integer = storedOposite.X - mNewpoint.X
                    Dim mNewHeight As Integer = storedOposite.Y - mNewpoint.Y
                    If mNewHeight > 25 Then
                        Me.Top = mNewpoint.Y
                        Me.Height = mNewHeight
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If

                'Bottom
                If mBottomSelected Then
                    ' Only Height is applied; the top edge does not move.
                    Dim mNewWidth As Integer = e.X + mBottomxOffset
                    Dim mNewHeight As Integer = e.Y + mBottomyOffset

                    If mNewWidth > 25 And mNewHeight > 25 Then
                        Me.Height = mNewHeight
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If

                'Right
                If mRightSelected Then
                    ' Only Width is applied; the left edge does not move.
                    Dim mNewWidth As Integer = e.X + mRightxOffset
                    Dim mNewHeight As Integer = e.Y + mRightyOffset

                    If mNewWidth > 25 And mNewHeight > 25 Then
                        Me.Width = mNewWidth
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If
                'Left
                If mLeftSelected Then
                    Dim mousepoint As Point = Parent.PointToClient(Cursor.Position)
                    Dim mNewpoint As New Point(mousepoint.X - mLeftxOffset, mousepoint.Y - mLeftyOffset)
                    Dim mNewWidth As Integer = storedOposite.X - mNewpoint.X
                    Dim mNewHeight As Integer = storedOposite.Y - mNewpoint.Y
                    If mNewWidth > 25 Then
                        ' Moves the left edge while Width shrinks or grows, so the right edge
                        ' stays at storedOposite.X.
                        Me.Left = mNewpoint.X
                        Me.Width = mNewWidth
                        Me.Invalidate()
                    End If
                    Exit Sub
                End If

                'Movable
                If _Movable Then
                    ' Keeps the grab point under the cursor while the whole panel moves.
                    Dim mousepoint As Point = Parent.PointToClient(Cursor.Position)
                    Dim mNewpoint As New Point(mousepoint.X - mCenteralXOffset, mousepoint.Y - mCentralYOffset)
                    Me.Location = mNewpoint
                End If
            End If
        End Sub
#End Region
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Return a Graphics Path for the Panel Control based on the Current Style.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Protected Function GetPath() As GraphicsPath
            ' current pattern:
            ' 1A 1 1B
            ' 8        2
            ' 7A 6 6B
            '     5 4

            Dim graphicsPath As New GraphicsPath()
            ' The 3D style takes the full client rectangle, with no inset and no curves.
            If Me.BorderStyle = BorderStyle.Fixed3D Then
                ' we shortcircuit the routine for the 3d
                ' drawing.
                graphicsPath.AddRectangle(Me.ClientRectangle)
            Else
                Try
                    ' get one or the other
                    Dim halfCurve As Integer = 0
                    Dim cliRect As Rectangle = Me.ClientRectangle
                    Dim offset As Integer = 0

                    Select Case Me.BorderStyle
                        Case BorderStyle.FixedSingle
                            ' Half the pen width, floored: BorderWidth 5 gives an inset of 2.
                            If BorderWidth > 1 Then offset = DoubleToInt(BorderWidth / 2)
                            halfCurve = adjustedCurve
                        Case BorderStyle.None
                            halfCurve = adjustedCurve
                        Case BorderStyle.Fixed3D
                    End Select

                    ' do what we do
                    If halfCurve = 0 Then
                        ' A negative inflate shrinks every side by the inset.
                        graphicsPath.AddRectangle(Rectangle.Inflate(cliRect, 0 - offset, 0 - offset))
                    Else
                        ' One pixel is taken off the right and bottom because the last drawable
                        ' column and row are Width - 1 and Height - 1.
                        Dim freebie As Integer = 1
                        Dim width As Integer = cliRect.Width - freebie - offset
                        Dim height As Integer = cliRect.Height - freebie - offset
                        ' A corner that is not curved gets a 1 pixel arc, so the figure still has
                        ' four arcs joined by straight sides.
                        Dim diameter As Integer = 1

                        ' rule appears to be that if it's a noncurved corner
                        ' we inflate the drawing box past the end of the regions.
                        ' I think that's to account for the pen width.
                        ' so that means the box needs to be inflated the full
                        ' diameter but only on the sides with the curves.
                        ' otherwise just use one.

                        If (_CurveMode And CornerCurveMode.TopRight) <> CornerCurveMode.None Then
                            diameter = halfCurve * 2
                        Else
                            diameter = 1
                        End If
                        ' Arcs go clockwise from the top-right, starting at 270 degrees. AddArc
                        ' joins each one to the previous with a line, so this order forms the
                        ' outline. Example: client 100 by 60, radius 10, no inset: width 99, and
                        ' the top-right arc box is (79,0,20,20).
                        graphicsPath.AddArc(width - diameter, offset, diameter, diameter, 270, 90)

                        ' second point
                        If (_CurveMode And CornerCurveMode.BottomRight) <> CornerCurveMode.None Then
                            diameter = halfCurve * 2
                        Else
                            diameter = 1
                        End If
                        graphicsPath.AddArc(width - diameter, height - diameter, diameter, diameter, 0, 90)

                        ' third point
                        If (_CurveMode And CornerCurveMode.BottomLeft) <> CornerCurveMode.None Then
                            diameter = halfCurve * 2
                        Else
                            diameter = 1
                        End If
                        graphicsPath.AddArc(offset, height - diameter, diameter, diameter, 90, 90)

                        ' fourth point
                        If (_CurveMode And CornerCurveMode.TopLeft) <> CornerCurveMode.None Then
                            diameter = halfCurve * 2
                        Else
                            diameter = 1
                        End If
                        graphicsPath.AddArc(offset, offset, diameter, diameter, 180, 90)

                        ' fifth point
                        graphicsPath.CloseFigure()
                    End If
                Catch ex As Exception
                    ' Any failure while building the curves falls back to the plain client
                    ' rectangle so painting still completes.
                    graphicsPath.AddRectangle(Me.ClientRectangle)
                End Try
            End If
            ' The caller must dispose the returned path.
            Return graphicsPath
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''Paints an "etched" rectangle on the given graphics and at the given position
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Shared Sub DrawBorder3D(ByVal graphics As Graphics, ByVal rectangle As Rectangle)
            ' Normal mode is fastest; no need for higher quality rendering for 3d
            graphics.SmoothingMode = Drawing2D.SmoothingMode.Default

            ' draw the 3d part
            graphics.DrawLine(SystemPens.ControlDark, rectangle.X, rectangle.Y, rectangle.Width - 1, rectangle.Y)
            ' Width and Height are used as the right and bottom coordinates, which holds only when
            ' the rectangle starts at 0,0, as ClientRectangle does.
            graphics.DrawLine(SystemPens.ControlDark, rectangle.X, rectangle.Y, rectangle.X, rectangle.Height - 1)

            ' The dark outer line and the darker inner line on the top and left, with light lines
            ' on the bottom and right, give a sunken look.
            graphics.DrawLine(SystemPens.ControlDarkDark, rectangle.X + 1, rectangle.Y + 1, rectangle.Width - 1, rectangle.Y + 1)
            graphics.DrawLine(SystemPens.ControlDarkDark, rectangle.X + 1, rectangle.Y + 1, rectangle.X + 1, rectangle.Height - 1)

            graphics.DrawLine(SystemPens.ControlLight, rectangle.X + 1, rectangle.Height - 2, rectangle.Width - 2, rectangle.Height - 2)
            graphics.DrawLine(SystemPens.ControlLight, rectangle.Width - 2, rectangle.Y + 1, rectangle.Width - 2, rectangle.Height - 2)

            ' SystemPens are shared system objects and are not disposed here.
            graphics.DrawLine(SystemPens.ControlLightLight, rectangle.X, rectangle.Height - 1, rectangle.Width - 1, rectangle.Height - 1)
            graphics.DrawLine(SystemPens.ControlLightLight, rectangle.Width - 1, rectangle.Y, rectangle.Width - 1, rectangle.Height - 1)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''    Convert a double to an integer
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' 	[?]	
        ''' </history>
        ''' -----------------------------------------------------------------------------
        Public Shared Function DoubleToInt(ByVal value As Double) As Integer
            ' The value is floored, not rounded: 13.5 gives 13 where CInt gives 14, and -2.5 gives
            ' -3. NaN or infinity cannot be parsed and throws.
            Return Decimal.ToInt32(Decimal.Floor(Decimal.Parse(value.ToString)))
        End Function

        ''' <summary>
        ''' Returning the current scroll position stops the panel from scrolling when a child,
        ''' including the focus bar, gets focus.
        ''' </summary>
        Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As System.Drawing.Point
            Return AutoScrollPosition
        End Function

    End Class

End Namespace
