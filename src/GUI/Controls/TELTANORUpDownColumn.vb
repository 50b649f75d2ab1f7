Namespace GUI.Controls
''' <summary>
''' Grid column whose cell template is a TELTANORUpDownCell.
''' </summary>
Public Class TELTANORUpDownColumn
    Inherits DataGridViewColumn


    Public Sub New()
        MyBase.New(New TELTANORUpDownCell)

    End Sub


    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridViewCell)
            ' Ensure that the cell used for the template is a TELTANORUpDownCell. 
            If Not Value Is Nothing AndAlso _
                Not GetType(TELTANORUpDownCell).IsAssignableFrom(Value.GetType()) Then
                Throw New System.InvalidCastException("Must be a TELTANORUpDownCell")
            End If
            MyBase.CellTemplate = Value
        End Set
    End Property

End Class
End Namespace
