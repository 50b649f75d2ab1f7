' Serves as the in-cell editor for a DataGridView using a DomainUpDown. The grid supplies the row
' index and its own reference, pushes the cell style and formatted text in, and reads the text
' back as the formatted value. Each text change sets the changed flag and marks the current cell
' dirty, so the grid treats the edit as uncommitted.
Namespace GUI.Controls
Public Class TELTANORUpDownEditingControl

    Inherits DomainUpDown
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Grid that owns this editor, assigned through EditingControlDataGridView; OnTextChanged
    ''' depends on it being set.
    ''' </summary>
    Dim dataGridViewControl As DataGridView
    ''' <summary>
    ''' Reported through EditingControlValueChanged; OnTextChanged sets it and the grid can reset it
    ''' through the setter.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Dim rowIndexNum As Integer

    ''' <summary>
    ''' Only font and back colour are taken from the cell style; other style members such as fore
    ''' colour and alignment are not applied.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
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

    ''' <summary>
    ''' The formatted value is the displayed text unchanged, with no parsing or conversion in either
    ''' direction.
    ''' </summary>
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal value As Object)
            Me.Text = value.ToString()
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
        ' Returning True keeps arrows and other keys in the control instead of letting the grid
        ' navigate while editing; Tab, Enter and Escape still go to the grid.
        Select Case keyData And Keys.KeyCode
            Case Keys.Tab, Keys.Enter, Keys.Escape
                Return False
        End Select
        Return True
    End Function

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' No prep required.
    End Sub

    ''' <summary>
    ''' False tells the grid not to move the editing control when the value changes.
    ''' </summary>
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        ' Notify the DataGridView that the contents of the cell have changed.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(e)
    End Sub

End Class
End Namespace
