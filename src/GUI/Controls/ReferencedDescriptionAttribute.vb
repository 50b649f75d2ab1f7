' Sets this attribute's description to the one declared on a named property of another type, so
' several properties can share one text; a fixed fallback message is used when the lookup finds
' nothing.
Namespace GUI.Controls
Public Class ReferencedDescriptionAttribute

    Inherits ComponentModel.DescriptionAttribute

    Public Sub New(ByVal referencedType As Type, ByVal propertyName As String)
        MyBase.New()

        Dim referencedDescription As String =
            "Referenced description not available"
        Dim properties As ComponentModel.PropertyDescriptorCollection =
            ComponentModel.TypeDescriptor.GetProperties(referencedType)
        If properties IsNot Nothing Then
            ' Get referenced PropertyDescriptor.
            Dim referencedProperty As ComponentModel.PropertyDescriptor =
                properties(propertyName)
            If referencedProperty IsNot Nothing Then
                ' Get referenced DescriptionAttribute.
                Dim myAttribute As ComponentModel.DescriptionAttribute =
                    DirectCast(referencedProperty.Attributes(GetType(ComponentModel.DescriptionAttribute)),
                        ComponentModel.DescriptionAttribute)
                If Not String.IsNullOrEmpty(myAttribute.Description) Then
                    referencedDescription = myAttribute.Description
                End If
            End If
        End If

        ' DescriptionValue is the protected field behind DescriptionAttribute.Description.
        DescriptionValue = referencedDescription
    End Sub

End Class ' ReferencedDescriptionAttribute
End Namespace
