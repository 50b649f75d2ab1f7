' Stand-in for the Scripting runtime's FileSystemObject (COM, not to be had here): reads text files
' through System.IO, with only the members QSSCSVParser calls.
Namespace Scripting
    Public Enum IOMode
        ForReading = 1
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
    End Enum

    Public Interface FileSystemObject
        Function OpenTextFile(FileName As String, IOMode As IOMode, Create As Boolean, Format As Tristate) As TextStream
    End Interface

    Public Class FileSystemObjectClass
        Implements FileSystemObject

        ''' <summary>Opens the file for reading in the system code page (TristateUseDefault).</summary>
        Public Function OpenTextFile(FileName As String, IOMode As IOMode, Create As Boolean, Format As Tristate) As TextStream Implements FileSystemObject.OpenTextFile
            Return New TextStream(New StreamReader(FileName, Text.Encoding.Default))
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly _reader As StreamReader

        Friend Sub New(reader As StreamReader)
            _reader = reader
        End Sub

        Public ReadOnly Property AtEndOfStream As Boolean
            Get
                Return _reader.Peek() < 0
            End Get
        End Property

        Public Function ReadAll() As String
            Return _reader.ReadToEnd()
        End Function

        Public Function ReadLine() As String
            Return _reader.ReadLine()
        End Function

        Public Sub Close()
            _reader.Dispose()
        End Sub
    End Class
End Namespace
