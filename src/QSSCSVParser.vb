' Reads a delimited text file one line at a time and splits each line into fields, keeping
' delimiters that sit inside double-quoted text. Every member and field is Shared, so the program
' has one open file, one current record and one field array however many instances exist. Setting
' FileName opens the file, counts its lines and sets Status. Each LoadNextLine call then reads and
' splits the next line, and GetField(1) through GetField(FieldCount) return its trimmed fields.
' Failures come back as False, and only opening failures leave text for GetErrorMessage.
Imports Scripting

Public Class QSSCSVParser
    Implements IDisposable

    Private Shared _fso As FileSystemObject
    Private Shared _ts As TextStream
    Private Shared _FileName As String
    Private Shared _FieldCount As Integer
    Private Shared _LineCount As Integer
    Private Shared _Status As Boolean
    Private Shared _Record As String
    Private Shared _Fields() As String
    Private Shared _ErrMsg As String
    Private Shared _FieldSeperator As String

    ''' <summary>
    ''' Runs once before first use. The blank FileName goes through AccessTargetFile, which returns
    ''' False at once, so Status stays False until a real name is set.
    ''' </summary>
    Shared Sub New()
        Status = False
        FieldSeperator = ","
        FileName = ""
        _fso = New FileSystemObjectClass
    End Sub

    Public Shared Function GetErrorMessage() As String
        Return _ErrMsg
    End Function

    Public Shared Property FieldSeperator() As String
        Get
            Return _FieldSeperator
        End Get
        Set(Value As String)
            _FieldSeperator = Value
        End Set
    End Property

    Public Shared Property Status() As Boolean
        Get
            Return _Status
        End Get
        Set(Value As Boolean)
            _Status = Value
        End Set
    End Property


    Public Shared Property FieldCount() As Integer
        Get
            Return _FieldCount
        End Get
        Set(ByVal Value As Integer)
            _FieldCount = Value
        End Set
    End Property


    Public Shared ReadOnly Property LineCount() As Integer
        Get
            Return _LineCount
        End Get
    End Property


    Public Shared Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(Value As String)
            _FileName = Value
            ' The result overwrites whatever AccessTargetFile wrote to Status. A blank or
            ' whitespace name returns False and leaves any earlier stream open at its current
            ' position.
            _Status = AccessTargetFile()
        End Set
    End Property

    Private Shared Function AccessTargetFile() As Boolean
        ' Resume Next lets closing an earlier stream fail quietly. After the next handler is set,
        ' any failure jumps to ErrorTrap.
        On Error Resume Next

        If _FileName.Trim.Length < 1 Then Exit Function

        If _ts IsNot Nothing Then
            _ts.Close()
        End If

        On Error GoTo ErrorTrap
        _ErrMsg = ""
        If _fso Is Nothing Then _fso = New FileSystemObjectClass()
        _ts = _fso.OpenTextFile(_FileName, IOMode.ForReading, False, Tristate.TristateUseDefault)
        _LineCount = 0

        If _ts.AtEndOfStream = False Then
            ' ReadAll leaves the stream at its end, so the count is taken from the whole text and
            ' the file is reopened to read from the top. For example, "a,b" CRLF "c,d" splits into
            ' two pieces, giving 2.
            _LineCount = UBound(Split(_ts.ReadAll(), vbCrLf)) + 1
            _ts.Close()
            _ts = _fso.OpenTextFile(_FileName, IOMode.ForReading, False, Tristate.TristateUseDefault)
        End If

        Status = True
        Return True
ErrorTrap:
        _ErrMsg = CStr(Err.Number) & " " & Err.Description & " in AccessTargetFile."
        Status = False
        Return False

    End Function

    Public Shared Function GetField(FieldNum As Integer) As String

        ' Fields are numbered from 1. Any number outside 1 to FieldCount gives an empty string
        ' rather than an error.
        If FieldNum < 1 Or FieldNum > FieldCount Then
            GetField = ""
        Else
            GetField = Trim$(_Fields(FieldNum - 1))
        End If

    End Function

    Public Shared Function LoadNextLine() As Boolean
        On Error GoTo ErrorTrap
        Dim FieldNum As Integer
        Dim DataQuotes As Boolean
        Dim FirstQuote As Integer
        Dim SecondQuote As Integer
        Dim NewData As String
        Dim DataString As String
        Dim L As Integer

        ' If no file was opened, or it was closed at end of data, _ts is Nothing. The access then
        ' fails and ErrorTrap returns False.
        If _ts.AtEndOfStream Then
            _ts.Close()
            _ts = Nothing
            Return False
        End If

        _Record = _ts.ReadLine()

        ' If there are quotes in the string, eat strings with
        ' embedded commas.  This allows string fields with the
        ' comma delimiters to be correctly parsed.

        DataQuotes = False

        ' Each pass takes the first quote and its closing quote, hides delimiters between them and
        ' drops the quotes; a doubled quote inside stays as one quote. An odd, unmatched quote ends
        ' the loop and stays in the field.
        While (InStr(1, _Record, """", CompareMethod.Binary) <> 0) And (DataQuotes = False)
            FirstQuote = InStr(1, _Record, """", CompareMethod.Binary)
            SecondQuote = InStr((FirstQuote + 1), _Record, """", CompareMethod.Binary)
            While (SecondQuote > 0) AndAlso (Mid(_Record, SecondQuote + 1, 1) = """")
                _Record = Left(_Record, SecondQuote - 1) & "_dataquote_" & Mid(_Record, SecondQuote + 2)
                SecondQuote = InStr((SecondQuote + Len("_dataquote_")), _Record, """", CompareMethod.Binary)
            End While
            If (FirstQuote = 0) Or (SecondQuote = 0) Then
                DataQuotes = True
            Else
                ' For example, in a,"b,c",d the quotes are at 3 and 7. The quoted piece becomes
                ' b_datadelim_c, so the record reads a,b_datadelim_c,d and later splits into three
                ' fields.
                DataString = Mid(_Record, FirstQuote, (SecondQuote - FirstQuote + 1))
                NewData = Replace(DataString, FieldSeperator, "_datadelim_", 1, -1, CompareMethod.Binary)
                NewData = Replace(NewData, """", "", 1, -1, CompareMethod.Binary)
                ' Only the first match is replaced. It begins with a quote, so it is the pair just
                ' found.
                _Record = Replace(_Record, DataString, NewData, 1, 1, CompareMethod.Binary)
            End If
        End While

        ' Break  the record into fields

        ReDim _Fields(0)
        _Fields = Split(_Record, FieldSeperator)
        _FieldCount = UBound(_Fields) + 1

        For L = 0 To (_FieldCount - 1)
            ' Placeholders are restored only after splitting, so the delimiters and quotes they
            ' stand for stay inside their field.
            _Fields(L) = Replace(_Fields(L), "_dataquote_", """", 1, -1, CompareMethod.Binary)
            _Fields(L) = Replace(_Fields(L), "_datadelim_", FieldSeperator, 1, -1, CompareMethod.Binary)
        Next

        Return True
ErrorTrap:
        Return False
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The fields cleared here are Shared, so disposing any instance closes the stream every
        ' user of the class reads from. The flag, by contrast, belongs to each instance.
        If Not Me.disposedValue Then
            If Not _fso Is Nothing Then
                _fso = Nothing
            End If
            If Not _ts Is Nothing Then
                _ts.Close()
                _ts = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
