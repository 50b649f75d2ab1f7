' Stand-in for the Scripting runtime's FileSystemObject (COM, not to be had here): reads text files
' through System.IO, with only the members QSSCSVParser calls.
Namespace Scripting
    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
        TristateTrue = -1
        TristateFalse = 0
    End Enum

    Public Interface FileSystemObject
        Function OpenTextFile(FileName As String, Optional IOMode As IOMode = IOMode.ForReading, Optional Create As Boolean = False, Optional Format As Tristate = Tristate.TristateFalse) As TextStream
    End Interface

    Public Class FileSystemObjectClass
        Implements FileSystemObject

        ''' <summary>Only reading is supported; TristateTrue reads Unicode, else the system code page.</summary>
        Public Function OpenTextFile(FileName As String, Optional IOMode As IOMode = IOMode.ForReading, Optional Create As Boolean = False, Optional Format As Tristate = Tristate.TristateFalse) As TextStream Implements FileSystemObject.OpenTextFile
            If IOMode <> IOMode.ForReading Then Throw New NotSupportedException("Only ForReading is supported")
            Dim enc As Text.Encoding = If(Format = Tristate.TristateTrue, Text.Encoding.Unicode, Text.Encoding.Default)
            Return New TextStream(New StreamReader(FileName, enc))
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
