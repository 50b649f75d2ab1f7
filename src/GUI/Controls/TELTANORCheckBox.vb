Namespace GUI.Controls
Public Class TELTANORCheckBox


    Private _Editable As Boolean = True
    Private _LastCheckedValue As Boolean
    Private _WillRevertValue As Boolean

    Private Shared _InstanceCount As Long
    Private ReadOnly _ID As Long

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call


        _InstanceCount += 1
        _ID = _InstanceCount
    End Sub

    Public Sub New(ByVal ipName As String)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call

        Me.Name = ipName
        _InstanceCount += 1
        _ID = _InstanceCount
    End Sub

#Region " Public Properties "

    Public Property Editable() As Boolean
        Get
            Return Me._Editable
        End Get
        Set(ByVal Value As Boolean)
            Me._Editable = Value
        End Set
    End Property

    Public Shared ReadOnly Property InstanceCount() As Long
        Get
            Return _InstanceCount
        End Get
    End Property

    Public ReadOnly Property ID() As Long
        Get
            Return _ID
        End Get
    End Property
#End Region

#Region " Overridable Method Overrides "
    Protected Overrides Sub OnCheckedChanged(ByVal e As System.EventArgs)

        If Me._WillRevertValue Then
            ' Clear the flag before assigning, since the assignment re-enters this method, and
            ' that nested call raises CheckedChanged for the restored value.
            Me._WillRevertValue = False
            Me.Checked = Me._LastCheckedValue
        Else
            MyBase.OnCheckedChanged(e)

            Me._LastCheckedValue = Me.Checked
        End If

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        Me._WillRevertValue = Not Me.Editable
        MyBase.OnClick(e)
        Me._WillRevertValue = False
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        Me._WillRevertValue = False
    End Sub
#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' A mouse press or click (mouse or keyboard) on a non-editable box arms a one-shot revert of
    ''' the click's toggle; the flag is cleared when the click or mouse release ends. Code changes
    ''' never set this flag, and an armed flag reverts the next change, whatever its source.
    ''' </summary>
    Private Sub TELTANORCheckBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        _WillRevertValue = Not Me.Editable
    End Sub

#End Region
End Class
End Namespace
