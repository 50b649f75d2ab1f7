' Wraps a WPF element in a Windows Forms user control through an ElementHost. The constructor
' places the element in a host that fills the control. It also forwards the element's
' SearchInvolked event through HandleSearchInvolked to this control's event of the same name.
' DefaultText passes straight through to the element, and PanelColor converts between a
' System.Drawing color and a WPF brush.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design

Namespace GUI.Controls

Public Class TELTANORSearchBox
    Inherits System.Windows.Forms.UserControl

    Dim host As New System.Windows.Forms.Integration.ElementHost
    Dim edit As New uctlSearchBoxControl

    Sub New()

        Size = New Size(292, 55)
        host.Size = New Size(292, 55)
        host.Location = New System.Drawing.Point(0, 0)
        host.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        ' Docking to Fill makes the host follow the user control's size at layout, so the fixed
        ' sizes set around it do not hold.
        host.Dock = System.Windows.Forms.DockStyle.Fill
        host.Location = New System.Drawing.Point(0, 0)
        host.Name = "ElementHost1"
        host.Size = New System.Drawing.Size(650, 400)
        host.TabIndex = 0
        host.Text = "ElementHost1"
        host.Child = edit
        Controls.Add(host)

        ' Each instance subscribes once in its constructor, and the text argument passes through
        ' unchanged.
        AddHandler edit.SearchInvolked, AddressOf HandleSearchInvolked

    End Sub

#Region "Default Text"

    <DefaultValue("Search tree for masterfiles")> _
    <Description("Allows the user to enter the background text in the control.")> _
    <Category("Appearance")> _
    Public Property DefaultText As String
        Get
            Return edit.DefaultText
        End Get
        Set(ByVal value As String)
            edit.DefaultText = value
        End Set
    End Property

#End Region

#Region "Control Color"
    Dim defCol As Color = Color.SkyBlue

    <Description("Allows the user to set the panel color in the control.")> _
    <Category("Appearance")> _
    Public Property PanelColor As Color
        Get
            ' TryCast yields Nothing for a brush of any other kind or for no brush, so those cases
            ' report the SkyBlue fallback held in defCol.
            Dim b As System.Windows.Media.SolidColorBrush = TryCast(edit.PanelColor, System.Windows.Media.SolidColorBrush)
            If b Is Nothing Then
                b = New System.Windows.Media.SolidColorBrush(DrawingColorToMediaColor(defCol))
            End If
            Return WPFBrushToColor(b)
        End Get
        Set(ByVal value As Color)
            ' The color is converted to a WPF brush before it reaches the element.
            edit.PanelColor = ColorToWPFBrush(value)
        End Set
    End Property
#End Region
    Private Sub HandleSearchInvolked(ByVal Search_Text As String)
        ' Any exception a subscriber throws is caught and dropped here, so it does not propagate
        ' back into the element that raised the event.
        Try
            RaiseEvent SearchInvolked(Search_Text)
        Catch ex As Exception
        End Try
    End Sub

    Public Event SearchInvolked(Search_Text As String)

    Private Sub TELTANORSearchBox_Leave(sender As System.Object, e As System.EventArgs) Handles Me.Leave

    End Sub
End Class
End Namespace
