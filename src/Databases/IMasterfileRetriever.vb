Namespace Databases
''' <summary>
''' A masterfile record that can be built from the fixed-width text the server sends for it.
''' </summary>
Public Interface IMasterfileRetriever
    ''' <summary>Parses one fixed-width record into a new instance of the implementing class.</summary>
    Function StringToObject(ByVal record As String, ByVal dataType As Integer) As IMasterfileRetriever
End Interface

''' <summary>
''' Cuts a fixed-width record into fields: each Take returns the next len characters, trimmed on
''' the right unless trim is False. A short or Nothing record reads as blanks.
''' </summary>
Friend Class FixedRecordReader
    Private ReadOnly _rec As String
    Private _pos As Integer = 0
    Public Sub New(ByVal record As String, ByVal size As Integer)
        _rec = If(record, "").PadRight(size)
    End Sub
    Public Function Take(ByVal len As Integer, Optional ByVal trim As Boolean = True) As String
        Dim s As String = _rec.Substring(_pos, len)
        _pos += len
        Return If(trim, s.TrimEnd(), s)
    End Function
    Public Function TakeInt(ByVal len As Integer) As Integer
        Dim v As Integer = 0
        Integer.TryParse(Take(len), v)
        Return v
    End Function
End Class
End Namespace
