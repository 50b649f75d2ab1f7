''' <summary>
''' Parses text lines into clsDocumentTag entries, reading an ID from the first 30 characters and a
''' full tag from the next 70. Add splits the tag text around the "newlink." marker using GetTagType
''' and GetTag. Only lines with a non-empty ID and tag are kept, and exact repeats are dropped. The
''' entries sit in a growable array that SortMe orders by Tag through clsDocumentTag.CompareTo.
''' </summary>
Public Class clsDocumentTagProcessing
    Private _tags() As clsDocumentTag
    Public Sub New()
        ' Starts with one Nothing slot, which Add fills first. Both an empty list and a one-tag
        ' list therefore have upper bound 0.
        ReDim _tags(0)

    End Sub
    Default Public ReadOnly Property Tags(ByVal idx As Integer) As clsDocumentTag
        Get
            ' Slot 0 is Nothing until the first accepted Add. An index past the upper bound
            ' throws.
            Return _tags(idx)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return _tags.GetUpperBound(0)
        End Get
    End Property
    Public Sub SortMe()
        Array.Sort(_tags)
    End Sub
    Public Sub Add(ByVal theLN As String)
        Dim T As New clsDocumentTag
        T.Original = theLN.Trim
        ' The line must be at least 100 characters long, or Substring throws
        ' ArgumentOutOfRangeException. The ID is lower-cased and trimmed.
        T.ID = theLN.Substring(0, 30).ToLower.Trim
        T.FullTag = theLN.Substring(30, 70).Trim
        T.TagType = GetTagType(T.FullTag.ToLower.Trim).ToLower.Trim
        T.Tag = GetTag(T.FullTag.ToLower.Trim).ToLower.Trim
        ' A line without a "newlink." marker gives an empty Tag and is not stored.
        If T.ID.Trim.Length > 0 And T.Tag.Trim.Length > 0 Then
            If _tags(0) Is Nothing Then
                _tags(0) = T
            Else
                'primitive dupe checking
                For i As Integer = 0 To _tags.GetUpperBound(0)
                    ' Compares the trimmed whole lines case-sensitively, so lines differing only
                    ' in case or inner spacing are both stored.
                    If _tags(i).Original = T.Original Then
                        Exit Sub
                    End If
                Next
                ' Grows the array by one slot per stored tag, copying it each time.
                ReDim Preserve _tags(_tags.GetUpperBound(0) + 1)
                _tags(_tags.GetUpperBound(0)) = T
            End If
        End If

    End Sub
    Private Function GetTagType(ByVal tag As String) As String
        Dim TD As String = "??"
        Try
            Dim idx As Integer = tag.IndexOf("newlink.")
            ' For "x newlink.video.intro", idx is 2 and the search for the next dot starts at 10
            ' and finds 15. The type is then the 5 characters from 10, "video". A marker at
            ' position 0 fails idx > 0 and leaves "??".
            If idx > 0 And idx + 8 <= tag.Length Then
                Dim idx2 As Integer = tag.IndexOf(".", idx + 8)
                If idx2 > 0 Then
                    TD = tag.Substring(idx + 8, idx2 - idx - 8)
                End If
            End If
        Catch ex As Exception

        End Try
        Return TD
    End Function
    Private Function GetTag(ByVal tag As String) As String
        Dim TD As String = ""

        Try
            Dim idx As Integer = tag.IndexOf("newlink.")
            ' Moves idx from the marker to the dot that follows the type. If there is no marker,
            ' idx stays -1 and an empty string is returned.
            If idx >= 0 Then idx = tag.IndexOf(".", idx + 8)
            If idx > 0 And idx + 1 <= tag.Length Then
                ' For "x newlink.video.intro" this returns "intro", which is everything after the
                ' second dot.
                TD = tag.Substring(idx + 1)
            End If
        Catch ex As Exception

        End Try
        Return TD
    End Function
End Class
Public Class clsDocumentTag
    Implements IComparable
    'Tag Data
    Private _ID As String
    Public Property Original() As String
        Get
            Return _Original
        End Get
        Set(ByVal value As String)
            _Original = value
        End Set
    End Property
    Private _Original As String

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Private _FullTag As String
    Public Property FullTag() As String
        Get
            Return _FullTag
        End Get
        Set(ByVal value As String)
            _FullTag = value
        End Set
    End Property

    Private _TagType As String
    Public Property TagType() As String
        Get
            Return _TagType
        End Get
        Set(ByVal value As String)
            _TagType = value
        End Set
    End Property

    Private _Tag As String
    Public Property Tag() As String
        Get
            Return _Tag
        End Get
        Set(ByVal value As String)
            _Tag = value
        End Set
    End Property


    ''' <summary>
    ''' Orders tags by Tag ascending, so Array.Sort in SortMe groups them by that value. Any other
    ''' type throws ArgumentException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' If object to be compared is not of same type, throw exception
        If Not TypeOf obj Is clsDocumentTag Then
            Throw New ArgumentException()
        End If

        ' Object is of expected type, so type-cast it
        Dim myTag As clsDocumentTag = DirectCast(obj, clsDocumentTag)

        If myTag.Tag < Tag Then
            Return 1
        ElseIf myTag.Tag > Tag Then
            Return -1
            ' Return 0 if equal
        Else
            Return 0
        End If


    End Function 'CompareTo


End Class
