' Defines a DataGridView column whose cells are TELTANORTextBoxCell objects, with a clipboard
' option that defaults to True. Once the column is in a grid, changing the option pushes it to the
' cell in every row. That push goes through each cell's property, which acts on the grid's current
' editing control.
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace GUI.Controls
Public Class TELTANORTextBoxColumn
	Inherits DataGridViewColumn

	Public Sub New()
		MyBase.New(New TELTANORTextBoxCell())
	End Sub

	Public Overrides Property CellTemplate() As DataGridViewCell
		Get
			Return MyBase.CellTemplate
		End Get
		Set(ByVal value As DataGridViewCell)
			' Ensure that the cell used for the template is a TELTANORTextBoxCell.
			If value IsNot Nothing AndAlso _
				Not GetType(TELTANORTextBoxCell).IsAssignableFrom(value.[GetType]()) Then
				' Nothing, TELTANORTextBoxCell itself and any subclass pass this check; any other
				' cell type is refused.
				Throw New InvalidCastException("Must be a TELTANORTextBoxCell")
			End If
			MyBase.CellTemplate = value
		End Set
	End Property

	<Category("Special Behavior"), _
	ReferencedDescriptionAttribute(GetType(TELTANORTextBox), "StripTabsAndNewlinesFromClipboardText")> _
	Public Property StripTabsAndNewlinesFromClipboard() As Boolean
		Get
			Return _stripTabsAndNewlinesFromClipboard
		End Get
		Set(ByVal value As Boolean)
			' Only a real change runs the row loop, so setting the same value again does nothing.
			If _stripTabsAndNewlinesFromClipboard <> value Then
				_stripTabsAndNewlinesFromClipboard = value
				If Not Me.DataGridView Is Nothing Then
					Dim dataGridViewRows As DataGridViewRowCollection = Me.DataGridView.Rows
					Dim rowCount As Integer = dataGridViewRows.Count
					For rowIndex As Integer = 0 To rowCount - 1
						' SharedRow reads the row without unsharing it; DirectCast throws if the
						' cell in this column is some other type, and the Nothing check covers an
						' empty cell.
						Dim dataGridViewCell As TELTANORTextBoxCell = DirectCast(dataGridViewRows.SharedRow(rowIndex).Cells(Me.Index), TELTANORTextBoxCell)
						If Not dataGridViewCell Is Nothing Then
							dataGridViewCell.StripTabsAndNewlinesFromClipboard = value
						End If
					Next rowIndex
				End If
			End If
		End Set
	End Property
	Private _stripTabsAndNewlinesFromClipboard As Boolean = True
End Class
End Namespace
