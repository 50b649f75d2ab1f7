Imports System.Text
Imports LorroZo.Databases
Imports LorroZo.ConstantsAndStructures.TELTANORDataStructures

Namespace TELTANORNetBase
''' <summary>
''' Client of the server's XDS task: the user's settings, masterfiles, the USERSEC list, the
''' help-use log. It keeps its own socket to TELTANORClass.Server/Port. Each
''' XDS request packs its fields as a 6-digit length followed by the text.
''' </summary>
Public Module QSSXDSProxy

    Private _socket As TELTANORSocketProxy
    Private ReadOnly _pendingSettings As New List(Of String)
    Private ReadOnly _requestedMF As New List(Of String())
    Private ReadOnly _retrievedMF As New Dictionary(Of String, List(Of String))
    Private _usersec As Dictionary(Of String, IMasterfileRetriever)

    ''' <summary>Sends one XDS command, connecting first if needed.</summary>
    Friend Function XDSRequest(ByVal cmd As String, ByVal ParamArray fields() As String) As TELTANORSocketProxy.Reply
        If _socket Is Nothing OrElse Not _socket.IsConnected Then
            _socket = New TELTANORSocketProxy
            _socket.Open(TELTANORClass.Server, TELTANORClass.Port)
            TELTANORGlobal.XDSVersionInfo = _socket.VersionInfo
        End If
        Dim sb As New StringBuilder
        For Each f As String In fields
            f = If(f, "")
            sb.Append(f.Length.ToString("D6")).Append(f)
        Next
        Try
            Return _socket.Request(New ServerCommandInfo(New ServerTaskInfo("XDS", "XDS", "GENERAL"), cmd, "01", "00", "N", sb.ToString))
        Catch ex As Exception
            _socket.Close()
            Throw
        End Try
    End Function

    ''' <summary>Cuts a reply's data into its fixed-width records.</summary>
    Private Function SplitReply(ByVal r As TELTANORSocketProxy.Reply) As List(Of String)
        Dim recs As New List(Of String)
        Dim size As Integer = CInt(r.Header.strRec_Size)
        If r.Header.strStatus <> "03" OrElse size <= 0 Then Return recs
        For p As Integer = 0 To r.Data.Length - size Step size
            recs.Add(r.Data.Substring(p, size))
        Next
        Return recs
    End Function

#Region " Settings "
    ''' <summary>
    ''' Queues one setting of the signed-on user for UpdateSettings. clearPrevious drops the
    ''' updates queued before it.
    ''' </summary>
    Public Sub AddSettingsUpdate(ByVal section As String, ByVal key As String, ByVal value As String, ByVal description As String, ByVal clearPrevious As Boolean)
        If clearPrevious Then _pendingSettings.Clear()
        _pendingSettings.AddRange(New String() {section, key, value, description})
    End Sub

    ''' <summary>Sends the queued settings to the server, which stores them.</summary>
    Public Sub UpdateSettings()
        If _pendingSettings.Count = 0 Then Exit Sub
        Dim fields As New List(Of String) From {TELTANORClass.UserName}
        fields.AddRange(_pendingSettings)
        _pendingSettings.Clear()
        XDSRequest("SU", fields.ToArray)
    End Sub

    ''' <summary>The user's stored setting, or defaultValue when there is none or no server answers.</summary>
    Public Function SettingValue(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Try
            Dim r = XDSRequest("SG", TELTANORClass.UserName, section, key)
            If r.Header.strStatus = "03" Then Return r.Info
        Catch ex As Exception
        End Try
        Return defaultValue
    End Function
#End Region

#Region " Masterfiles "
    ''' <summary>Queues a masterfile for GetRequestedMF.</summary>
    Public Sub ADDMF(ByVal dataName As String, ByVal extra As String)
        _requestedMF.Add(New String() {dataName, extra})
    End Sub

    ''' <summary>
    ''' Fetches every queued masterfile, then tells the registered XDS callback (DoneGettingMF),
    ''' also when a fetch fails; the failure then goes on to the caller.
    ''' </summary>
    Public Sub GetRequestedMF()
        Dim requested = _requestedMF.ToArray
        _requestedMF.Clear()
        Try
            For Each req As String() In requested
                _retrievedMF(req(0)) = SplitReply(XDSRequest("MF", req(0), req(1)))
            Next
        Finally
            If TELTANORGlobal.__ClientXDSCallBack IsNot Nothing Then TELTANORGlobal.__ClientXDSCallBack.MasterfilesReceived(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills dict with the fetched records of dataName, keyed key00001, key00002, ... in the order
    ''' of up to three sort fields (a field named "NO VALUE!" or blank is unused). Each sort field is
    ''' read from the record class of dataName; alpha "False" compares numbers by value. Records
    ''' compare in ASCII (ordinal) order, ascending.
    ''' </summary>
    Public Sub SetupMF(ByVal dataName As String, ByVal key As String, ByVal dict As Dictionary(Of String, Object),
                       ByVal sortField1 As String, ByVal sortAlpha1 As String, ByVal sortAscii1 As String,
                       ByVal sortField2 As String, ByVal sortAlpha2 As String, ByVal sortAscii2 As String,
                       ByVal sortField3 As String, ByVal sortAlpha3 As String, ByVal sortAscii3 As String,
                       ByVal sortField4 As String, ByVal extra As String)
        If Not _retrievedMF.ContainsKey(dataName) Then Exit Sub
        Dim recs As New List(Of String)(_retrievedMF(dataName))
        Dim recType As Type = GetType(IMasterfileRetriever).Assembly.GetType("LorroZo.Databases." & dataName)
        Dim sorts As New List(Of String())
        For Each s As String() In New String()() {New String() {sortField1, sortAlpha1}, New String() {sortField2, sortAlpha2}, New String() {sortField3, sortAlpha3}}
            If Not String.IsNullOrWhiteSpace(s(0)) AndAlso s(0) <> "NO VALUE!" Then sorts.Add(s)
        Next
        If recType IsNot Nothing AndAlso sorts.Count > 0 Then
            Try
                Dim keys As New List(Of String())
                For Each rec As String In recs
                    Dim recObj As Object = Activator.CreateInstance(recType, rec)
                    Dim k(sorts.Count - 1) As String
                    For f As Integer = 0 To sorts.Count - 1
                        k(f) = CStr(CallByName(recObj, sorts(f)(0), CallType.Get))
                    Next
                    keys.Add(k)
                Next
                ' An insertion sort keeps records with equal keys in the order they came.
                For i As Integer = 1 To recs.Count - 1
                    For j As Integer = i To 1 Step -1
                        If CompareMFKeys(keys(j - 1), keys(j), sorts) <= 0 Then Exit For
                        Dim k() As String = keys(j) : keys(j) = keys(j - 1) : keys(j - 1) = k
                        Dim rec As String = recs(j) : recs(j) = recs(j - 1) : recs(j - 1) = rec
                    Next
                Next
            Catch ex As Exception
                recs = New List(Of String)(_retrievedMF(dataName))
            End Try
        End If
        For i As Integer = 0 To recs.Count - 1
            dict(key & (i + 1).ToString("D5")) = recs(i)
        Next
    End Sub

    ''' <summary>Compares two records' sort keys field by field; alpha "False" compares numbers by value.</summary>
    Private Function CompareMFKeys(ByVal a() As String, ByVal b() As String, ByVal sorts As List(Of String())) As Integer
        For f As Integer = 0 To sorts.Count - 1
            Dim c As Integer
            If sorts(f)(1) = "False" AndAlso IsNumeric(a(f)) AndAlso IsNumeric(b(f)) Then
                c = CDec(a(f)).CompareTo(CDec(b(f)))
            Else
                c = String.CompareOrdinal(a(f), b(f))
            End If
            If c <> 0 Then Return c
        Next
        Return 0
    End Function

    ''' <summary>Turns SetupMF's record texts into records of the empty instance's class.</summary>
    Public Function ReturnMFAsObjectDictionary(ByVal dict As Dictionary(Of String, Object), ByVal emptyInstance As IMasterfileRetriever, ByVal dataType As Integer) As Dictionary(Of String, IMasterfileRetriever)
        Dim result As New Dictionary(Of String, IMasterfileRetriever)
        For Each kvp In dict
            result.Add(kvp.Key, emptyInstance.StringToObject(CStr(kvp.Value), dataType))
        Next
        Return result
    End Function
#End Region

    ''' <summary>
    ''' The signed-on user's USERSEC rows keyed by their 8-character name. The list is kept and
    ''' fetched again only when fresh is True or it was never fetched.
    ''' </summary>
    Public Function USERSECRequestAll(ByVal emptyInstance As IMasterfileRetriever, ByVal dataType As Integer, ByVal fresh As Boolean) As Dictionary(Of String, IMasterfileRetriever)
        If fresh OrElse _usersec Is Nothing Then
            Dim list As New Dictionary(Of String, IMasterfileRetriever)
            For Each rec As String In SplitReply(XDSRequest("US", TELTANORClass.UserName))
                list(rec.Substring(0, 8)) = emptyInstance.StringToObject(rec, dataType)
            Next
            _usersec = list
        End If
        Return _usersec
    End Function

    ''' <summary>Writes one line to the server's help-use log.</summary>
    Public Sub HelpLaunched(ByVal info As String)
        XDSRequest("HL", info)
    End Sub

End Module
End Namespace
