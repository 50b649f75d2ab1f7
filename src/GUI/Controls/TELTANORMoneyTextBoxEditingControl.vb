Namespace GUI.Controls
''' <summary>
''' The money text box as the DataGridView editor of money cells. With GridReturnUnformatted the
''' grid gets the unformatted value (1234.56 gives 0000123456) instead of the formatted text.
''' </summary>
Public Class TELTANORMoneyTextBoxEditingControl
    Inherits TELTANORMoneyTextBoxControl
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' The grid sets this through EditingControlDataGridView when it hosts the control. It is
    ''' Nothing before that, which is why OnTextChanged checks it.
    ''' </summary>
    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set by every text change. The grid reads and clears it through EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the cell style's font and back colour are copied onto the box.
        Me.Font = dataGridViewCellStyle.Font
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Reading through GetEditingControlFormattedValue makes the GridReturnUnformatted
            ' choice apply to this property too.
            Return GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting)
        End Get
        Set(ByVal value As Object)
            ' Nothing becomes an empty string; any other value is passed on as its ToString text.
            Me.FormattedValue = If(value Is Nothing, "", value.ToString)
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with KeyCode drops the modifier bits, so Shift+Left still matches Left. These
        ' caret and delete keys stay with the box for editing inside the text. Any other key goes
        ' to the grid whenever the grid asks for it, for example Up and Down to change rows.
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        If GridReturnUnformatted Then Return Me.UnformattedValue
        Return Me.FormattedValue
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        If selectAll Then Me.SelectAll()
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False: the grid leaves the control where it is when the value changes.
            Return False
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' The cell is marked dirty before the base raises TextChanged, so the grid knows to commit
        ' the value when editing ends.
        valueIsChanged = True
        If dataGridViewControl IsNot Nothing Then dataGridViewControl.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(e)
    End Sub

End Class
End Namespace
