''' <summary>
''' Holds one document record whose text fields drop trailing spaces as they are set. The long
''' description and keywords are built up line by line through AddDesc and AddKeywords, then read
''' back as single strings through LongDescAll and KeyWordsAll. CompareTo orders records by
''' ShortDesc, so sorting an array of them gives ascending short descriptions. Description_Option is
''' only stored here and defaults to Show_Desc_From_Link.
''' </summary>
Public Class clsDocument
    Implements IComparable
    Public Enum DescOption
        Show_Desc_From_Link = 0
        Show_Desc_From_Object = 1
        Show_Both = 2
        Dont_Show_Ref_Only = 3
    End Enum
    Private _Description_Option As DescOption
    ''' <summary>
    ''' Resets the string fields to empty text and seeds both line arrays with one empty element.
    ''' GetUpperBound(0) is then 0 rather than failing on a null array, so AddDesc, AddKeywords and
    ''' the joining properties can index the arrays at once.
    ''' </summary>
    Public Sub New()
        _Line_Type = ""
        _MY_ID = ""
        _Security_ID = ""
        _User_Doc_SecurityLevel = ""
        _TheType = ""
        _FileLinkType = ""
        _FileAudienceType = ""
        _FileLocation = ""
        _FileLocation_OLD = ""
        _TimeStart = ""
        _TimeEnd = ""
        _ShortDesc = ""
        _LongDesc = {""}
        _Keywords = {""}
        _Usersec_Visible = True
        _Parms = ""
        _UpdateDate = ""
        _Description_Option = DescOption.Show_Desc_From_Link
    End Sub

    Public Property Description_Option As DescOption
        Get
            Return _Description_Option
        End Get
        Set(value As DescOption)
            _Description_Option = value
        End Set
    End Property
    Public Property Line_Type() As String
        Get
            Return _Line_Type
        End Get
        Set(ByVal Value As String)
            ' Like every string setter here except FileAudienceType, a Nothing value throws on
            ' TrimEnd. Only trailing whitespace is removed, so leading spaces are kept.
            _Line_Type = Value.TrimEnd
        End Set
    End Property
    Private _Line_Type As String = ""
    Public Property MY_ID() As String
        Get
            Return _MY_ID
        End Get
        Set(ByVal Value As String)
            _MY_ID = Value.TrimEnd
        End Set
    End Property
    Private _MY_ID As String = ""

    Public Property TimeStart() As String
        Get
            Return _TimeStart
        End Get
        Set(ByVal Value As String)
            _TimeStart = Value.TrimEnd
        End Set
    End Property
    Private _TimeStart As String = ""
    Public Property TimeEnd() As String
        Get
            Return _TimeEnd
        End Get
        Set(ByVal Value As String)
            _TimeEnd = Value.TrimEnd
        End Set
    End Property
    Private _TimeEnd As String = ""
    Public Property Link_ID() As String
        Get
            Return _Link_ID
        End Get
        Set(ByVal Value As String)
            _Link_ID = Value.TrimEnd
        End Set
    End Property
    Private _Link_ID As String = ""
    Public Property Security_ID() As String
        Get
            Return _Security_ID
        End Get
        Set(ByVal Value As String)
            _Security_ID = Value.TrimEnd
        End Set
    End Property
    Private _Security_ID As String = ""
    Public Property Usersec_Visible() As Boolean
        Get
            Return _Usersec_Visible
        End Get
        Set(ByVal Value As Boolean)
            _Usersec_Visible = Value
        End Set
    End Property
    Private _Usersec_Visible As Boolean = True

    Public Property User_Doc_SecurityLevel() As String
        Get
            Return _User_Doc_SecurityLevel
        End Get
        Set(ByVal Value As String)
            _User_Doc_SecurityLevel = Value.TrimEnd
        End Set
    End Property
    Private _User_Doc_SecurityLevel As String = ""

    Public Property TheType() As String
        Get
            Return _TheType
        End Get
        Set(ByVal Value As String)
            _TheType = Value.TrimEnd
        End Set
    End Property
    Private _TheType As String = ""

    Public Property FileLinkType() As String
        Get
            Return _FileLinkType
        End Get
        Set(ByVal Value As String)
            _FileLinkType = Value.TrimEnd
        End Set
    End Property
    Private _FileLinkType As String = ""

    Public Property FileAudienceType() As String
        Get
            Return _FileAudienceType
        End Get
        Set(ByVal Value As String)
            ' Unlike the other setters, the value goes through Val and is stored as the number's
            ' text. For example, "12 abc" becomes "12" and text with no leading number becomes
            ' "0".
            _FileAudienceType = Val(Value)
        End Set
    End Property
    Private _FileAudienceType As String = ""

    Public Property FileLocation() As String
        Get
            Return _FileLocation
        End Get
        Set(ByVal Value As String)
            _FileLocation = Value.TrimEnd
        End Set
    End Property
    Private _FileLocation As String = ""

    Public Property FileLocation_OLD() As String
        Get
            Return _FileLocation_OLD
        End Get
        Set(ByVal Value As String)
            _FileLocation_OLD = Value.TrimEnd
        End Set
    End Property
    Private _FileLocation_OLD As String = ""

    Public Property Parms() As String
        Get
            Return _Parms
        End Get
        Set(ByVal Value As String)
            _Parms = Value.TrimEnd
        End Set
    End Property
    Private _Parms As String = ""
    Public Property UpdateDate() As String
        Get
            Return _UpdateDate
        End Get
        Set(ByVal Value As String)
            _UpdateDate = Value.TrimEnd
        End Set
    End Property
    Private _UpdateDate As String = ""
    Public Property ShortDesc() As String
        Get
            Return _ShortDesc
        End Get
        Set(ByVal Value As String)
            _ShortDesc = Value.TrimEnd
        End Set
    End Property
    Private _ShortDesc As String = ""
    Public ReadOnly Property LongDescAll() As String
        Get
            Dim ret As String = ""
            ' Walks the lines in order and skips Nothing slots left by AddDesc gaps. A blank line
            ' becomes a line break and any other line is trimmed at the end. For example,
            ' {"Intro", "more", "", "a^^b"} gives "Intro more" followed by a break and then "a", a
            ' break and "b".
            For i As Integer = 0 To _LongDesc.GetUpperBound(0)
                If _LongDesc(i) IsNot Nothing Then
                    If _LongDesc(i).Trim.Length = 0 Then
                        ret = ret & vbCrLf
                    Else
                        ' A line holding CrLf got it from a "^^" in AddDesc, so it keeps a break
                        ' after it instead of the joining space.
                        If _LongDesc(i).Contains(vbCrLf) Then
                            ret = ret & _LongDesc(i).TrimEnd & vbCrLf
                        Else
                            ret = ret & _LongDesc(i).TrimEnd & " "
                        End If
                    End If
                End If
            Next
            ' Strips the trailing space or break left after the last line, plus any breaks from
            ' leading blank lines.
            Return ret.Trim
        End Get
    End Property
    Private _LongDesc() As String

    Public ReadOnly Property KeyWordsAll() As String
        Get
            Dim ret As String = ""
            For i As Integer = 0 To _Keywords.GetUpperBound(0)
                If _Keywords(i) IsNot Nothing Then
                    ' Blank keyword lines become line breaks, much as in LongDescAll.
                    If _Keywords(i).Trim.Length = 0 Then
                        ret = ret & vbCrLf
                    Else
                        ' Non-blank lines are joined with no separator, so "a," and "b" give
                        ' "a,b". Each line must carry its own separators.
                        ret = ret & _Keywords(i).TrimEnd
                    End If
                End If
            Next
            Return ret.Trim
        End Get
    End Property
    Private _Keywords() As String

    Public Sub AddDesc(ByVal LongDescLine As String, ByVal LineNumber As Integer)
        If LineNumber < 1 Then LineNumber = 1
        If _LongDesc.GetUpperBound(0) < LineNumber - 1 Then
            ReDim Preserve _LongDesc(LineNumber - 1)
        End If
        ' "^^" in the input marks a line break inside the line. Calling again with the same
        ' LineNumber overwrites that line.
        _LongDesc(LineNumber - 1) = LongDescLine.Replace("^^", vbCrLf)
    End Sub

    Public Sub AddKeywords(ByVal KeywordsLine As String, ByVal LineNumber As Integer)
        If LineNumber < 1 Then LineNumber = 1
        If _Keywords.GetUpperBound(0) < LineNumber - 1 Then
            ReDim Preserve _Keywords(LineNumber - 1)
        End If
        ' Keywords are stored exactly as given, with no "^^" replacement.
        _Keywords(LineNumber - 1) = KeywordsLine
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' If object to be compared is not of same type, throw exception
        If Not TypeOf obj Is clsDocument Then
            ' Nothing also fails the TypeOf test, so it throws here too.
            Throw New ArgumentException()
        End If

        ' Object is of expected type, so type-cast it
        Dim myDocument As clsDocument = DirectCast(obj, clsDocument)

        ' Returns 1 when this record's ShortDesc sorts after the other one's, which puts records
        ' in ascending ShortDesc order.
        If myDocument.ShortDesc < ShortDesc Then
            Return 1
        ElseIf myDocument.ShortDesc > ShortDesc Then
            Return -1
            ' Return 0 if equal
        Else
            Return 0
        End If


    End Function 'CompareTo

End Class
