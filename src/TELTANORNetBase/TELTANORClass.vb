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

    ''' <summary>
    ''' The hosting program's help reader (it is built with the host's main form). Open requests
    ''' show book.pdf from the help folder of the data root in it, at the key's jump tag.
    ''' </summary>
    Public Shared HelpReader As frmHelpReader

    ''' <summary>
    ''' Carries out a help request: open goes to HelpReader; showmain (the documentation menu),
    ''' usersec (a program's security settings) and open without a reader go to the hosting
    ''' program (HelpRequested).
    ''' </summary>
    Public Shared Sub HelpAddRequest(ByVal action As String, ByVal book As String, ByVal key As String, ByVal kind As String)
        If action = "open" AndAlso HelpReader IsNot Nothing Then
            Dim jumpTag As String = ""
            If key.Trim.Length > 0 Then HelpFindKey(book, key, kind, jumpTag)
            HelpReader.ShowPDFFile(book & ".pdf", IO.Path.Combine(TELTANORGlobal.TELTANORPathDataRoot, "help"), jumpTag)
        Else
            RaiseEvent HelpRequested(action, book, key.Trim, kind)
        End If
    End Sub

End Class
End Namespace
