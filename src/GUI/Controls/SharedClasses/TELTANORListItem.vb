' Wraps any object, with an optional tag, as a list entry whose display text, sort order and
' equality all come from ToString. Constructors fill in the wrapped object, the tag and a custom
' display string, and a custom string that is present takes precedence over the wrapped object's
' own text. Every constructor raises a shared counter and stores the result as the instance ID,
' and Dispose lowers that counter once.
Imports System.ComponentModel

Namespace GUI.Controls.SharedClasses
Public Class TELTANORListItem
    Implements System.IComparable
    Implements IDisposable


    ''' <summary>
    ''' Replacing this through ListItemObject leaves _CustomString untouched, so an item built from
    ''' a string keeps showing its original text after the object is swapped.
    ''' </summary>
    Private _ListItemObject As New Object
    Private _ListItemTag As New Object
    ''' <summary>
    ''' Starts as Nothing until a constructor replaces it.
    ''' </summary>
    Private _CustomString As String = Nothing
    ''' <summary>
    ''' Starts as a one-character string of the default Char, and constructors that get no usable
    ''' tag text leave it at that value.
    ''' </summary>
    Private _ListItemTagString As New String(New Char, 1)
    ''' <summary>
    ''' Shared by all instances: every constructor raises it and each first Dispose lowers it, so it
    ''' counts items created minus items disposed.
    ''' </summary>
    Private Shared _InstanceCount As Long
    ''' <summary>
    ''' Taken from the counter right after it is raised; with three items created and none disposed,
    ''' the third gets 3.
    ''' </summary>
    Private ReadOnly _ID As Long
#Region "Constructors"
    Public Sub New()
        MyBase.New()
        _ListItemObject = Nothing
        _ListItemTag = Nothing
        _InstanceCount += 1
        _ID = _InstanceCount
    End Sub

    Public Sub New(ByVal ipStringDesc As String)
        MyBase.New()
        _ListItemObject = ipStringDesc
        _CustomString = ipStringDesc
        _InstanceCount += 1
        _ID = _InstanceCount
    End Sub
    ''' <summary>
    ''' A Nothing argument makes ToString throw. The empty Catch swallows it and leaves the custom
    ''' string Nothing, and Finally still assigns the ID.
    ''' </summary>
    Public Sub New(ByVal ipListItemObject As Object)
        MyBase.New()
        _ListItemObject = ipListItemObject
        Try
            _CustomString = ipListItemObject.ToString
        Catch e As Exception
        Finally
            _InstanceCount += 1
            _ID = _InstanceCount
        End Try
    End Sub
    Public Sub New(ByVal ipStringDesc As String, ByVal ipListItemTag As Object)
        MyBase.New()
        _ListItemObject = ipStringDesc
        _ListItemTag = ipListItemTag
        _CustomString = ipStringDesc
        Try
            _ListItemTagString = ipListItemTag.ToString
        Catch e As Exception
        Finally
            _InstanceCount += 1
            _ID = _InstanceCount
        End Try
    End Sub
    Public Sub New(ByVal ipStringDesc As String, ByVal ipListItemTagString As String)
        MyBase.New()
        _ListItemObject = ipStringDesc
        _ListItemTag = ipListItemTagString
        _CustomString = ipStringDesc
        _ListItemTagString = ipListItemTagString
        _InstanceCount += 1
        _ID = _InstanceCount
    End Sub

    ''' <summary>
    ''' TryCast yields Nothing for non-strings, so for New(42, tag) the custom string stays Nothing
    ''' and ToString falls back to the object, giving "42".
    ''' </summary>
    Public Sub New(ByVal ipListItemObject As Object, ByVal ipListItemTag As Object)
        MyBase.New()
        _ListItemObject = ipListItemObject
        _ListItemTag = ipListItemTag
        Try
            _CustomString = TryCast(ipListItemObject, String)
        Catch ex As Exception
        End Try
        Try
            _ListItemTagString = TryCast(ipListItemTag, String)
        Catch e As Exception
        Finally
            _InstanceCount += 1
            _ID = _InstanceCount
        End Try
    End Sub

    ''' <summary>
    ''' The custom string is rebuilt by TryCast rather than copied, so when the source's object is
    ''' not a String the copy takes its text from that object's ToString.
    ''' </summary>
    Public Sub New(ByVal ipTELTANORListItem As TELTANORListItem)
        MyBase.New()
        _ListItemObject = ipTELTANORListItem._ListItemObject
        _ListItemTag = ipTELTANORListItem._ListItemTag
        Try
            _CustomString = TryCast(ipTELTANORListItem._ListItemObject, String)
        Catch ex As Exception
        End Try
        Try
            _ListItemTagString = TryCast(ipTELTANORListItem._ListItemTag, String)
        Catch e As Exception
        Finally
            _InstanceCount += 1
            _ID = _InstanceCount
        End Try
    End Sub
#End Region
#Region "Properties"
    Public Property ListItemObject() As Object
        Get
            Return _ListItemObject
        End Get
        Set(ByVal value As Object)
            _ListItemObject = value
        End Set
    End Property
    Public Property ListItemTag() As Object
        Get
            Return _ListItemTag
        End Get
        Set(ByVal value As Object)
            _ListItemTag = value
        End Set
    End Property
#End Region
#Region "Functions ovverides"
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Compares the two display texts with the current culture; obj can be any object, not only
        ' another item.
        Return String.Compare(Me.ToString, obj.ToString)
    End Function
    ''' <summary>
    ''' Equality is by display text only, so two items that wrap different objects or tags but show
    ''' the same text compare equal.
    ''' </summary>
    Public Shared Operator =(ByVal oneTag As TELTANORListItem, ByVal otherTag As TELTANORListItem) As Boolean
        Return oneTag.ToString() = otherTag.ToString()
    End Operator
    Public Shared Operator <>(ByVal oneTag As TELTANORListItem, ByVal otherTag As TELTANORListItem) As Boolean
        Return Not oneTag = otherTag
    End Operator
    Public Shared Operator =(ByVal oneTag As TELTANORListItem, ByVal otherTag As String) As Boolean
        Return oneTag.ToString() = otherTag
    End Operator
    Public Shared Operator <>(ByVal oneTag As TELTANORListItem, ByVal otherTag As String) As Boolean
        Return Not oneTag = otherTag
    End Operator
    Public Overrides Function ToString() As String
        ' VB string equality treats Nothing and an empty string alike, so an empty custom string
        ' also falls back to the wrapped object's text; with neither available the result is
        ' Nothing.
        If _CustomString = Nothing Then
            If Not _ListItemObject Is Nothing Then
                Return _ListItemObject.ToString
            Else
                Return Nothing
            End If
        Else
            Return _CustomString
        End If
    End Function
#End Region
#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeat calls harmless, because only the first Dispose lowers the
        ' shared counter.
        If Me.disposedValue = False Then
            _InstanceCount -= 1

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


#End Region

End Class
End Namespace
