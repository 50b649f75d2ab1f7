Namespace TELTANORNetBase
''' <summary>
''' The signed-on session: who the user is, which server and port the sockets connect to (set
''' these before the first request), and the help requests made during it.
''' </summary>
Public Class TELTANORClass

    Public Shared UserName As String = ""
    Public Shared UserDiNo As String = ""
    Public Shared UserSite As String = ""
    Public Shared UserYear As String = ""
    Public Shared ServerUserName As String = ""
    ''' <summary>Host of the back-end server. There is no default address.</summary>
    Public Shared Server As String = ""
    Public Shared Port As Integer = 0
    Public Shared CID As String = ""
    Public Shared ServerDataType As Integer = 0
    Public Shared CanLog As Boolean = False
    Public Shared CanLoadTest As Boolean = False

    ''' <summary>
    ''' Looks key up among the help books' jump-key tags (modGlobal._HELPPTAG). found gets the
    ''' tag's full name, or stays as it was when the book has no such key of that kind.
    ''' </summary>
    Public Shared Sub HelpFindKey(ByVal book As String, ByVal key As String, ByVal kind As String, ByRef found As String)
        For i As Integer = 0 To modGlobal._HELPPTAG.Count
            Dim t As clsDocumentTag = modGlobal._HELPPTAG(i)
            If t IsNot Nothing AndAlso t.ID = book.Trim.ToLower AndAlso t.Tag = key.Trim.ToLower AndAlso t.TagType = kind.Trim.ToLower Then
                found = t.FullTag
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' A help request: open a book (at a key), show the documentation menu (showmain) or list a
    ''' program's security settings (usersec). The hosting program carries it out.
    ''' </summary>
    Public Shared Event HelpRequested(ByVal action As String, ByVal book As String, ByVal key As String, ByVal kind As String)

    ''' <summary>Hands a help request on to the hosting program (HelpRequested).</summary>
    Public Shared Sub HelpAddRequest(ByVal action As String, ByVal book As String, ByVal key As String, ByVal kind As String)
        RaiseEvent HelpRequested(action, book, key.Trim, kind)
    End Sub

End Class
End Namespace
