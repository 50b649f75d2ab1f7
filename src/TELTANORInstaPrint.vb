''' <summary>
''' A hidden control that gathers text lines, window geometry, caption, save folder and print
''' overrides, then hands them to frmInstaPrint.LaunchInstaprint in an InstaprintParms object. Lines
''' are kept 1-based in mstrStatements with slot 0 unused, so the array's upper bound always equals
''' mlngNumOfStatements. AddLine appends or overwrites lines, and ClearText empties the list.
''' Geometry, caption and save-folder setters raise a matching change event after storing the value.
''' ShowInstaPrint and ShowInstaPrintHTML build the same parameters, and the HTML version also
''' passes the HTML text.
''' </summary>
Public Class TELTANORInstaPrint

    ''' <summary>
    ''' UserControl_Initialize sets up the empty line list. The control is hidden and is used
    ''' through its properties and Show methods.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call UserControl_Initialize()
        Me.Visible = False

        mstrCaption = ""
        mstrFileSaveLocation = ""

    End Sub

    Private mstrStatements() As String

    Private mlngNumOfStatements As Integer

    Private mlngTop As Integer
    Private mlngLeft As Integer
    Private mlngHeight As Integer
    Private mlngWidth As Integer
    Private mstrCaption As String
    Private mstrFileSaveLocation As String


    Public Event FormWidthChange()
    Public Event FormLeftChange()
    Public Event FormHeightChange()
    Public Event FormTopChange()
    Public Event FileSaveLocationChange()
    Public Event CaptionChange()

    Public Property FormLeft() As Integer
        Get
            FormLeft = mlngLeft
        End Get

        Set(Left As Integer)
            mlngLeft = Left
            ' The events carry no arguments, so handlers read the new value back from the
            ' property.
            RaiseEvent FormLeftChange()
        End Set

    End Property

    Public Property FormTop() As Integer

        Get
            FormTop = mlngTop
        End Get
        Set(Top As Integer)
            mlngTop = Top
            RaiseEvent FormTopChange()

        End Set
    End Property

    Public Property FormHeight() As Integer

        Get
            FormHeight = mlngHeight
        End Get
        Set(Height As Integer)
            mlngHeight = Height
            RaiseEvent FormHeightChange()
        End Set
    End Property

    Public Property FormWidth() As Integer
        Get
            FormWidth = mlngWidth
        End Get
        Set(Width As Integer)
            mlngWidth = Width
            RaiseEvent FormWidthChange()
        End Set
    End Property

    Public Property Caption() As String
        Get
            Caption = mstrCaption
        End Get
        Set(ByVal Cpt As String)
            mstrCaption = Cpt
            RaiseEvent CaptionChange()
        End Set
    End Property

    Private mstrHTMLText As String

    Public Property HTMLText() As String
        Get
            HTMLText = mstrHTMLText
        End Get
        Set(value As String)
            mstrHTMLText = value
        End Set
    End Property

    Public Property FileSaveLocation() As String
        Get
            FileSaveLocation = mstrFileSaveLocation
        End Get
        Set(ByVal FSL As String)
            ' The event fires before the folder is created, so a handler can see a path that does
            ' not exist yet. An empty or Nothing value skips creation. Otherwise CreateDirectory
            ' also builds any missing parent folders.
            mstrFileSaveLocation = FSL
            RaiseEvent FileSaveLocationChange()

            If Not String.IsNullOrEmpty(mstrFileSaveLocation) Then
                If System.IO.Directory.Exists(mstrFileSaveLocation) = False Then
                    System.IO.Directory.CreateDirectory(mstrFileSaveLocation)
                End If
            End If


        End Set
    End Property

    Dim OverrideFont As Font = Nothing
    ''' <summary>
    ''' Assigning Nothing to an Integer stores 0, and that 0 is passed on to the form as it stands.
    ''' </summary>
    Dim OverrideWidth As Integer = Nothing
    Dim OverridePrintSettings As System.Drawing.Printing.PageSettings = Nothing
    ''' <summary>
    ''' The whole Font is stored and later passed on as OverrideFont.
    ''' </summary>
    Public WriteOnly Property SetDefaultFontSize As Font
        Set(f As Font)
            OverrideFont = f
        End Set
    End Property
    Public WriteOnly Property SetDefaultPageSettings As System.Drawing.Printing.PageSettings
        Set(p As System.Drawing.Printing.PageSettings)
            OverridePrintSettings = p
        End Set
    End Property
    Public WriteOnly Property SetFormWidth As Integer
        Set(i As Integer)
            OverrideWidth = i
        End Set
    End Property


    Public Sub AddLine(ByVal plngLine As String, Optional ByVal plngIndex As Integer = Nothing)
        ' An Integer that defaults to Nothing holds 0, so an omitted index and an explicit 0 both
        ' append. Only negative indexes reach the below-1 error. For example, with 2 lines,
        ' AddLine("x") stores at slot 3, AddLine("y", 2) overwrites slot 2, and AddLine("z", 5)
        ' raises the too-large error.
        If plngIndex = Nothing Then

            mlngNumOfStatements += 1

            ReDim Preserve mstrStatements(mlngNumOfStatements)

            mstrStatements(mlngNumOfStatements) = plngLine
        ElseIf plngIndex < 1 Then

            Err.Raise(-2147218171, "TELTANORInstaPrint:AddLine", "Index must be greater than 0")

        ElseIf plngIndex > mlngNumOfStatements Then

            Err.Raise(-2147218170, "TELTANORInstaPrint:AddLine", "Index is larger than the number of statemnets")

        Else
            mstrStatements(plngIndex) = plngLine

        End If


    End Sub

    Private Sub UserControl_Initialize()
        ReDim mstrStatements(0)
        mlngNumOfStatements = 0


    End Sub
    Public Sub ShowInstaPrint(Optional IsModal As Boolean = False)

        Dim p As New InstaprintParms

        ' The window icon is made from the image in Image1, which must be a Bitmap or the cast
        ' fails.
        p.Icon = Icon.FromHandle(CType(Image1.Image, Bitmap).GetHicon)
        p.Text = mstrCaption
        p.Location = New Point(FormLeft, FormTop)
        p.Size = New Size(FormWidth, FormHeight)
        p.OverrideFont = OverrideFont
        p.OverrideWidth = OverrideWidth
        p.OverridePrintSettings = OverridePrintSettings
        p.FileSaveLocation = mstrFileSaveLocation
        ' The form receives the array itself, slot 0 included, so readers must start at index 1. A
        ' later append allocates a new array, which p does not see.
        p.InstaprintDataArray = mstrStatements
        frmInstaPrint.LaunchInstaprint(Me, IsModal, p)

    End Sub

    Public Sub ShowInstaPrintHTML(Optional IsModal As Boolean = False)

        Dim p As New InstaprintParms

        p.Icon = Icon.FromHandle(CType(Image1.Image, Bitmap).GetHicon)
        p.Text = mstrCaption
        p.Location = New Point(FormLeft, FormTop)
        p.Size = New Size(FormWidth, FormHeight)
        p.OverrideFont = OverrideFont
        p.OverrideWidth = OverrideWidth
        p.OverridePrintSettings = OverridePrintSettings
        p.FileSaveLocation = mstrFileSaveLocation
        p.InstaprintDataArray = mstrStatements
        p.HTMLText = mstrHTMLText
        frmInstaPrint.LaunchInstaprint(Me, IsModal, p)

    End Sub

    Private Sub LoadTextBox(ByRef rtb As RichTextBox)
        With rtb
            Dim lngloopc As Integer
            .Text = ""
            ' Slots 1 to the count are joined with a line break after each, so a non-empty list
            ' ends with a trailing break.
            For lngloopc = 1 To mlngNumOfStatements

                .Text = .Text & mstrStatements(lngloopc) & vbNewLine

            Next
        End With

    End Sub

    ''' <summary>
    ''' Both Show methods fill every property here; HTMLText is the one that only ShowInstaPrintHTML
    ''' sets.
    ''' </summary>
    Public Class InstaprintParms
        'These values are all passed to my frmInstaPrint form.
        Public Property Icon As Drawing.Icon
        Public Property Text As String
        Public Property Location As Point
        Public Property Size As Size
        Public Property OverrideFont As Font
        Public Property OverrideWidth As Integer
        Public Property OverridePrintSettings As System.Drawing.Printing.PageSettings
        Public Property FileSaveLocation As String
        Public Property InstaprintDataArray As String()
        Public Property HTMLText As String


    End Class

    Private Sub TELTANORInstaPrint_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Keeps the control's footprint fixed at 10 by 10 whatever size the host sets.
        Me.Height = 10
        Me.Width = 10
    End Sub

    Private Sub UserControl_WriteProperties()

    End Sub

    Private Sub UserControl_InitProperties()
        ' Geometry goes straight into the fields, so no Form*Change events fire here. Caption
        ' raises CaptionChange, and the empty FileSaveLocation raises its event without creating a
        ' folder.
        mlngLeft = 1
        mlngTop = 1
        mlngHeight = 5175
        mlngWidth = 6705
        Caption = "TELTANORInstaPrint"
        FileSaveLocation = ""
    End Sub

    Private Sub UserControl_ReadProperties(ByRef PropBag As Object)

    End Sub

    Public Sub ClearText()

        ' Same reset as UserControl_Initialize, so all earlier lines are discarded.
        ReDim mstrStatements(0)
        mlngNumOfStatements = 0

    End Sub

End Class
