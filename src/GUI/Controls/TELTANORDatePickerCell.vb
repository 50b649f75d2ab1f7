' Grid cell that edits its value with a TELTANORDateTimePickerEditingControl and reports Date as
' its value type. When editing starts, the cell's value is loaded into the picker.
Imports System.Windows.Forms

Namespace GUI.Controls
Public Class TELTANORDatePickerCell
    Inherits DataGridViewTextBoxCell


    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid creates its editing control from EditType, which makes this cast match.
        Dim ctl As TELTANORDateTimePickerEditingControl = CType(Me.DataGridView.EditingControl, TELTANORDateTimePickerEditingControl)
        ' Only values that convert to a date are copied. Otherwise the picker is reset to the
        ' current date.
        If Me.Value IsNot Nothing AndAlso IsDate(Me.Value) Then
            ctl.Value = CDate(Me.Value)
        Else
            ctl.Value = Date.Now
        End If
    End Sub
    Public Overrides ReadOnly Property EditType As Type
        Get
            Return GetType(TELTANORDateTimePickerEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType As Type
        Get
            Return GetType(Date)
        End Get
    End Property


    ''' <summary>
    ''' New rows start with an empty string, which IsDate rejects, so their first edit opens on the
    ''' current date.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return String.Empty
        End Get
    End Property

End Class
End Namespace
