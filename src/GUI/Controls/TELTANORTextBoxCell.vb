' Defines a grid cell that edits its string value in a TELTANORTextBoxEditingControl. When editing
' starts, the grid builds the control named by EditType, and InitializeEditingControl fills it
' with the cell's value. The two clipboard properties read and write flags on that same live
' editing control and keep no state in the cell.
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace GUI.Controls
Public Class TELTANORTextBoxCell
	Inherits DataGridViewTextBoxCell

	Public Sub New()
	End Sub

#Region "Method Overrides"
	Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
		MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
		' The grid creates its editor from EditType, so this cast expects the current editing
		' control to be of that type.
		Dim tbe As TELTANORTextBoxEditingControl = DirectCast(DataGridView.EditingControl, TELTANORTextBoxEditingControl)

		Try
			' Text is set from the raw Value's ToString, replacing what the base call put there; a
			' Nothing Value leaves that text as it was.
			If Not Me.Value Is Nothing Then
				tbe.Text = Me.Value.ToString()
			End If
		Catch ex As Exception
		End Try
	End Sub
#End Region
   
	''' <summary>
	''' With no grid or no active editor, the member access fails inside the Try, so the getter
	''' returns False and the setter has no effect.
	''' </summary>
	Public Property StripTabsAndNewlinesFromClipboard() As Boolean
		Get
			Try
				Return DirectCast(DataGridView.EditingControl, TELTANORTextBoxEditingControl).StripTabsAndNewlinesFromClipboardText
			Catch ex As Exception
			End Try
		End Get
		Set(ByVal value As Boolean)
			Try
				DirectCast(DataGridView.EditingControl, TELTANORTextBoxEditingControl).StripTabsAndNewlinesFromClipboardText = value
			Catch ex As Exception
			End Try
		End Set
	End Property

	Public Property StripTabsFromClipboard() As Boolean
		Get
			Try
				Return DirectCast(DataGridView.EditingControl, TELTANORTextBoxEditingControl).StripTabsFromClipboardText
			Catch ex As Exception
			End Try
		End Get
		Set(ByVal value As Boolean)
			Try
				DirectCast(DataGridView.EditingControl, TELTANORTextBoxEditingControl).StripTabsFromClipboardText = value
			Catch ex As Exception
			End Try
		End Set
	End Property

	Public Overrides ReadOnly Property EditType() As Type
		Get
			Return GetType(TELTANORTextBoxEditingControl)
		End Get
	End Property

	Public Overrides ReadOnly Property ValueType() As Type
		Get
			' Return the type of the value that DataGridViewTextBoxCell contains.
			Return GetType(String)
		End Get
	End Property

	Public Overrides ReadOnly Property DefaultNewRowValue() As Object
		Get
			Return String.Empty
		End Get
	End Property

End Class
End Namespace
