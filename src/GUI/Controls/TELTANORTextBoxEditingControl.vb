' Hosts a TELTANORTextBox as the DataGridView editor for TELTANORTextBoxCell, implementing
' IDataGridViewEditingControl over three private fields. The grid assigns the owning grid, the row
' index and the changed flag through the properties. Typing raises OnTextChanged, which marks the
' value changed and tells the grid the current cell is dirty. The grid reads the edit back as the
' plain Text, whatever error context it passes.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Security.Permissions

Namespace GUI.Controls
Public Class TELTANORTextBoxEditingControl
	Inherits TELTANORTextBox
	Implements IDataGridViewEditingControl

	Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
		' Only the font and background colour are taken from the cell style; other style settings
		' are not applied here.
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
			Return Me.Text
		End Get
		Set(ByVal value As Object)
			Me.Text = value.ToString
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
		' Returning True keeps keys the grid would use to move between cells, such as the arrows,
		' in the text box; Tab, Enter and Escape go to the grid.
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

	''' <summary>
	''' No preparation happens here, and selectAll is ignored.
	''' </summary>
	Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
	End Sub

	Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
		Get
			' False keeps the grid from repositioning the control as the text changes.
			Return False
		End Get
	End Property

	Private dataGridViewControl As DataGridView
	Private valueIsChanged As Boolean = False
	Private rowIndexNum As Integer

	Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
		valueIsChanged = True
		' Marking the cell dirty tells the grid there is an uncommitted edit; this call needs
		' EditingControlDataGridView to be assigned already.
		Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
		MyBase.OnTextChanged(e)
	End Sub

End Class
End Namespace
