' Lets a DataGridView column show and edit integer values through a ProgressBar. The column
' installs the cell as its template, and the cell names the editing control type and the integer
' value type. When editing starts, the grid builds that control and the cell loads its own value
' into it. The editing control reports its value back to the grid as a string and keeps the grid,
' row index and changed flag that the grid assigns to it.
Imports System
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace GUI.Controls

Public Class TELTANORProgressBarCell
    Inherits DataGridViewTextBoxCell
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base setup runs first. In the OrElse chain below, Nothing and DBNull are tested
        ' before CStr, so CStr is only reached for a real value.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' A cell with no value, an empty value or a database null starts the bar at the
        ' default new-row value.
        If Value Is Nothing OrElse TypeOf Value Is DBNull OrElse CStr(Value) = "" Then
            ' DataGridView.EditingControl is the instance the grid built from EditType, so this
            ' cast holds. DefaultNewRowValue is a boxed 0, which gives an empty bar.
            CType(DataGridView.EditingControl, TELTANORProgressBarEditingControl).Value = CInt(DefaultNewRowValue)
        Else
            ' Integer.Parse accepts only whole-number text, so "42" sets the bar to 42 while "3.5"
            ' throws FormatException. The ProgressBar also rejects numbers outside its Minimum to
            ' Maximum range, which is 0 to 100 unless changed.
            CType(DataGridView.EditingControl, TELTANORProgressBarEditingControl).Value = Integer.Parse(CStr(Value))
        End If
    End Sub
    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' The grid uses an instance of this type as the cell's editor.
            Return GetType(TELTANORProgressBarEditingControl)
        End Get
    End Property
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Integer)
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 0
        End Get
    End Property
End Class

Public Class TELTANORProgressBarColumn
    Inherits DataGridViewColumn
    Public Sub New()
        ' The new cell becomes the column's template, which the grid clones for each new row.
        MyBase.New(New TELTANORProgressBarCell())
    End Sub
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing and subclasses of the cell pass, and any other cell type is refused before
            ' it reaches the base template.
            If Not value Is Nothing AndAlso Not GetType(TELTANORProgressBarCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a TELTANORProgressBarCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

Public Class TELTANORProgressBarEditingControl
    Inherits ProgressBar
    Implements IDataGridViewEditingControl
    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' This flag changes only through the EditingControlValueChanged setter.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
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
            Return Me.Value.ToString()
        End Get
        Set(ByVal value As Object)
            ' Parses the text form, so "75" sets Value to 75, and text that is not a whole number
            ' throws.
            Me.Value = Integer.Parse(value.ToString())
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
        ' Returning False leaves every key to the grid.
        Return False
    End Function
    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Me.Cursor
        End Get
    End Property
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Ignores the context and gives the same string as EditingControlFormattedValue.
        Return Me.Value.ToString()
    End Function
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' With False, the grid does not reposition the control when its value changes.
            Return False
        End Get
    End Property
End Class
End Namespace
