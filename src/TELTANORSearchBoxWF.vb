Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports TELTANOREnumerations = LorroZo.ConstantsAndStructures.TELTANOREnumerations


''' <summary>
''' Search box that shows DefaultText as a grey italic placeholder and raises SearchInvolked 500 ms
''' after typing stops.
''' </summary>
Public Class TELTANORSearchBoxWF


#Region "Events"

    '---------------------------------------------------------------------------------------
    ' Description : A Search Event has occurred.  Do something
    '---------------------------------------------------------------------------------------
    '
    Public Event SearchInvolked(Search_Text As String)

#End Region

#Region "Variables"

    ''' <summary>
    ''' Set just before clearing the placeholder, so the TextChanged raised by Clear does not
    ''' restart the timer. The next TextChanged resets the flag.
    ''' </summary>
    Private _IngoreChange As Boolean = False
    Private _Timer As Timer
    Private _DefaultText As String = "Search tree for masterfiles"
    Private ReadOnly _PlaceholderFont As New Font("Microsoft Sans Serif", 12, FontStyle.Italic)
    Private ReadOnly _EntryFont As New Font("Microsoft Sans Serif", 12, FontStyle.Regular)


#End Region

    '---------------------------------------------------------------------------------------
    ' Procedure : New()
    ' Purpose   : Constructor
    '---------------------------------------------------------------------------------------
    '
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#Region "Properties"

    '---------------------------------------------------------------------------------------
    ' Procedure : Default Text
    ' Purpose   : Search Filter text box default setting in control
    '---------------------------------------------------------------------------------------
    ''
    <DefaultValue("Search tree for masterfiles")>
    <Description("Allows the user to enter the background text in the control."), Category("Appearance")>
    Public Property DefaultText As String
        Get
            Return _DefaultText
        End Get
        Set(ByVal value As String)
            ' A placeholder already on screen is replaced with the new text.
            Dim showingPlaceholder As Boolean = (Trim(Me.txtSearch.Text) = _DefaultText)
            _DefaultText = value
            If showingPlaceholder Then ResetSearchText()
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' Procedure : Panel Color
    ' Purpose   : Panel color (upper and lower) of the Control
    '---------------------------------------------------------------------------------------
    ''
    <Description("Allows the user to set the panel color in the control."), Category("Appearance")>
    Public Property PanelColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
        End Set
    End Property


#End Region

#Region "Public Functions"

    Public Sub ResetSearchText()

        Try
            With Me.txtSearch
                .Font = _PlaceholderFont
                .ForeColor = System.Drawing.Color.Gray
                .Text = DefaultText
            End With
        Catch ex As Exception

        End Try

    End Sub

    Public Sub ReadyTextboxForEntry()

        Try
            With Me.txtSearch
                .Font = _EntryFont
                .ForeColor = System.Drawing.Color.Black
                _IngoreChange = True
                .Clear()
            End With
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Private Functions"

    '---------------------------------------------------------------------------------------
    ' Procedure : HandleSearchInvolked
    ' Purpose   : Raises a SearchInvolked event so that all other TELTANOR controls can respond
    '---------------------------------------------------------------------------------------
    '
    Private Sub HandleSearchInvolked(Search_Text As String)

        Try
            RaiseEvent SearchInvolked(Search_Text)
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Event Handlers"

    '---------------------------------------------------------------------------------------
    ' Procedure : On_Timed_Event
    ' Purpose   : Timer has ticked on the form.  Handle it here.
    '---------------------------------------------------------------------------------------
    '
    Private Sub OnTimedEvent(ByVal sender As Object, ByVal e As EventArgs)


        Try
            ' Stopping first makes each pause in typing report once. The timer stays off until the
            ' text changes again.
            If Not (_Timer Is Nothing) Then _Timer.Stop()
            If Trim(Me.txtSearch.Text) = DefaultText Then
                RaiseEvent SearchInvolked(String.Empty)
            Else
                RaiseEvent SearchInvolked(Me.txtSearch.Text)
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub TELTANORSearchBoxWF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me.ResetSearchText()
            _Timer = New Timer
            ' The timer starts already running, so 500 ms after load SearchInvolked fires once
            ' with an empty query (the placeholder).
            _Timer.Interval = 500
            AddHandler _Timer.Tick, AddressOf Me.OnTimedEvent
            _Timer.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TELTANORSearchBoxWF_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If Not (_Timer Is Nothing) Then
            _Timer.Stop()
            _Timer.Dispose()
        End If
        _PlaceholderFont.Dispose()
        _EntryFont.Dispose()
    End Sub

    Private Sub pnlSearch_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.Resize

        Try

            ' Keeps the text box 7 pixels narrower than the control. With its left at 3 that
            ' leaves 4 on the right, so a width of 250 gives 243.
            Me.txtSearch.Width = Me.Width - 7

        Catch ex As Exception

        End Try

    End Sub


    Private Sub txtSearch_LostFocus(sender As Object, e As EventArgs) Handles txtSearch.LostFocus

        Try

            ' Check to determine if search text is null.
            If String.IsNullOrWhiteSpace(Me.txtSearch.Text) Then
                ' Reset search text.
                ResetSearchText()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtSearch_GotFocus(sender As Object, e As EventArgs) Handles txtSearch.GotFocus

        Try

            ' The placeholder is recognised only by comparing the text to DefaultText. A user who
            ' types exactly DefaultText gets it cleared on the next focus or key.
            If Trim(Me.txtSearch.Text) = DefaultText Then
                ' Ready text box for query string
                ReadyTextboxForEntry()
            Else
                ' Otherwise as a convenience to the user select all the text.
                Me.txtSearch.SelectAll()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged

        Try

            If _IngoreChange = True Then
                _IngoreChange = False
                Exit Sub
            End If

            If Not (_Timer Is Nothing) Then
                ' Stop then Start restarts the 500 ms count, so keys pressed 200 ms apart never
                ' fire until there is a 500 ms pause.
                _Timer.Stop()
                _Timer.Start()
            End If
            ' Restoring the placeholder sets Text, which runs this handler again and restarts the
            ' timer; the tick reports the placeholder as an empty query.
            If String.IsNullOrWhiteSpace(Me.txtSearch.Text) Then
                ResetSearchText()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub uctlSearchBoxControl_KeyDown(sender As Object, e As EventArgs) Handles txtSearch.KeyDown

        Try

            ' KeyDown comes before the character is inserted, so a placeholder restored while the
            ' box kept focus is cleared before the first key lands.
            If Trim(Me.txtSearch.Text) = DefaultText Then
                ' Ready text box for query string
                ReadyTextboxForEntry()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Also bound to KeyDown. Whichever of the two handlers runs second finds the placeholder
    ''' already gone.
    ''' </summary>
    Private Sub uctlSearchBoxControl_PreviewKeyDown(sender As Object, e As EventArgs) Handles txtSearch.KeyDown

        Try

            Try
                If Trim(Me.txtSearch.Text) = DefaultText Then
                    ' Ready text box for query string
                    ReadyTextboxForEntry()
                End If

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub



#End Region


End Class
