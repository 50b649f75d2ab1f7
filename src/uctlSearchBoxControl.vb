' WPF search box that shows grey italic placeholder text while empty and raises SearchInvolked
' once typing pauses. Each counted text change restarts a 500 ms timer, and when it ticks it stops
' itself and raises the event with the box text, or with an empty string if the placeholder is
' showing. _IngoreChange lets the control skip the TextChanged caused by its own clearing or
' DefaultText assignment. Focus and key handlers remove the placeholder before the user types into
' it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class uctlSearchBoxControl

    Public Event SearchInvolked(ByVal Search_Text As String)

    ''' <summary>
    ''' Set just before the control changes the text itself, so that the next TextChanged is
    ''' skipped; the handler clears it again.
    ''' </summary>
    Private _IngoreChange As Boolean = False
    ''' <summary>
    ''' Restarted on each counted text change, so a search fires only after 500 ms without further
    ''' typing.
    ''' </summary>
    Private _Timer As System.Windows.Forms.Timer
    Private _DefaultText As String = "Search tree for masterfiles"

    Public Sub New()
        InitializeComponent()
        Try
            ' Runs before _Timer exists, so the TextChanged it causes finds no timer to restart.
            ResetSearchText()
            _Timer = New System.Windows.Forms.Timer()
            _Timer.Interval = 500
            AddHandler _Timer.Tick, AddressOf OnTimedEvent
            ' Enabled here, so about half a second after creation one tick raises a search with an
            ' empty string while the placeholder shows.
            _Timer.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Leaves _IngoreChange unset, so the TextChanged caused by writing the placeholder restarts
    ''' the timer, and the later tick searches with an empty string.
    ''' </summary>
    Public Sub ResetSearchText()

        Try
            With txtSearch
                .FontFamily = New FontFamily("Microsoft Sans Serif")
                .FontStyle = FontStyles.Italic
                .FontSize = 15
                .Foreground = Media.Brushes.Gray
                .Text = _DefaultText
            End With
        Catch ex As Exception
        End Try

    End Sub

    Public Sub ReadyTextboxForEntry()

        Try
            With txtSearch
                .FontFamily = New FontFamily("Microsoft Sans Serif")
                .FontStyle = FontStyles.Normal
                .FontSize = 15
                .Foreground = Media.Brushes.Black
                ' Set before Clear, or the TextChanged from clearing would see blank text and put
                ' the placeholder straight back.
                _IngoreChange = True
                .Clear()
            End With
        Catch ex As Exception
        End Try

    End Sub

#Region "  Public Properties  "

    Public Property DefaultText() As String
        Get
            Return _DefaultText
        End Get
        Set(ByVal value As String)
            _DefaultText = value
            ' The new placeholder replaces whatever the box held, and the flag stops that change
            ' from restarting the timer.
            _IngoreChange = True
            txtSearch.Text = _DefaultText
        End Set
    End Property

    Public Property PanelColor() As Media.Brush
        Get
            Return pnlSearch.Background
        End Get
        Set(ByVal value As Media.Brush)
            pnlSearch.Background = value
        End Set
    End Property

#End Region

#Region "  Event Handlers  "

    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txtSearch.LostFocus

        Try
            If String.IsNullOrWhiteSpace(txtSearch.Text) Then
                ResetSearchText()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txtSearch.GotFocus

        Try
            ' GotFocus drops the placeholder, or else selects the existing text so that typing
            ' replaces it.
            If Trim(txtSearch.Text) = DefaultText Then
                ReadyTextboxForEntry()
            Else
                txtSearch.SelectAll()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs) Handles txtSearch.TextChanged

        Try
            If _IngoreChange Then
                _IngoreChange = False
                Exit Sub
            End If
            If Not _Timer Is Nothing Then
                _Timer.Stop()
                _Timer.Start()
            End If
            ' Deleting the last character restores the placeholder after the timer restart, so the
            ' tick then raises a search with an empty string.
            If String.IsNullOrWhiteSpace(txtSearch.Text) Then
                ResetSearchText()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub uctlSearchBoxControl_KeyDown(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles Me.KeyDown

        Try
            If Trim(txtSearch.Text) = _DefaultText Then
                ReadyTextboxForEntry()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub uctlSearchBoxControl_PreviewKeyDown(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles Me.PreviewKeyDown

        ' Preview runs before the text box handles Backspace, so the key never edits the
        ' placeholder text.
        If e.Key = Input.Key.Back Then
            Try
                If Trim(txtSearch.Text) = _DefaultText Then
                    ReadyTextboxForEntry()
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

#End Region

#Region "  Supporting Methods  "

    Private Sub OnTimedEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If Not _Timer Is Nothing Then
                _Timer.Stop()
            End If
            ' Compared without Trim, unlike the focus and key handlers.
            If txtSearch.Text = _DefaultText Then
                RaiseEvent SearchInvolked(String.Empty)
            Else
                RaiseEvent SearchInvolked(txtSearch.Text)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub pnlSearch_SizeChanged(ByVal sender As Object, ByVal e As SizeChangedEventArgs) Handles pnlSearch.SizeChanged

        Try
            ' Keeps the text box 7 units narrower than its panel as the panel resizes.
            txtSearch.Width = e.NewSize.Width - 7
        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
