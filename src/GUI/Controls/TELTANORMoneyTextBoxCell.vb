Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace GUI.Controls

  ''' <summary>
  ''' Money cell whose stored value is a string and whose display is produced by the grid's shared
  ''' GlobalMoneyTextBox.
  ''' </summary>
  Public Class TELTANORMoneyTextBoxCell
    Inherits DataGridViewTextBoxCell


    ''' <summary>
    ''' INITIALIZE CONTROL    
    ''' </summary>
    ''' <param name="rowIndex"></param>
    ''' <param name="initialFormattedValue"></param>
    ''' <param name="dataGridViewCellStyle"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, _
                        ByVal dataGridViewCellStyle As DataGridViewCellStyle)
      ' This cell just uses the default InitializeEditingControl 
      ' implementation of the DataGridViewTextBoxCell; however, in our  
      ' case the default implementation does not do everything.  
      ' We simply extend the default implementation by adding this 
      ' code. 
      Dim ctl As TELTANORMoneyTextBoxEditingControl = DirectCast(DataGridView.EditingControl, TELTANORMoneyTextBoxEditingControl)

      ' The editing control is fetched before the base call, and the base call loads the initial
      ' formatted value into it.
      MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

      ' First time only.
      Static _first As Boolean = True
      ' A Static local in an instance method is kept per cell instance. Only the first edit of
      ' this cell keeps the text the base call loaded; later edits replace it with the raw Value.
      If _first Then
        _first = False
        InitMe(ctl)
      Else
        InitMe(ctl)
        Try
          ' A Nothing Value throws here, and the editor falls back to an empty string.
          ctl.FormattedValue = Me.Value.ToString()
        Catch ex As Exception
          ctl.FormattedValue = ""
        End Try
      End If
    End Sub

    ''' <summary>
    ''' InitMe set editing control's prop based on the GridControl's 
    ''' Global MoneyTextBox ctl.
    ''' </summary>
    ''' <param name="ctl"></param>
    ''' <remarks></remarks>
    Friend Sub InitMe(ByRef ctl As TELTANORMoneyTextBoxEditingControl)
      ' Outside a TELTANORGridNET the editing control keeps whatever settings it already had.
      Dim grid As TELTANORGridNET = TryCast(Me.DataGridView, TELTANORGridNET)
      If grid IsNot Nothing Then
        ctl.AllowNegativeNumbers = grid.GlobalMoneyTextBox.AllowNegativeNumbers
        ctl.DisplayCommas = grid.GlobalMoneyTextBox.DisplayCommas
        ctl.DisplayDollarSign = grid.GlobalMoneyTextBox.DisplayDollarSign
        ctl.DisplayZeroWhenEmpty = grid.GlobalMoneyTextBox.DisplayZeroWhenEmpty
        ctl.MoneyPrecision = grid.GlobalMoneyTextBox.MoneyPrecision
        ctl.GridReturnUnformatted = grid.GlobalMoneyTextBox.GridReturnUnformatted
        ctl.UnformattedLength = grid.GlobalMoneyTextBox.UnformattedLength
      End If
    End Sub


    ' Return the type of the editing control that 
    ' MoneyTextBoxCell uses.
    Public Overrides ReadOnly Property EditType() As Type
      Get
        Return GetType(TELTANORMoneyTextBoxEditingControl)
      End Get
    End Property


    ''' <summary>
    ''' Return the type of the value that MoneyTextBoxCell contains.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueType() As Type
      Get
        ' Edited values are stored back as strings, not decimals.
        Return GetType(String)
      End Get
    End Property


    ''' <summary>
    ''' Return the default value of the cell. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
      Get
        ' A new row starts empty rather than with a zero amount.
        Return ""
      End Get
    End Property


    ''' <summary>
    ''' Override to prevent 0 decimal being set when a new row
    ''' is inserted.
    ''' 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="rowIndex"></param>
    ''' <param name="cellStyle"></param>
    ''' <param name="valueTypeConverter"></param>
    ''' <param name="formattedValueTypeConverter"></param>
    ''' <param name="context"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, _
      ByVal valueTypeConverter As System.ComponentModel.TypeConverter, _
      ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
      ' A single space is passed on when the value is Nothing or is neither a String nor a
      ' Decimal, such as DBNull or an Integer.
      Dim res As String = " "
      If value IsNot Nothing Then
        If value.GetType() Is GetType(String) Then
          res = value.ToString()
        End If
        If value.GetType() Is GetType(Decimal) Then
          res = value.ToString()
        End If
      End If
      Dim grid As TELTANORGridNET = TryCast(Me.DataGridView, TELTANORGridNET)
      ' The shared box serves as the formatter. Its Text is overwritten each time any money cell
      ' is formatted, and the result follows its current sign, comma, symbol and precision
      ' settings. Text must be set before FormattedValue is read.
      If grid IsNot Nothing Then
        grid.GlobalMoneyTextBox.Text = res
        res = grid.GlobalMoneyTextBox.FormattedValue
      End If
      Return res
    End Function

  End Class

  Public Class TELTANORMoneyTextBoxCell2
    Inherits DataGridViewTextBoxCell


