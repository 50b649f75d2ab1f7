Imports System.IO
Imports System.Net.Mail
Imports System.Text

Namespace TELTANORNetBase
''' <summary>
''' Writes exception reports: their text, a log file under the user's data folder and a mail
''' message. Mail goes to a pickup folder (the appSettings keys TELTANORExceptionMailPickup,
''' TELTANORExceptionMailTo and TELTANORExceptionMailFrom), so it is written as a file.
''' </summary>
Public NotInheritable Class TELTANORExceptionManager

    Private Shared ReadOnly _info As New Dictionary(Of String, String)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Adds a named block to every later report. With append the value is added to a block of
    ''' the same name; otherwise it replaces it.
    ''' </summary>
    Public Shared Sub AddProgrammerDefinedInfo(ByVal name As String, ByVal value As String, ByVal append As Boolean)
        SyncLock _info
            If append AndAlso _info.ContainsKey(name) Then
                _info(name) &= vbCrLf & value
            Else
                _info(name) = value
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The report text: application, machine, user and time, the exception and its inner
    ''' exceptions with their stack traces, then the programmer-defined blocks.
    ''' </summary>
    Public Shared Function GetExceptionDetail(ByVal ex As Exception) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("Application: " & TELTANORGlobal.ApplicationFriendlyName)
        sb.AppendLine("Date and Time: " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
        sb.AppendLine("Machine: " & Environment.MachineName & "  User: " & Environment.UserName)
        sb.AppendLine("OS: " & Environment.OSVersion.ToString() & "  CLR: " & Environment.Version.ToString())
        Dim level As Integer = 0
        Dim e As Exception = ex
        Do While e IsNot Nothing
            sb.AppendLine()
            sb.AppendLine(If(level = 0, "Exception: ", "Inner Exception " & level & ": ") & e.GetType().FullName)
            sb.AppendLine("Message: " & e.Message)
            sb.AppendLine("Source: " & e.Source)
            If e.StackTrace IsNot Nothing Then sb.AppendLine("Stack Trace:" & vbCrLf & e.StackTrace)
            e = e.InnerException
            level += 1
        Loop
        SyncLock _info
            For Each pair In _info
                sb.AppendLine()
                sb.AppendLine(pair.Key & ":")
                sb.AppendLine(pair.Value)
            Next
        End SyncLock
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Appends the report to TELTANORExceptions.log in the user's data folder and returns its
    ''' path. With rethrow the exception is thrown again after it is logged.
    ''' </summary>
    Public Shared Function LogException(ByVal ex As Exception, ByVal rethrow As Boolean) As String
        Dim logFile As String = Path.Combine(TELTANORGlobal.TELTANORPathDataQCCUser, "TELTANORExceptions.log")
        Directory.CreateDirectory(Path.GetDirectoryName(logFile))
        File.AppendAllText(logFile, New String("="c, 78) & vbCrLf & GetExceptionDetail(ex) & vbCrLf)
        If rethrow Then Throw ex
        Return logFile
    End Function

    ''' <summary>
    ''' Mails the report through the pickup folder setting (default: the mail folder in the
    ''' user's data folder).
    ''' </summary>
    Public Shared Sub EmailException(ByVal ex As Exception)
        Dim pickup As String = Setting("TELTANORExceptionMailPickup", Path.Combine(TELTANORGlobal.TELTANORPathDataQCCUser, "mail"))
        Directory.CreateDirectory(pickup)
        Using msg As New MailMessage(Setting("TELTANORExceptionMailFrom", Environment.UserName & "@localhost"),
                                     Setting("TELTANORExceptionMailTo", "support@localhost"))
            msg.Subject = "Exception in " & TELTANORGlobal.ApplicationFriendlyName & ": " & ex.Message
            msg.Body = GetExceptionDetail(ex)
            Using client As New SmtpClient("localhost")
                client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                client.PickupDirectoryLocation = Path.GetFullPath(pickup)
                client.Send(msg)
            End Using
        End Using
    End Sub

    Private Shared Function Setting(ByVal key As String, ByVal fallback As String) As String
        Dim value As String = System.Configuration.ConfigurationManager.AppSettings(key)
        Return If(String.IsNullOrEmpty(value), fallback, value)
    End Function
End Class
End Namespace
