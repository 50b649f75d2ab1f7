Namespace GUI.Controls
''' <summary>
''' The date picker as the DataGridView editor of date cells. The grid reads the picked date back
''' as a Date.
''' </summary>
Public Class TELTANORDateTimePickerEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Set by the grid through EditingControlDataGridView; it is Nothing until the control is
    ''' hosted.
    ''' </summary>
    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        ' The picker shows month/day/four-digit year whatever the culture.
        Format = DateTimePickerFormat.Custom
        CustomFormat = "MM/dd/yyyy"
    End Sub

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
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
            ' ToShortDateString follows the current culture, so the value handed to the grid can
            ' be written differently from the MM/dd/yyyy display.
            Return Me.Value.ToShortDateString()
        End Get
        Set(ByVal value As Object)
            ' A value that is not a date is ignored, and the picker keeps its current date.
            If IsDate(value) Then Me.Value = CDate(value)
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

    ''' <summary>
    ''' The picker keeps the keys that move between and change the parts of the date.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' keyData carries modifiers, so masking with KeyCode tests the key alone; Shift+Left, for
        ' example, is still kept by the picker.
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                ' Any other key stays with the picker only when the grid does not want it.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    ''' <summary>
    ''' Nothing is prepared when editing starts; selectAll is ignored.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The grid does not move the editor when the date changes.
            Return False
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' The change is recorded and the grid is told the cell is dirty, so it commits the date
        ' when editing ends. The check covers a picker that is not yet hosted.
        valueIsChanged = True
        If dataGridViewControl IsNot Nothing Then dataGridViewControl.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub

End Class
End Namespace
