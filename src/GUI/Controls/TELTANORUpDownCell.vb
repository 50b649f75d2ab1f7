Namespace GUI.Controls
''' <summary>
''' Grid cell that edits through TELTANORUpDownEditingControl and stores its value as a string. New
''' rows start with an empty string.
''' </summary>
Public Class TELTANORUpDownCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' DirectCast throws if the grid's editing control is not a TELTANORUpDownEditingControl.
        Dim ctl As TELTANORUpDownEditingControl = DirectCast(DataGridView.EditingControl, TELTANORUpDownEditingControl)
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            ' Return the type of the editing contol that TELTANORUpDownCell uses.
            Return GetType(TELTANORUpDownEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            ' Return the type of the value that TELTANORUpDownCell contains.
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Use an empty string as the default value.
            Return String.Empty
        End Get
    End Property

End Class
End Namespace
