Imports System.Windows.Forms

Namespace GUI.Controls
Public Class TELTANORDatePickerColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New TELTANORDatePickerCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' This accepts Nothing, the cell type itself, or one of its subclasses. Any other
            ' cell type fails the check.
            If value IsNot Nothing AndAlso Not GetType(TELTANORDatePickerCell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be a TELTANORDatePickerCell")
            End If

            MyBase.CellTemplate = value
        End Set
    End Property
End Class
End Namespace