#Region "Overrides"


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
        ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As _
        DataGridViewCellStyle)
      ' The base call runs first so that the Text set below is not overwritten by the initial
      ' formatted value.
      MyBase.InitializeEditingControl( _
          rowIndex, initialFormattedValue, _
          dataGridViewCellStyle)

      Dim ctl As TELTANORMoneyTextBoxEditingControl = _
          TryCast(DataGridView.EditingControl, TELTANORMoneyTextBoxEditingControl)

      Dim col As DataGridViewColumn = Me.OwningColumn
      ' The exact type is compared, so under TELTANORMoneyTextBoxColumn2 or a subclass the editor
      ' keeps the text from the base call.
      If col.GetType() Is GetType(TELTANORMoneyTextBoxColumn) Then
        Try
          ' CStr fails on values such as DBNull, and the editor then shows an empty string.
          ctl.Text = CStr(Me.Value)
        Catch ex As Exception
          ctl.Text = ""
        End Try
      End If

    End Sub

    ' Return the type of the editing control that 
    ' MoneyTextBoxCell uses.
    Public Overrides ReadOnly Property EditType() As Type
      Get
        Return GetType(TELTANORMoneyTextBoxEditingControl)
      End Get
    End Property

#End Region

#Region "Statics"
    ''' <summary>
    ''' Only True maps to True; NotSet counts as False.
    ''' </summary>
    Protected Shared Function BoolFromTri(ByVal tri As DataGridViewTriState) As Boolean
      Return tri = DataGridViewTriState.True
    End Function


#End Region


  End Class

  Public Class TELTANORMoneyTextBoxColumn
    Inherits DataGridViewColumn

    Public Sub New()
      ' Cells added to this column are cloned from a TELTANORMoneyTextBoxCell, so they format
      ' through the grid's shared money box.
      MyBase.New(New TELTANORMoneyTextBoxCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
      Get
        Return MyBase.CellTemplate
      End Get
      Set(ByVal value As DataGridViewCell)
        ' Ensure that the cell used for the template is a TELTANORMoneyTextBoxCell.
        If Not (value Is Nothing) AndAlso Not GetType(TELTANORMoneyTextBoxCell).IsAssignableFrom(value.GetType()) Then
          Throw New InvalidCastException("Must be a TELTANORMoneyTextBoxCell")
        End If
        MyBase.CellTemplate = value
      End Set
    End Property

  End Class

  Public Class TELTANORMoneyTextBoxColumn2
    Inherits DataGridViewColumn

    Public Sub New()
      MyBase.New(New TELTANORMoneyTextBoxCell2())
    End Sub

    Private Shared Function TriBool(ByVal [bool] As Boolean) As DataGridViewTriState
      ' IIf evaluates both arguments and returns Object, hence the DirectCast back to the enum.
      Return DirectCast(IIf([bool], _
            DataGridViewTriState.True, _
            DataGridViewTriState.False), DataGridViewTriState)
    End Function


#Region "Overrides"

    Public Overrides Property CellTemplate() As DataGridViewCell
      Get
        Return MyBase.CellTemplate
      End Get
      Set(ByVal value As DataGridViewCell)
        ' Ensure that the cell used for the template is a TELTANORMoneyTextBoxCell2.
        If Not value Is Nothing AndAlso Not GetType(TELTANORMoneyTextBoxCell2).IsAssignableFrom(value.GetType()) Then
          Throw New InvalidCastException("Cell type is not based upon the MaskedTextBoxCell.")
        End If
        MyBase.CellTemplate = value
      End Set
    End Property
#End Region


  End Class
End Namespace
