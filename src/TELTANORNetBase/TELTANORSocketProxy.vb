Imports System.Net.Sockets
Imports System.Text
Imports LorroZo.ConstantsAndStructures.TELTANORDataStructures

Namespace TELTANORNetBase
''' <summary>
''' One TCP connection to the back-end server. Wire format (UTF-8; lengths are byte counts):
''' request = system(8) task(8) section(8) cmd(2) option(2) status(2) flag(1) length(9) + data;
''' reply = status(2) cmd(2) option(2) recsize(6) numrecs(6) infolen(9) datalen(9) + info + data,
''' where data is numrecs fixed-width records of recsize characters. SendCommand waits for the
''' reply and hands it to MyCallBack (or the registered callback); a failed or late reply is
''' reported as a server timeout.
''' </summary>
Public Class TELTANORSocketProxy

    Public Class MessageHeaderNET
        Public strStatus As String = ""
        Public strCmd As String = ""
        Public strOption As String = ""
        Public strRec_Size As String = "0"
        Public strNum_Recs As String = "0"
    End Class

    Public Enum ServerRequestStatus
        Complete = 0
        NotComplete = 1
    End Enum

    Public Class ServerVersionInfo
        ''' <summary>Server name in 1-8, version in 11-17, start time in 30-49.</summary>
        Public VersionDetail As String = ""
    End Class

    ''' <summary>A reply as read from the wire.</summary>
    Public Class Reply
        Public Header As New MessageHeaderNET
        Public Info As String = ""
        Public Data As String = ""
    End Class

    Public Property MyCallBack() As ISocketCallback
    Public Property ServerDataType() As Integer = TELTANORClass.ServerDataType
    ''' <summary>How long a reply may take before the request counts as timed out.</summary>
    Public Property TimeoutMilliseconds() As Integer = 30000
    Public ReadOnly Property VersionInfo() As New ServerVersionInfo

    Private _client As TcpClient
    Private _stream As NetworkStream

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _client IsNot Nothing AndAlso _client.Connected
        End Get
    End Property

    ''' <summary>
    ''' Connects to the server at host:port and reads its version. The first socket's version
    ''' becomes the primary server's; later ones are listed under AdditionalSocketsServerInfo.
    ''' </summary>
    Public Sub Connect(ByVal host As String, ByVal portNo As Integer)
        Dim connInfo As String = Open(host, portNo)
        If TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail = "" Then
            TELTANORGlobal.PrimarySocketServerVersionInfo = VersionInfo
            TELTANORGlobal.ServerVersionInfo = connInfo
        Else
            TELTANORGlobal.AdditionalSocketsServerInfo(host & ":" & portNo) = VersionInfo
        End If
    End Sub

    ''' <summary>Opens the connection and returns the server's connection text.</summary>
    Friend Function Open(ByVal host As String, ByVal portNo As Integer) As String
        Close()
        If String.IsNullOrEmpty(host) OrElse portNo <= 0 Then Throw New InvalidOperationException("No server and port set (TELTANORClass.Server, TELTANORClass.Port)")
        _client = New TcpClient()
        _client.Connect(host, portNo)
        _client.ReceiveTimeout = TimeoutMilliseconds
        _stream = _client.GetStream()
        Dim r As Reply = Request(New ServerCommandInfo(New ServerTaskInfo("XDS", "XDS", "GENERAL"), "VR", "01", "00", "N", TELTANORClass.UserName))
        VersionInfo.VersionDetail = r.Info
        Return r.Data
    End Function

    Public Sub Close()
        If _client IsNot Nothing Then _client.Close()
        _client = Nothing
        _stream = Nothing
    End Sub

    ''' <summary>
    ''' Sends the command, connecting first to TELTANORClass.Server/Port when not connected, and
    ''' passes the reply (or a timeout) to the callback.
    ''' </summary>
    Public Sub SendCommand(ByVal task As ServerTaskInfo, ByVal cmd As ServerCommandInfo)
        Dim cb As ISocketCallback = If(MyCallBack, TELTANORGlobal.__ClientSocketCallBack)
        Dim r As Reply
        Try
            If Not IsConnected Then Connect(TELTANORClass.Server, TELTANORClass.Port)
            cmd.Task = task
            r = Request(cmd)
        Catch ex As Exception
            Close()
            If cb IsNot Nothing Then cb.ServerTimeout(Me)
            Exit Sub
        End Try
        If cb IsNot Nothing Then
            cb.ReceiveComplete(Me, r.Header, r.Info, r.Data,
                               If(r.Header.strStatus = "03", ServerRequestStatus.Complete, ServerRequestStatus.NotComplete))
        End If
    End Sub

    ''' <summary>Writes one request and reads its reply.</summary>
    Friend Function Request(ByVal cmd As ServerCommandInfo) As Reply
        Dim data() As Byte = Encoding.UTF8.GetBytes(If(cmd.Data, ""))
        Dim t As ServerTaskInfo = If(cmd.Task, New ServerTaskInfo)
        Dim head As String = GetFixedLengthString(t.TaskSystem, 8, " "c, True) & GetFixedLengthString(t.TaskName, 8, " "c, True) &
                             GetFixedLengthString(t.TaskSection, 8, " "c, True) & GetFixedLengthString(cmd.Command, 2, " "c, True) &
                             GetFixedLengthString(cmd.CommandOption, 2, " "c, True) & GetFixedLengthString(cmd.Status, 2, " "c, True) &
                             GetFixedLengthString(cmd.Flag, 1, " "c, True) & data.Length.ToString("D9")
        Dim hb() As Byte = Encoding.ASCII.GetBytes(head)
        _stream.Write(hb, 0, hb.Length)
        _stream.Write(data, 0, data.Length)

        Dim rh As String = Encoding.ASCII.GetString(ReadBytes(36))
        Dim r As New Reply
        With r.Header
            .strStatus = rh.Substring(0, 2)
            .strCmd = rh.Substring(2, 2)
            .strOption = rh.Substring(4, 2)
            .strRec_Size = CInt(rh.Substring(6, 6)).ToString
            .strNum_Recs = CInt(rh.Substring(12, 6)).ToString
        End With
        r.Info = Encoding.UTF8.GetString(ReadBytes(CInt(rh.Substring(18, 9))))
        r.Data = Encoding.UTF8.GetString(ReadBytes(CInt(rh.Substring(27, 9))))
        Return r
    End Function

    Private Function ReadBytes(ByVal count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = _stream.Read(buf, got, count - got)
            If n <= 0 Then Throw New IO.IOException("Server closed the connection")
            got += n
        End While
        Return buf
    End Function

End Class

''' <summary>What a socket hands its replies to.</summary>
Public Interface ISocketCallback
    Sub ReceiveComplete(ByVal sender As Object, ByRef MH As TELTANORSocketProxy.MessageHeaderNET, ByVal strInfo As String, ByVal records As String, ByVal status As TELTANORSocketProxy.ServerRequestStatus)
    Sub ServerTimeout(ByVal sender As Object)
