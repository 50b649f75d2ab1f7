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
    ''' Looks key up in the help book's index on the server. found gets the index entry, or stays
    ''' as it was when the book has no such key.
    ''' </summary>
    Public Shared Sub HelpFindKey(ByVal book As String, ByVal key As String, ByVal kind As String, ByRef found As String)
        Dim reply = QSSXDSProxy.XDSRequest("HK", book, key, kind)
        If reply.Header.strStatus = "03" Then found = reply.Info
    End Sub

    ''' <summary>Sends a help viewer request (open a book at a key, show the main menu, ...).</summary>
    Public Shared Sub HelpAddRequest(ByVal action As String, ByVal book As String, ByVal key As String, ByVal kind As String)
        QSSXDSProxy.XDSRequest("HR", action, book, key, kind, UserName)
    End Sub

End Class
End Namespace
