' A MaskedTextBox that a DataGridView can host as a cell editor. The grid hands it its grid and
' row through the interface properties and styles it through ApplyCellStyleToEditingControl. It
' reads the edited Text back as the formatted value. Every text change, whether typed or set
' through EditingControlFormattedValue, sets the changed flag and marks the grid's current cell
' dirty, which lets the grid commit the edit. EditingControlWantsInputKey decides which navigation
' keys stay inside the box and which go to the grid.
Imports System.Drawing
Imports System.Windows.Forms

Namespace GUI.Controls


  ''' <summary>
  ''' This is the Code side of TELTANOR Editing Control for TELTANOR MaskedTextControl
  ''' </summary>
  ''' <remarks></remarks>
  Public Class TELTANORMaskedTextBoxEditingControl
    Inherits MaskedTextBox
    Implements IDataGridViewEditingControl

#Region "Privates"

    Private _rowIndex As Integer
    Private _dataGridView As DataGridView
    ''' <summary>
    ''' Reported to the grid through EditingControlValueChanged, which is also how it gets cleared;
    ''' it is set on each text change and also makes Page Up and Page Down stay in the box once an
    ''' edit happened.
    ''' </summary>
    Private _valueChanged As Boolean = False
#End Region


#Region "Overridden_Methods"
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
      ' The base call raises TextChanged first, so handlers see the new text before the grid is
      ' told the cell is dirty.
      MyBase.OnTextChanged(e)
      ' Notify the DataGridView that the contents of the cell
      ' have changed.
      NotifyDataGridViewOfValueChange()
    End Sub
#End Region


#Region "Notifier"
    ''' <summary>
    ''' The flag is set before the grid check, so a change made while no grid is assigned is still
    ''' remembered.
    ''' </summary>
    Protected Overridable Sub NotifyDataGridViewOfValueChange()
      ValueChanged = True
      If Not DataGridView Is Nothing Then
        DataGridView.NotifyCurrentCellDirty(True)
      End If
    End Sub
#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

#End Region


#Region "Properties"

    ''' <summary>
    ''' These protected properties back the interface properties, so subclasses read the same grid,
    ''' row and flag state the grid sets.
    ''' </summary>
    Protected Property DataGridView() As DataGridView
      Get
        Return _dataGridView
      End Get
      Set(ByVal value As DataGridView)
        _dataGridView = value
      End Set
    End Property

    Protected Property RowIndex() As Integer
      Get
        Return _rowIndex
      End Get
      Set(ByVal value As Integer)
        _rowIndex = value
      End Set
    End Property

    Protected Property ValueChanged() As Boolean
      Get
        Return _valueChanged
      End Get
      Set(ByVal value As Boolean)
        _valueChanged = value
      End Set
    End Property


#End Region

#Region "Interfaces"

#Region "Interface Implementation IDataGridViewEditingControl"

#Region "Methods"

    ' Implements the 
    ' IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As _
        DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
      Me.Font = dataGridViewCellStyle.Font
      Me.ForeColor = dataGridViewCellStyle.ForeColor
      Me.BackColor = dataGridViewCellStyle.BackColor
      ' Set the alignment of the masked edit control to match the
      ' column.
      Me.TextAlign = TranslateAlignment(dataGridViewCellStyle.Alignment)
    End Sub

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlWantsInputKey method.
    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, _
        ByVal dataGridViewWantsInputKey As Boolean) _
        As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey

      ' Masking with KeyCode drops modifier bits, so Shift+Right is handled like Right; True keeps
      ' the key in the box, while Not dataGridViewWantsInputKey passes it to the grid whenever the
      ' grid wants it.
      Select Case keyData And Keys.KeyCode
        Case Keys.Right
          ' Example: with text of length 5, caret at 5 and nothing selected, Right can move to the
          ' next cell; at caret 3 it just moves the caret.
          If SelectionLength = 0 AndAlso _
              SelectionStart = Me.Text.Length Then
            Return Not dataGridViewWantsInputKey
          Else
            Return True
          End If
        Case Keys.Left
          If SelectionLength = 0 AndAlso _
              SelectionStart = 0 Then
            Return Not dataGridViewWantsInputKey
          Else
            Return True
          End If
        Case Keys.Home, Keys.End
          ' Home and End stay in the box unless all text is selected, which includes empty text
          ' where both lengths are 0.
          If SelectionLength = Me.Text.Length Then
            Return Not dataGridViewWantsInputKey
          Else
            Return True
          End If
        Case Keys.Prior, Keys.Next
          If ValueChanged Then
            Return True
          Else
            Return Not dataGridViewWantsInputKey
          End If
        Case Keys.Delete
          ' Delete stays in the box while there is a selection or a character after the caret; at
          ' the very end it may go to the grid.
          If (SelectionLength > 0) OrElse (SelectionStart < Me.Text.Length) Then
            Return True
          Else
            Return Not dataGridViewWantsInputKey
          End If
        Case Else
          Return Not dataGridViewWantsInputKey
      End Select
    End Function


#End Region

#Region "Properties"

    ' Implements the 
    ' IDataGridViewEditingControl.EditingControlDataGridView property.
    Public Property EditingControlDataGridView() As DataGridView Implements _
        IDataGridViewEditingControl.EditingControlDataGridView
      Get
        Return DataGridView
      End Get
      Set(ByVal value As DataGridView)
        DataGridView = value
      End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    ' .EditingControlFormattedValue property.
    Public Property EditingControlFormattedValue() As Object Implements _
        IDataGridViewEditingControl.EditingControlFormattedValue
      Get
        Return Text
      End Get
      Set(ByVal value As Object)
        ' Nothing leaves the text as it is, yet the notify still runs, so the cell is marked dirty
        ' either way.
        If value IsNot Nothing Then
          Text = value.ToString()
        End If
        NotifyDataGridViewOfValueChange()
      End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlRowIndex property.
    Public Property EditingControlRowIndex() As Integer Implements _
        IDataGridViewEditingControl.EditingControlRowIndex
      Get
        Return RowIndex
      End Get
      Set(ByVal value As Integer)
        RowIndex = value
      End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlValueChanged property.
    Public Property EditingControlValueChanged() As Boolean Implements _
        IDataGridViewEditingControl.EditingControlValueChanged
      Get
        Return ValueChanged
      End Get
      Set(ByVal value As Boolean)
        ValueChanged = value
      End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingPanelCursor property.
    Public ReadOnly Property EditingPanelCursor() As Cursor Implements _
        IDataGridViewEditingControl.EditingPanelCursor
      Get
        ' Cursor shown over the grid's editing panel around the control.
        Return Cursors.IBeam
      End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
      ' Ignores the context and gives the same Text as the EditingControlFormattedValue getter.
      Return Me.Text
    End Function

    ' Implements the 
    ' IDataGridViewEditingControl.PrepareEditingControlForEdit method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
      If selectAll Then
        Me.SelectAll()
      Else
        ' Do not select all the text.
        If ToString() IsNot Nothing Then
          SelectionStart = ToString().Length
        End If
      End If
    End Sub

    ' Implements the 
    ' IDataGridViewEditingControl.RepositionEditingControlOnValueChange 
    ' property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
      Get
        ' False tells the grid it need not reposition the editor after a value change.
        Return False
      End Get
    End Property

#End Region

#End Region

#End Region

#Region "Align overloads"
    ''' <summary>
    ''' Maps the nine grid alignments onto three horizontal ones and drops the vertical part, e.g.
    ''' BottomRight and TopRight both give Right.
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
          ' NotSet or any other value throws here, and the exception leaves
          ' ApplyCellStyleToEditingControl before the alignment is set, after font and colors were
          ' already applied.
          Throw New ArgumentException("Error: Invalid Content Alignment!")
      End Select
    End Function
#End Region

  End Class

End Namespace