End Interface

''' <summary>
''' Socket callback that raises events for each reply and, when Caching is CACHE_RECORDS, keeps
''' the record buffers of the replies until ResetRecords.
''' </summary>
Public Class MySocketCallBack
    Implements ISocketCallback

    Public Enum CACHING_MODE
        NO_CACHING = 0
        CACHE_RECORDS = 1
    End Enum

    Public Property Caching() As CACHING_MODE = CACHING_MODE.NO_CACHING
    ''' <summary>Asks that no status text be shown for the request; the library shows none.</summary>
    Public Property SuppressStatus() As Boolean = False

    Private ReadOnly _records As New List(Of String)

    Public Event NotifyReceiveComplete(ByVal sender As Object, ByRef MH As TELTANORSocketProxy.MessageHeaderNET, ByVal strInfo As String, ByVal ServerReqStatus As TELTANORSocketProxy.ServerRequestStatus)
    Public Event NotifyServerTimeout(ByVal sender As Object)

    Public Sub ResetRecords()
        _records.Clear()
    End Sub

    ''' <summary>The cached record buffers, one per reply; a single Nothing when none is cached.</summary>
    Public ReadOnly Property Records() As String()
        Get
            If _records.Count = 0 Then Return New String() {Nothing}
            Return _records.ToArray
        End Get
    End Property

    Public Sub ReceiveComplete(ByVal sender As Object, ByRef MH As TELTANORSocketProxy.MessageHeaderNET, ByVal strInfo As String, ByVal records As String, ByVal status As TELTANORSocketProxy.ServerRequestStatus) Implements ISocketCallback.ReceiveComplete
        If Caching = CACHING_MODE.CACHE_RECORDS AndAlso Not String.IsNullOrEmpty(records) Then _records.Add(records)
        RaiseEvent NotifyReceiveComplete(sender, MH, strInfo, status)
    End Sub

    Public Sub ServerTimeout(ByVal sender As Object) Implements ISocketCallback.ServerTimeout
        RaiseEvent NotifyServerTimeout(sender)
    End Sub
End Class

''' <summary>What QSSXDSProxy tells when the requested masterfiles have arrived.</summary>
Public Interface IXDSCallBack
    Sub MasterfilesReceived(ByVal sender As Object)
End Interface

Public Class MyXDSCallBack
    Implements IXDSCallBack

    Public Event DoneGettingMF(ByVal sender As Object)

    Public Sub MasterfilesReceived(ByVal sender As Object) Implements IXDSCallBack.MasterfilesReceived
        RaiseEvent DoneGettingMF(sender)
    End Sub
End Class
End Namespace
