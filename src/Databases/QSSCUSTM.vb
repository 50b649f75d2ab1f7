Namespace Databases.QSSCUSTM
''' <summary>User security row (264 characters): Name 8, Parms 256.</summary>
Public Class USERSEC256
    Implements IMasterfileRetriever

    ''' <summary>
    ''' 264 = 8 for the name plus 256 for the parameters.
    ''' </summary>
    Public Const SIZE As Integer = 264
    Public Property Name() As String = ""
    Public Property Parms() As String = ""

    Public Sub New(ByVal record As String)
        If record Is Nothing Then Exit Sub
        Dim r As New FixedRecordReader(record, SIZE)
        Name = r.Take(8)
        ' Trailing blanks of Parms are trimmed, as with every other field read by Take.
        Parms = r.Take(256)
    End Sub

    Public Function StringToObject(ByVal record As String, ByVal dataType As Integer) As IMasterfileRetriever Implements IMasterfileRetriever.StringToObject
        Return New USERSEC256(If(record, ""))
    End Function
End Class
End Namespace
