' Supplies the in-cell editor that a DataGridView shows while a masked-text cell is being edited:
' a MaskedTextBox that also acts as the grid's editing control. The grid assigns
' EditingControlDataGridView, and ApplyCellStyleToEditingControl then copies the font, mask
' options, colours and alignment from the current TELTANORDataGridViewMaskedTextCell. While the
' user types, OnTextChanged raises the value-changed flag and marks the grid's current cell dirty.
' The grid reads the edited value back as the control's Text. EditingControlWantsInputKey decides
' which navigation keys stay in the box and which go to the grid.
Imports System.Windows.Forms

Namespace GUI.Controls
    Public Class TELTANORDataGridViewMaskedTextEditingControl
        Inherits MaskedTextBox
        Implements IDataGridViewEditingControl
#Region "IDataGridViewEditingControl Members"

        Private _dataGridView As DataGridView
        ''' <summary>
        ''' The grid is needed by ApplyCellStyleToEditingControl to find the current cell and by
        ''' OnTextChanged to report edits.
        ''' </summary>
        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return _dataGridView
            End Get
            'This sets the grid, from which we get the format string
            Set(ByVal value As DataGridView)
                _dataGridView = value
            End Set
        End Property

        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                ' The formatted value is the raw Text, including any prompt characters the mask
                ' shows.
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                value = TryCast(value, String)
            End Set
        End Property

        Private _rowIndex As Integer
        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return _rowIndex
            End Get
            Set(ByVal value As Integer)
                _rowIndex = value
            End Set
        End Property

        Private _valueChanged As Boolean
        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return _valueChanged
            End Get
            Set(ByVal value As Boolean)
                _valueChanged = value
            End Set
        End Property

        ''' <summary>
        ''' The font is applied in every case; the mask settings, colours and alignment are applied
        ''' only when the current cell is a TELTANORDataGridViewMaskedTextCell.
        ''' </summary>
        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            'This applies formatting to the editing control
            Me.Font = dataGridViewCellStyle.Font
            Dim maskedCell As TELTANORDataGridViewMaskedTextCell = CType(Me._dataGridView.CurrentCell, TELTANORDataGridViewMaskedTextCell)

            If Not maskedCell Is Nothing Then
                Me.PromptChar = maskedCell.PromptChar
                Me.Mask = maskedCell.Mask
                Me.AllowPromptAsInput = maskedCell.AllowPromptAsInput
                Me.ResetOnPrompt = maskedCell.ResetOnPrompt
                Me.ResetOnSpace = maskedCell.ResetOnSpace

                Me.ForeColor = dataGridViewCellStyle.ForeColor
                Me.BackColor = dataGridViewCellStyle.BackColor
                ' Only the horizontal part of the cell alignment carries over, since a text box
                ' has no vertical alignment.
                Me.TextAlign = TranslateAlignment(dataGridViewCellStyle.Alignment)
            End If
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, _
                                                    ByVal dataGridViewWantsInputKey As Boolean) As Boolean _
                                                Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Returning True keeps the key in the box; otherwise the result is the inverse of
            ' dataGridViewWantsInputKey, which leaves the key to the grid when the grid wants it.
            Select Case keyData And Keys.KeyCode
                ' With "123" and the caret at position 3 with nothing selected, Right leaves the
                ' cell; anywhere earlier it moves the caret inside the box.
                Case Keys.Right
                    '               If the end of the selection is at the end of the string
                    If Me.SelectionLength = 0 _
                        AndAlso Me.SelectionStart = Me.Text.Length Then
                        Return Not dataGridViewWantsInputKey
                    End If
                    Return True
                Case Keys.Left
                    '               If the end of the selection is at the begining of the string
                    If Me.SelectionLength = 0 _
                        AndAlso Me.SelectionStart = 0 Then
                        Return Not dataGridViewWantsInputKey
                    End If
                    Return True
                ' Home and End go to the grid when the whole text is selected, which includes an
                ' empty box, where both lengths are 0.
                Case Keys.Home, Keys.End
                    '               Test To see if all the string is selected
                    If Me.SelectionLength = Me.Text.Length Then
                        Return Not dataGridViewWantsInputKey
                    End If
                    Return True
                ' Page Up and Page Down stay in the box once the value has changed.
                Case Keys.Prior, Keys.Next
                    '               Test to see if the value changed
                    If Me.EditingControlValueChanged Then
                        Return True
                    End If
                    Return Not dataGridViewWantsInputKey
                ' Delete stays in the box while there is a selection or a character after the
                ' caret; at the end of the text it goes to the grid.
                Case Keys.Delete
                    '               If the end of the selection is at the end of the string
                    If Me.SelectionLength > 0 _
                        OrElse Me.SelectionStart < Me.Text.Length Then
                        Return True
                    End If
                    Return Not dataGridViewWantsInputKey
                Case Else
                    '               Let the grid handle the key
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object _
            Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            'This should be the value sent to the cell
            Return Me.EditingControlFormattedValue
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
            Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' Without selectAll the caret goes to the start of the text with nothing selected.
            If selectAll Then
                Me.SelectAll()
            Else
                Me.SelectionStart = 0
                Me.SelectionLength = 0
            End If
        End Sub

        Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Me.Cursor
            End Get
        End Property

        ''' <summary>
        ''' False means the grid does not move or resize the editor when its value changes.
        ''' </summary>
        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

#End Region

        ''' <summary>
        ''' The base handler runs first, so TextChanged subscribers see the new text before the grid
        ''' is told the cell is dirty.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' Notify the DataGridView that the contents of the cell
            ' have changed.
            MyBase.OnTextChanged(e)
            ' The flag is set on every text change, and the grid is told the current cell is
            ' dirty. The cell value is only updated when the edit is committed.
            Me.EditingControlValueChanged = True

            If Not Me.EditingControlDataGridView Is Nothing Then
                Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            End If

        End Sub

        ''' <summary>
        ''' Top, Middle and Bottom variants of each side map to the same horizontal alignment; any
        ''' other value, including NotSet, throws ArgumentException.
        ''' </summary>
        Private Shared Function TranslateAlignment(ByVal align As DataGridViewContentAlignment) As HorizontalAlignment
            Select Case align
                Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                    Return HorizontalAlignment.Left
                Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                    Return HorizontalAlignment.Center
                Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                    Return HorizontalAlignment.Right
                Case Else
                    Throw New ArgumentException("Error: Invalid Content Alignment!")
            End Select
        End Function

        Public Sub New()
            ' An empty mask lets the box accept any text until ApplyCellStyleToEditingControl sets
            ' the cell's mask.
            Me.Mask = String.Empty
        End Sub
    End Class

End Namespace
