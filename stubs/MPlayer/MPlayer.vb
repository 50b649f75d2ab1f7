' Stand-in for the external video player (mplayer in slave mode) that frmVideomPlayer runs. It
' decodes and shows nothing: it keeps a playback clock for the file named last on the command line
' (its length read from an MP4's movie header, else unknown) and answers the slave commands the
' form sends on standard input: pause, seek, set_property volume, get_time_pos, get_time_length.
' It exits when the clock reaches the end of a file of known length.
Imports System.Diagnostics
Imports System.Globalization
Imports System.Threading

Module MPlayer
    Private ReadOnly Clock As New Stopwatch()
    Private StartAt As Double
    Private Length As Double
    Private Volume As Double = 100
    Private ReadOnly Lock As New Object()

    Function Main(args() As String) As Integer
        Dim fileName As String = ""
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "-ss" : StartAt = ParseTime(args(i + 1)) : i += 1
                Case "-volume" : Volume = Val(args(i + 1)) : i += 1
                Case "-cache", "-cache-min", "-msglevel", "-vo", "-ao", "-osdlevel", "-wid", "-softvol-max", "-sub-fuzziness" : i += 1
                Case Else
                    If Not args(i).StartsWith("-") Then fileName = args(i)
            End Select
        Next
        If Not File.Exists(fileName) Then
            Console.Error.WriteLine("File not found: '" & fileName & "'")
            Return 1
        End If
        Length = Mp4Length(fileName)
        Clock.Start()
        Dim watcher As New Thread(AddressOf WatchEnd) With {.IsBackground = True}
        watcher.Start()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Dim part() As String = line.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If part.Length > 0 Then
                SyncLock Lock
                    Select Case part(0)
                        Case "pause"
                            If Clock.IsRunning Then Clock.Stop() Else Clock.Start()
                        Case "seek"
                            Seek(Val(part(1)), If(part.Length > 2, CInt(Val(part(2))), 0))
                        Case "set_property"
                            If part.Length > 2 AndAlso part(1) = "volume" Then Volume = Math.Max(0, Math.Min(100, Val(part(2))))
                        Case "get_time_pos"
                            Console.WriteLine("ANS_TIME_POSITION=" & Fmt(Position(), "0.0"))
                        Case "get_time_length"
                            Console.WriteLine("ANS_LENGTH=" & Fmt(Length, "0.00"))
                    End Select
                End SyncLock
            End If
            line = Console.ReadLine()
        Loop
        Return 0
    End Function

    Private Function Position() As Double
        Dim p As Double = StartAt + Clock.Elapsed.TotalSeconds
        Return If(Length > 0, Math.Min(p, Length), p)
    End Function

    ''' <summary>Type 0 moves by seconds, 1 goes to a percentage of the length.</summary>
    Private Sub Seek(value As Double, type As Integer)
        Dim target As Double
        Select Case type
            Case 1 : target = Length * value / 100
            Case Else : target = Position() + value
        End Select
        If Length > 0 Then target = Math.Min(target, Length)
        StartAt = Math.Max(0, target)
        Dim running As Boolean = Clock.IsRunning
        Clock.Reset()
        If running Then Clock.Start()
    End Sub

    Private Sub WatchEnd()
        Do
            Thread.Sleep(200)
            SyncLock Lock
                If Length > 0 AndAlso Position() >= Length Then
                    Environment.Exit(0)
                End If
            End SyncLock
        Loop
    End Sub

    ''' <summary>Seconds, or h:mm:ss / mm:ss.</summary>
    Private Function ParseTime(t As String) As Double
        Dim total As Double = 0
        For Each p As String In t.Split(":"c)
            total = total * 60 + Val(p)
        Next
        Return total
    End Function

    ''' <summary>Duration / time scale from the first 'mvhd' box of an MP4; 0 when there is none.</summary>
    Private Function Mp4Length(fileName As String) As Double
        Dim b() As Byte = File.ReadAllBytes(fileName)
        For i As Integer = 0 To b.Length - 24
            If b(i) = AscW("m") AndAlso b(i + 1) = AscW("v") AndAlso b(i + 2) = AscW("h") AndAlso b(i + 3) = AscW("d") Then
                Dim v1 As Boolean = b(i + 4) = 1
                Dim at As Integer = i + If(v1, 24, 16)
                If at + If(v1, 12, 8) > b.Length Then Return 0
                Dim scale As Double = BigEndian(b, at, 4)
                Dim duration As Double = BigEndian(b, at + 4, If(v1, 8, 4))
                Return If(scale > 0, duration / scale, 0)
            End If
        Next
        Return 0
    End Function

    Private Function BigEndian(b() As Byte, at As Integer, count As Integer) As Double
        Dim v As Double = 0
        For k As Integer = 0 To count - 1
            v = v * 256 + b(at + k)
        Next
        Return v
    End Function

    Private Function Fmt(v As Double, f As String) As String
        Return v.ToString(f, CultureInfo.InvariantCulture)
    End Function
End Module
