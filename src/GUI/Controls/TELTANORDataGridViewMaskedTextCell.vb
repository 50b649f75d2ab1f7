Imports System.ComponentModel
Imports System.Text

Namespace GUI.Controls
''' <summary>
''' Represents a masked text cell in a DataGridView.
''' </summary>
Public Class TELTANORDataGridViewMaskedTextCell
	Inherits DataGridViewTextBoxCell
	
	Private _mask As String
	Private _promptChar As Char
	Private _allowPromptAsInput As Boolean
	Private _resetOnPrompt As Boolean
	Private _resetOnSpace As Boolean
	
	''' <summary>
	''' These are shared by all cells, so EditType and ValueType return the same Type objects for
	''' every instance.
	''' </summary>
	Private Shared cellType As Type = GetType(TELTANORDataGridViewMaskedTextCell)
	Private Shared valType As Type = GetType(String)
	Private Shared editorType As Type = GetType(TELTANORDataGridViewMaskedTextEditingControl)
	
	''' <summary>
	''' Initializes a new instance of the DataGridViewMaskedTextCell class.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Me.Mask = String.Empty
		Me.PromptChar = "_"c
		Me.AllowPromptAsInput = False
		Me.ResetOnPrompt = False
		' New cells start with an empty mask, "_" as the prompt character and ResetOnSpace on.
		Me.ResetOnSpace = True
	End Sub
	
	''' <summary>
	''' Gets or sets whether the prompt character should be treated as a valid input character.
	''' </summary>
	Public Property AllowPromptAsInput() As Boolean
        Get
            Return _allowPromptAsInput
        End Get
        Set(ByVal value As Boolean)
            _allowPromptAsInput = Value
        End Set
	End Property
	
	''' <summary>
	''' Gets the type of the cell's hosted editing control.
	''' </summary>
	Public Overrides ReadOnly Property EditType() As Type
		Get
            ' The grid creates or reuses an instance of this type whenever a cell of this class
            ' enters edit mode.
            EditType = editorType
		End Get
	End Property
	
	''' <summary>
	''' Gets or sets the character used as a placeholder in the user input area of the masked text box.
	''' </summary>
	Public Property PromptChar() As Char
        Get
            Return _promptChar
        End Get
        Set(ByVal value As Char)
            _promptChar = Value
        End Set
	End Property
	
	''' <summary>
	''' Gets or sets how the MaskedTextBox control handles placement of the
	''' next input character when the mask contains optional elements.
	''' </summary>
	Public Property ResetOnPrompt() As Boolean
        Get
            Return _resetOnPrompt
        End Get
        Set(ByVal value As Boolean)
            _resetOnPrompt = Value
        End Set
	End Property
	
	''' <summary>
	''' Gets or sets how the MaskedTextBox control handles a space
	''' input character.
	''' </summary>
	Public Property ResetOnSpace() As Boolean
        Get
            Return _resetOnSpace
        End Get
        Set(ByVal value As Boolean)
            _resetOnSpace = Value
        End Set
	End Property
	
	''' <summary>
	''' Gets the type of the value associated with the cell.
	''' </summary>
	Public Overrides ReadOnly Property ValueType() As Type
		Get
            ValueType = valType
		End Get
	End Property
	
	''' <summary>
	''' Gets or sets the mask to use when parsing and displaying the cell's contents.
	''' </summary>
	Public Property Mask() As String
		Get
			' The getter never returns Nothing. A mask set to Nothing reads back as an empty
			' string.
			If String.IsNullOrEmpty(_mask) Then
				Mask = String.Empty
			Else
				Mask = _mask
			End If
		End Get
        Set(ByVal value As String)
            _mask = value
        End Set
	End Property
	
	''' <summary>
	''' Returns the current cell as a masked text cell.
	''' </summary>
	Public Overrides Function Clone() As Object
		' The grid clones template cells for new rows, and the base clone does not know these
		' fields. Each mask setting must be copied here, or new rows lose the mask.
		Dim c As TELTANORDataGridViewMaskedTextCell = CType(MyBase.Clone, TELTANORDataGridViewMaskedTextCell)
		c.Mask = Me.Mask
		c.PromptChar = Me.PromptChar
		c.AllowPromptAsInput = Me.AllowPromptAsInput
		c.ResetOnPrompt = Me.ResetOnPrompt
		c.ResetOnSpace = Me.ResetOnSpace
		Clone = c
	End Function
	
	''' <summary>
	''' Returns a String that represents the current TELTANORDataGridViewMaskedTextCell.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim sb As New StringBuilder()
		sb.Append("DataGridViewMaskedTextCell { ColumnIndex=")
		sb.Append(Me.ColumnIndex.ToString())
		sb.Append(", RowIndex=")
		sb.Append(Me.RowIndex.ToString())
		sb.Append(" }")
		ToString = sb.ToString()
	End Function
	
	''' <summary>
	''' Detaches the editing control from the cell.
	''' </summary>
	<EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
	Public Overrides Sub DetachEditingControl()
		Dim dgv As DataGridView = Me.DataGridView
		' Detaching is only valid while the grid is actually editing, so the call is refused
		' otherwise.
		If dgv Is Nothing OrElse dgv.EditingControl Is Nothing Then
			Throw New InvalidOperationException()
		End If
		Dim mtb As MaskedTextBox = CType(Me.DataGridView.EditingControl, MaskedTextBox)
		If mtb IsNot Nothing Then
			' The grid reuses one editing control across cells of the same edit type. Clearing
			' undo keeps one cell's edit history from being undone in the next cell.
			mtb.ClearUndo()
		End If
		MyBase.DetachEditingControl()
	End Sub
	
	''' <summary>
	''' Initializes the hosted editing control.
	''' The hosted control's text is set using the following rules:
	'''   - If the cell's Value is null or a DBNull, the hosted
	'''     control's text is set to
	'''     DataGridViewTextBoxCell.DefaultNewRowValue
	'''   - Otherwise the hosted control's text is set
	'''     to the cell's Value.
	''' </summary>
    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base call runs first, so the text set below overrides whatever text it applied.
        Call MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim mtb As TELTANORDataGridViewMaskedTextEditingControl = CType(Me.DataGridView.EditingControl, TELTANORDataGridViewMaskedTextEditingControl)
        If Not mtb Is Nothing Then
            ' A Nothing or DBNull value shows as the default new-row value instead of failing the
            ' conversion to text.
            If Me.Value Is Nothing OrElse Me.Value Is DBNull.Value Then
                mtb.Text = DefaultNewRowValue
            Else
                ' The raw Value is used rather than initialFormattedValue, so the column's display
                ' format does not shape the editor's text.
                mtb.Text = Me.Value
            End If
        End If
    End Sub
End Class
End Namespace
