Imports LorroZo.TELTANORNetBase
Imports LorroZo.Databases

Namespace GUI.Controls

Public Class TELTANORAccountClassCell
    Inherits DataGridViewTextBoxCell

    Private _isPseudoMode As Boolean = False

    ''' <summary>
    ''' The control raises this when it switches mode, and the old value no longer fits, so cell and
    ''' editor are cleared. IsPseudoMode must be set before InitMe, which reads it.
    ''' </summary>
    Private Sub HandlePseudoModeChange(ByVal sender As Object, ByVal pseudo As Boolean)
        IsPseudoMode = pseudo
        Me.Value = Nothing

        If Me.DataGridView IsNot Nothing AndAlso Me.DataGridView.EditingControl IsNot Nothing Then

            Dim ctl As TELTANORAccountClassEditingControl = TryCast(Me.DataGridView.EditingControl, TELTANORAccountClassEditingControl)
            If ctl IsNot Nothing Then
                With ctl
                    ' Failures while clearing are ignored so InitMe still rebuilds the field
                    ' layout.
                    Try
                        .Clear()
                        .ClearAcctInfo()
                        .Text = Nothing
                        .ClipText = Nothing
                    Catch ex As Exception
                    End Try
                End With
                InitMe(ctl)
            End If
        End If
    End Sub

    Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        MyBase.OnEnter(rowIndex, throughMouseClick)
        Try

            Dim ctl As TELTANORAccountClassEditingControl = TryCast(Me.DataGridView.EditingControl, TELTANORAccountClassEditingControl)
            If ctl Is Nothing Then
                Exit Sub
            End If
            ' The grid reuses one editing control per type, so the handler is added on enter and
            ' removed on leave. If no editing control exists on enter, nothing is subscribed.
            AddHandler ctl.PseudoModeChanged, AddressOf HandlePseudoModeChange
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        MyBase.OnLeave(rowIndex, throughMouseClick)

        Try
            Dim ctl As TELTANORAccountClassEditingControl = TryCast(Me.DataGridView.EditingControl, TELTANORAccountClassEditingControl)
            If ctl Is Nothing Then
                Exit Sub
            End If
            ' RemoveHandler matches by method and this cell, so it undoes only this cell's
            ' AddHandler.
            RemoveHandler ctl.PseudoModeChanged, AddressOf HandlePseudoModeChange
        Catch ex As Exception

        End Try
    End Sub
    Public Property IsPseudoMode() As Boolean
        Get
            Return _isPseudoMode
        End Get
        Private Set(ByVal value As Boolean)
            _isPseudoMode = value
        End Set
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        Dim ctl As TELTANORAccountClassEditingControl = TryCast(Me.DataGridView.EditingControl, TELTANORAccountClassEditingControl)

        If ctl IsNot Nothing Then

            'We need this or flipping among different accounts
            InitMe(ctl)

            If Me.Value IsNot Nothing Then
                ' Every edit reloads the stored value into the control after InitMe has reset
                ' its layout and text.
                ctl.FormattedText = Me.Value.ToString
            End If
        End If
    End Sub


    Friend Sub InitMe(ByRef ctl As TELTANORAccountClassEditingControl)

        Dim grid As TELTANORGridNET = TryCast(Me.DataGridView, TELTANORGridNET)

        If grid IsNot Nothing Then

            If grid.GlobalGLDSYSDistrict Is Nothing Then

                ' With no district, the layout comes entirely from the grid's GlobalAccountClass.
                ' The mode is switched first, before its settings are copied.
                If IsPseudoMode AndAlso Not ctl.PseudoMode Then
                    ctl.ToggleAccountMode()
                End If

                ctl.FldCount = grid.GlobalAccountClass.FldCount

                ctl.FldPresetAllFields = grid.GlobalAccountClass.FldPresetAllFields

                ctl.AllowQuestionMark = grid.GlobalAccountClass.AllowQuestionMark
                ctl.AllowDropList = grid.GlobalAccountClass.AllowDropList
                ctl.AllowLookUp = grid.GlobalAccountClass.AllowLookUp
                ctl.AllowPseudo = grid.GlobalAccountClass.AllowPseudo

                ctl.DataName = grid.GlobalAccountClass.DataName

                ' Sixteen field slots, 0 to 15, are copied, so both arrays must hold at least that
                ' many.
                For i As Int32 = 0 To 15
                    ctl.FldLen(i) = grid.GlobalAccountClass.FldLen(i)
                    ctl.FldNumeric(i) = grid.GlobalAccountClass.FldNumeric(i)
                    ctl.FldDelimiter(i) = grid.GlobalAccountClass.FldDelimiter(i)
                    ctl.FldDefaultFillChar(i) = grid.GlobalAccountClass.FldDefaultFillChar(i)

                Next

                ctl.Text = grid.GlobalAccountClass.FldPresetAllFields

                ctl.AllowQuestionMarksHistory = grid.GlobalAccountClass.AllowQuestionMarksHistory

                ctl.AcctTitle = grid.GlobalAccountClass.AcctTitle
                ' Courier New is fixed-width, so every character of the account number takes the
                ' same width.
                ctl.Font = New Font("Courier New", 8.25)
                ctl.Size = New Size(121, 21)

                ' Setup runs only after every field setting and the preset text are in place.
                ctl.Setup()

                ' In this branch the district is Nothing, so the control gets no district.
                ctl.CurrGLDSYSDistrict = CType(grid.GlobalGLDSYSDistrict, GLDSYS.DISTRICT)

            Else

                ' The account number comes from the grid's current cell, not necessarily this one.
                ' A value that cannot convert to String leaves it Nothing.
                Dim cell As DataGridViewCell = grid.CurrentCell
                Dim strAccountNumber As String = Nothing
                If cell IsNot Nothing Then

                    Try

                        strAccountNumber = cell.Value

                    Catch ex As Exception
                    End Try

                End If

                If IsPseudoMode Then

                    'Setup In Pseudo Mode
                    If Not ctl.PseudoMode Then
                        ' Only the switch into pseudo mode writes the number back. If the control
                        ' is already in pseudo mode, the cell and text stay as they are.
                        ctl.ToggleAccountMode()

                        'Reset the value so that we get a brand new field
                        cell.Value = strAccountNumber
                        ctl.Text = strAccountNumber

                    End If

                Else

                    'Setup In FullMode

                    If ctl.PseudoMode Then
                        ctl.ToggleAccountMode()
                    End If
                    TELTANORAccountClass.SetUpWithDistrict(ctl, grid.GlobalGLDSYSDistrict, grid.PresetNewAccountClassColumnWithWildCards, strAccountNumber)

                End If
                ctl.CurrGLDSYSDistrict = CType(grid.GlobalGLDSYSDistrict, GLDSYS.DISTRICT)
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            ' Return the type of the editing control that TELTANORAccountClassCell uses.
            Return GetType(TELTANORAccountClassEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            ' Return the type of the value that TELTANORAccountClassCell contains.
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' New rows start blank only when the grid is a TELTANORGridNET with a district and the current
    ''' editing control is of this type. Otherwise the value is Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get


            If Me.DataGridView Is Nothing Then
                Return Nothing
            End If
            If TypeOf Me.DataGridView.EditingControl Is TELTANORAccountClassEditingControl = False Then
                Return Nothing
            End If

            Dim grid As TELTANORGridNET = TryCast(Me.DataGridView, TELTANORGridNET)

            If grid Is Nothing Then
                Return Nothing
            End If

            If grid.GlobalGLDSYSDistrict Is Nothing Then
                Return Nothing
            End If

            Dim dist As Object = grid.GlobalGLDSYSDistrict

            If (grid.PresetNewAccountClassColumnWithWildCards) Then
                ' The length comes from the district's AcctclassLen, read late-bound. With 6, the
                ' row gets "??????", or six spaces below. Zero gives an empty string, and a
                ' negative length throws.
                Return (New [String]("?"c, CInt(dist.AcctclassLen)))
            Else
                Return (New [String](" "c, CInt(dist.AcctclassLen)))
            End If

        End Get
    End Property
End Class


Public Class TELTANORAccountClassColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New TELTANORAccountClassCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Ensure that the cell used for the template is a TELTANORAccountClassCell.
            If value IsNot Nothing AndAlso Not GetType(TELTANORAccountClassCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a AccountClassCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    Public Overrides Function GetPreferredWidth(ByVal autoSizeColumnMode As DataGridViewAutoSizeColumnMode, ByVal fixedHeight As Boolean) As Integer
        ' The width is fixed at 200 whatever the sizing mode or content.
        Return 200
    End Function
End Class

''' <summary>
''' Manage editing for an <see cref="TELTANORAccountClass"/> cell
''' </summary>
Public Class TELTANORAccountClassEditingControl
    Inherits TELTANORAccountClass
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Int32

    ''' <summary>
    ''' Prepares the editing control for editing.
    ''' </summary>
    ''' <param name="selectAll"></param>
    ''' <remarks>TELTANORAccountClass currently does not implement selectAll or similar functionality</remarks>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub
    Public Sub New()
        MyBase.New()
        Me.HasAssociateLabel = False

        Dim cm As ContextMenu = New ContextMenu()

        Dim mnuItem1 As MenuItem = New MenuItem("&Account Lookup")
        Dim mnuItem2 As MenuItem = New MenuItem("&Display Account Activity")

        Dim mnuItem3 As MenuItem = New MenuItem("&Maintain Account")

        AddHandler mnuItem1.Click, New EventHandler(AddressOf AccountLookup)

        AddHandler mnuItem2.Click, New EventHandler(AddressOf DisplayAccountActivity)

        AddHandler mnuItem3.Click, New EventHandler(AddressOf MaintainAccount)

        cm.MenuItems.Add(mnuItem1)
        cm.MenuItems.Add(mnuItem2)
        cm.MenuItems.Add(mnuItem3)

        Me.ContextMenu = cm

    End Sub


    ''' <summary>
    ''' Applies the specified cell style to the editing control
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the back color follows the cell style; font and size are set in InitMe.
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    ''' <summary>
    ''' Gets or sets the datagridview that contains editing control
    ''' </summary>
    Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridView)
            dataGridViewControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the formatted value of the editing control.
    ''' </summary>
    Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As Object)
            ' Value must not be Nothing, because ToString on it throws.
            Me.Text = Value.ToString
        End Set
    End Property

    ''' <summary>
    ''' The current cell row index number
    ''' </summary>
    Public Property EditingControlRowIndex() As Int32 Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal Value As Int32)
            rowIndexNum = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets a value indicating whether the editing control's value has changed or not.
    ''' </summary>
    Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal Value As Boolean)
            valueIsChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines whether the specified key is a regular input key that the editing control 
    ''' should process or a special key that the <see cref="TELTANORGridNET">grid</see> should process instead.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal keyData As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Let the TELTANORAccountClassEditingControl handle all keyData but Tab, Enter and Escape
        Select Case keyData And Keys.KeyCode
            Case Keys.Tab, Keys.Enter, Keys.Escape
                Return False
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Gets the formatted value of the cell.
    ''' </summary>
    Public Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue

        Return Me.Text

    End Function

    ''' <summary>
    ''' Gets the cursor used when the mouse pointer is over the EditingPanel.
    ''' </summary>
    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' Gets a value indicating whether the editing control needs to be 
    ''' repositioned when its value changes.
    ''' </summary>
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' event fired upon the <see cref="TELTANORAccountClassEditingControl">editing control</see> value changing
    ''' Indicates the related <see cref="TELTANORGridNET">grid</see> cell is "dirty" and force the committing of changes to the data store
    ''' </summary>
    ''' <seealso cref="EditingControlValueChanged"/>
    Protected Overrides Sub OnSelectedItemChanged(ByVal e As System.EventArgs)

        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' Unlike OnTextChanged, this is not guarded, so it needs the grid to be set.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnSelectedItemChanged(e)
    End Sub
    ''' <summary>
    ''' event fired upon the <see cref="TELTANORAccountClassEditingControl">editing control</see> value changing
    ''' Indicates the related <see cref="TELTANORGridNET">grid</see> cell is "dirty" and force the committing of changes to the data store
    ''' </summary>
    ''' <seealso cref="EditingControlValueChanged"/>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Text can change before the grid is set. The exception is swallowed, and
        ' MyBase.OnTextChanged still runs afterwards.
        Try


            ' Notify the DataGridView that the contents of the cell
            ' have changed.
            valueIsChanged = True
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        Catch ex As Exception

        End Try
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>
    ''' event fired upon switching between accounting and pseudo (i.e. Account Classing) modes.
    ''' Indicates the related <see cref="TELTANORGridNET">grid</see> cell is "dirty" and force the committing of changes to the data store
    ''' </summary>
    ''' <remarks>We are currently only exposing Account Classing, Not exposing 2-mode switching in grid</remarks>
    Private Sub TELTANORAccountClassEditingControl_PseudoModeChanged(ByVal sender As Object, ByVal pseudo As System.Boolean) Handles Me.PseudoModeChanged
        ' The mode switch itself counts as an edit, so the cell is marked dirty even before any
        ' text changes.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class

End Namespace
