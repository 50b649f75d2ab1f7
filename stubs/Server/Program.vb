' Stand-in for the business back-end server (GLD, AP, HRE and XDS tasks) that the LorroZo library
' talks to. It is not the real server: a small console program that listens on 127.0.0.1 at the
' port given on its command line, speaks the wire format of TELTANORSocketProxy and answers from
' the data files in data\ (districts, accounts, field master and field values, USERSEC rows).
' Settings are kept in settings.txt and the help-use log in helplog.txt, both in the folder given as the second argument (default: the program's folder).
'   mono LorroZo.StandInServer.exe <port> [store folder] [-stdin]
' With -stdin it stops when its standard input closes (so a test run that started it takes it down).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Private DataDir As String
    Private StoreDir As String
    Private ReadOnly StoreLock As New Object
    Private ReadOnly Settings As New Dictionary(Of String, String)
    Private NextConnection As Integer = 0
    Private ReadOnly Started As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

    Sub Main(ByVal args() As String)
        Dim port As Integer = CInt(args(0))
        DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        StoreDir = If(args.Length > 1 AndAlso args(1) <> "-stdin", args(1), AppDomain.CurrentDomain.BaseDirectory)
        If args.Contains("-stdin") Then
            Dim watch As New Thread(Sub()
                                        While Console.In.ReadLine() IsNot Nothing
                                        End While
                                        Environment.Exit(0)
                                    End Sub) With {.IsBackground = True}
            watch.Start()
        End If
        Directory.CreateDirectory(StoreDir)
        For Each f In Rows(Path.Combine(StoreDir, "settings.txt"), True)
            Settings(Unescape(f(0))) = Unescape(f(1))
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Stand-in server listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>The rows of a pipe- (or tab-) separated file, skipping blank and # lines.</summary>
    Private Function Rows(ByVal file As String, Optional ByVal tabs As Boolean = False) As List(Of String())
        Dim result As New List(Of String())
        If Not IO.File.Exists(file) Then Return result
        For Each line In IO.File.ReadAllLines(file)
            If line.Trim = "" OrElse line.StartsWith("#") Then Continue For
            result.Add(line.Split(If(tabs, ControlChars.Tab, "|"c)))
        Next
        Return result
    End Function

    Private Function DataFile(ByVal name As String) As List(Of String())
        Return Rows(Path.Combine(DataDir, name))
    End Function

    Private Function Escape(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Private Function Unescape(ByVal s As String) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        While i < s.Length
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                i += 1
                sb.Append(If(s(i) = "t"c, vbTab, If(s(i) = "r"c, vbCr, If(s(i) = "n"c, vbLf, s(i).ToString))))
            Else
                sb.Append(s(i))
            End If
            i += 1
        End While
        Return sb.ToString
    End Function

    Private Function Fixed(ByVal s As String, ByVal len As Integer, Optional ByVal left As Boolean = False) As String
        s = If(s, "")
        If left Then s = s.PadLeft(len) : Return s.Substring(s.Length - len)
        Return s.PadRight(len).Substring(0, len)
    End Function

    Private Class Reply
        Public Status As String = "03"
        Public RecSize As Integer = 0
        Public Records As New List(Of String)
        Public Info As String = ""
    End Class

    Private Sub Serve(ByVal client As TcpClient)
        Dim connId As Integer = Interlocked.Increment(NextConnection)
        Using client
            Dim s As NetworkStream = client.GetStream()
            Try
                Do
                    Dim head As String = Encoding.ASCII.GetString(ReadBytes(s, 40))
                    Dim data As String = Encoding.UTF8.GetString(ReadBytes(s, CInt(head.Substring(31, 9))))
                    Dim cmd As String = head.Substring(24, 2), opt As String = head.Substring(26, 2)
                    Dim r As Reply
                    Try
                        r = Handle(head.Substring(0, 8).Trim, head.Substring(8, 8).Trim, cmd, opt, data, connId)
                    Catch ex As Exception
                        r = New Reply With {.Status = "04", .Info = "Server error: " & ex.Message}
                    End Try
                    Dim recs() As Byte = Encoding.UTF8.GetBytes(String.Concat(r.Records))
                    Dim info() As Byte = Encoding.UTF8.GetBytes(r.Info)
                    Dim rh() As Byte = Encoding.ASCII.GetBytes(r.Status & cmd & opt & r.RecSize.ToString("D6") & r.Records.Count.ToString("D6") &
                                                              info.Length.ToString("D9") & recs.Length.ToString("D9"))
                    s.Write(rh, 0, rh.Length)
                    s.Write(info, 0, info.Length)
                    s.Write(recs, 0, recs.Length)
                Loop
            Catch ex As IOException
                ' The client went away.
            End Try
        End Using
    End Sub

    Private Function ReadBytes(ByVal s As Stream, ByVal count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = s.Read(buf, got, count - got)
            If n <= 0 Then Throw New IOException("closed")
            got += n
        End While
        Return buf
    End Function

    ''' <summary>The fields of an XDS request: each a 6-digit length and the text.</summary>
    Private Function Fields(ByVal data As String) As List(Of String)
        Dim list As New List(Of String)
        Dim p As Integer = 0
        While p + 6 <= data.Length
            Dim n As Integer = CInt(data.Substring(p, 6))
            list.Add(data.Substring(p + 6, n))
            p += 6 + n
        End While
        Return list
    End Function

    Private Function Handle(ByVal system As String, ByVal task As String, ByVal cmd As String, ByVal opt As String, ByVal data As String, ByVal connId As Integer) As Reply
        Dim r As New Reply
        Select Case system & "/" & cmd & "/" & opt
            Case "XDS/VR/01"
                r.Info = Fixed("STANDIN", 10) & Fixed("1.0", 19) & Started
                r.Records.Add(Fixed("STANDIN " & Environment.MachineName, 24) & connId.ToString("D5"))
            Case "XDS/SG/01"
                Dim f = Fields(data)
                SyncLock StoreLock
                    If Not Settings.TryGetValue(f(0) & vbTab & f(1) & vbTab & f(2), r.Info) Then r.Status = "04" : r.Info = ""
                End SyncLock
            Case "XDS/SU/01"
                Dim f = Fields(data)
                SyncLock StoreLock
                    For i As Integer = 1 To f.Count - 4 Step 4
                        Settings(f(0) & vbTab & f(i) & vbTab & f(i + 1)) = f(i + 2)
                    Next
                    IO.File.WriteAllLines(Path.Combine(StoreDir, "settings.txt"),
                                          Settings.Select(Function(kv) Escape(kv.Key) & vbTab & Escape(kv.Value)))
                End SyncLock
            Case "XDS/MF/01"
                Dim f = Fields(data)
                If f(0) = "GLDSYS.M_FIELD_MASTER" Then
                    r.RecSize = 44
                    For Each row In DataFile("fieldmaster.txt")
                        r.Records.Add(Fixed(row(0), 4) & Fixed(row(1), 10) & Fixed(row(2), 30))
                    Next
                Else
                    r.Status = "04" : r.Info = "No masterfile " & f(0)
                End If
            Case "XDS/US/01"
                Dim user As String = Fields(data)(0)
                r.RecSize = 264
                For Each row In DataFile("usersec.txt")
                    If row(0) = "*" OrElse String.Equals(row(0), user, StringComparison.OrdinalIgnoreCase) Then r.Records.Add(Fixed(row(1), 8) & Fixed(row(2), 256))
                Next
            Case "XDS/HL/01"
                SyncLock StoreLock
                    IO.File.AppendAllText(Path.Combine(StoreDir, "helplog.txt"),
                                          Now.ToString("yyyyMMdd HHmmss") & " " & String.Join(" ", Fields(data)) & vbLf)
                End SyncLock
            Case "GLD/04/06"
                Dim d = District(CInt(data.Substring(0, 3)).ToString("00"), data.Substring(3, 4))
                ' A district that is not on file is a complete reply with no record; 04 is
                ' left for a request that fails.
                If d Is Nothing Then
                    r.Info = "District not on file"
                Else
                    r.RecSize = 167 : r.Records.Add(DistrictRecord(d))
                End If
            Case "GLD/18/02"
                Dim wild As Boolean = data.Length > 75 AndAlso data(75) = "W"c
                Dim fieldNo As Integer = 0, text As String = ""
                Dim code As Integer = Validate(data.Substring(0, 2), data.Substring(2, 2), Fixed(data.Substring(4), 71).Trim, wild, fieldNo, text)
                r.Info = Fixed(If(code = 4, fieldNo.ToString, ""), 9, True) & Space(9) & code.ToString & text
            Case "GLD/10/06"
                r = APCheck(data.PadRight(57))
            Case "HRE/15/01"
                r = BatchCheck(data)
            Case Else
                r.Status = "04" : r.Info = "Unknown request " & system & " " & task & " " & cmd & "/" & opt
        End Select
        Return r
    End Function

    Private Function FullYear(ByVal yy As String) As String
        If yy.Trim.Length > 2 Then Return yy.Trim
        Dim n As Integer = CInt(Val(yy))
        Return If(n > 49, 1900 + n, 2000 + n).ToString
    End Function

    ''' <summary>The districts.txt row for district dd and the full year, or Nothing.</summary>
    Private Function District(ByVal di As String, ByVal year As String) As String()
        Return DataFile("districts.txt").FirstOrDefault(Function(d) d(0) = di AndAlso d(1) = year)
    End Function

    Private Function Layout(ByVal d As String()) As List(Of String())
        Return d(3).Split(","c).Select(Function(f) f.Split(":"c)).ToList
    End Function

    ''' <summary>The DISTRICT record: No 2, YrNo 2, title 30, field count 2, length 3, 16 x (id 4, len 2, delim 1, type 1).</summary>
    Private Function DistrictRecord(ByVal d As String()) As String
        Dim fields = Layout(d)
        Dim sb As New StringBuilder(d(0) & d(1).Substring(2) & Fixed(d(2), 30) & fields.Count.ToString("00") &
                                    fields.Sum(Function(f) CInt(f(1))).ToString("000"))
        For Each f In fields
            sb.Append(Fixed(f(0), 4) & CInt(f(1)).ToString("00") & Fixed(f(2), 1) & Fixed(f(3), 1))
        Next
        Return Fixed(sb.ToString, 167)
    End Function

    Private Function Matches(ByVal value As String, ByVal pattern As String, ByVal wild As Boolean) As Boolean
        If value.Length <> pattern.Length Then Return False
        For i As Integer = 0 To value.Length - 1
            If value(i) <> pattern(i) AndAlso Not (wild AndAlso pattern(i) = "?"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Checks an unformatted account: 6 no district, 4 a field value that does not exist (fieldNo
    ''' is its place in the layout, from 1), 1 not on file, 2 not open, 3 pseudo code not defined,
    ''' 0 valid. With wild, "?" matches any character.
    ''' </summary>
    Private Function Validate(ByVal di As String, ByVal yy As String, ByVal acct As String, ByVal wild As Boolean, ByRef fieldNo As Integer, ByRef text As String) As Integer
        Dim d = District(di, FullYear(yy))
        If d Is Nothing Then text = "District not on file" : Return 6
        Dim values = DataFile("fieldvalues.txt")
        Dim pos As Integer = 0, i As Integer = 0
        For Each f In Layout(d)
            i += 1
            Dim v As String = Fixed(Mid(acct, pos + 1, CInt(f(1))), CInt(f(1)))
            pos += CInt(f(1))
            Dim known = values.Where(Function(x) x(0) = di AndAlso x(1) = f(0)).ToList
            If known.Count > 0 AndAlso Not known.Any(Function(x) Matches(x(2), v, wild)) Then
                fieldNo = i
                Dim fm = DataFile("fieldmaster.txt").FirstOrDefault(Function(m) m(0) = f(0))
                text = "No such " & If(fm Is Nothing, "field " & f(0), fm(2))
                Return 4
            End If
        Next
        Dim a = DataFile("accounts.txt").FirstOrDefault(Function(x) x(0) = di AndAlso x(1) = d(1) AndAlso Matches(x(2), acct, wild))
        If a Is Nothing Then text = "Account not on file" : Return 1
        If a(3) = "C" Then text = "Account not open" : Return 2
        If a(3) = "U" Then text = "Pseudo code not defined" : Return 3
        text = "Account valid"
        Return 0
    End Function

    ''' <summary>AP check of district 2, year 2, record type 2, account 50, flag 1.</summary>
    Private Function APCheck(ByVal buf As String) As Reply
        Dim r As New Reply
        Dim recType As String = buf.Substring(4, 2).Trim
        Dim acct As String = buf.Substring(6, 50).Trim
        Dim fieldNo As Integer = 0, text As String = ""
        Dim code As Integer = Validate(buf.Substring(0, 2), buf.Substring(2, 2), acct, False, fieldNo, text)
        If code <> 0 Then r.Status = "04" : r.Info = text : Return r
        Dim d = District(buf.Substring(0, 2), FullYear(buf.Substring(2, 2)))
        Dim a = DataFile("accounts.txt").First(Function(x) x(0) = d(0) AndAlso x(1) = d(1) AndAlso x(2) = acct)
        Dim allowed As String = If(a.Length > 4, a(4).Trim, "")
        If allowed <> "" AndAlso Not allowed.Split(","c).Contains(recType) Then
            r.Status = "04" : r.Info = "Account not valid for AP record type " & recType
        ElseIf buf(56) = "A"c AndAlso allowed <> "" AndAlso Not allowed.Split(","c).Contains("EP") Then
            r.Status = "04" : r.Info = "Account not open for encumbrance"
        End If
        Return r
    End Function

    ''' <summary>
    ''' Batch check: district 2, year 2, count 3, 80 + 1 + 49 other characters, then 46 per account.
    ''' One 120-character row per account: account 46, error code 4, error text 50.
    ''' </summary>
    Private Function BatchCheck(ByVal buf As String) As Reply
        Dim r As New Reply With {.RecSize = 120}
        If District(buf.Substring(0, 2), FullYear(buf.Substring(2, 2))) Is Nothing Then r.Status = "04" : r.Info = "District not on file" : Return r
        Dim count As Integer = CInt(buf.Substring(4, 3))
        For i As Integer = 0 To count - 1
            Dim acct As String = Fixed(Mid(buf, 138 + i * 46, 46), 46)
            Dim fieldNo As Integer = 0, text As String = ""
            Dim code As Integer = Validate(buf.Substring(0, 2), buf.Substring(2, 2), acct.Trim, False, fieldNo, text)
            r.Records.Add(Fixed(acct & code.ToString("0000") & Fixed(text, 50), 120))
        Next
        Return r
    End Function

End Module
