Namespace TELTANORNetBase
''' <summary>
''' Process-wide state of the client: registered callbacks, application names, paths, server
''' version details and the shared art.
''' </summary>
Public Module TELTANORGlobal

    ''' <summary>Receives socket replies for a proxy that has no MyCallBack of its own.</summary>
    Public __ClientSocketCallBack As ISocketCallback
    ''' <summary>Told by QSSXDSProxy.GetRequestedMF when the requested masterfiles are in.</summary>
    Public __ClientXDSCallBack As IXDSCallBack

    Public ApplicationFriendlyName As String = Application.ProductName
    Public AppName As String = ""
    Public ModuleName As String = ""
    Public GlobalWriteAccess As Boolean = False

    ''' <summary>Version of the first server a socket connected to; later ones go to AdditionalSocketsServerInfo.</summary>
    Public PrimarySocketServerVersionInfo As New TELTANORSocketProxy.ServerVersionInfo
    Public AdditionalSocketsServerInfo As New Dictionary(Of String, TELTANORSocketProxy.ServerVersionInfo)
    ''' <summary>The primary server's connection text; characters 25-29 are the connection ID.</summary>
    Public ServerVersionInfo As String = ""
    Public XDSVersionInfo As New TELTANORSocketProxy.ServerVersionInfo

    Public TELTANORPathDataRoot As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TELTANOR")
    Public TELTANORPathDataQCCUser As String = IO.Path.Combine(TELTANORPathDataRoot, "QCCUser")
    Public TELTANORPathEXE As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub RegisterSocketCallBack(ByVal cb As ISocketCallback)
        __ClientSocketCallBack = cb
    End Sub

    Public Sub RegisterXDSCallBack(ByVal cb As IXDSCallBack)
        __ClientXDSCallBack = cb
    End Sub

    Public Function GetTELTANORIcon(ByVal name As String) As Icon
        Return New Icon(New IO.MemoryStream(CType(My.Resources.ResourceManager.GetObject(name), Byte())))
    End Function

    Public Function GetTELTANORBitmap(ByVal name As String) As Image
        Return Image.FromStream(New IO.MemoryStream(CType(My.Resources.ResourceManager.GetObject(name), Byte())))
    End Function

    ''' <summary>True for Nothing, empty text, or text of only spaces and NUL characters.</summary>
    Public Function BlankStringValue(ByVal value As String) As Boolean
        Return value Is Nothing OrElse value.Replace(Chr(0), " ").Trim = ""
    End Function

    ''' <summary>
    ''' Closes the progress window of a long request. This library opens none of its own, so
    ''' there is nothing to close here.
    ''' </summary>
    Public Sub CloseProgress()
    End Sub

End Module
End Namespace
