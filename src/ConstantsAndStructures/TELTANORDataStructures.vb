Namespace ConstantsAndStructures.TELTANORDataStructures
''' <summary>
''' Names the server task a command goes to: system, task and section, e.g. ("GLD", "GLD",
''' "GENERAL").
''' </summary>
Public Class ServerTaskInfo
    Public TaskSystem As String = ""
    Public TaskName As String = ""
    Public TaskSection As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal system As String, ByVal task As String, ByVal section As String)
        TaskSystem = system
        TaskName = task
        TaskSection = section
    End Sub
End Class

''' <summary>One request to the server: command, option, status, flag and the request text.</summary>
Public Class ServerCommandInfo
    Public Task As ServerTaskInfo
    Public Command As String = ""
    Public CommandOption As String = ""
    Public Status As String = ""
    Public Flag As String = ""
    Public Data As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal task As ServerTaskInfo, ByVal cmd As String, ByVal opt As String, ByVal status As String, ByVal flag As String, ByVal data As String)
        Me.Task = task
        Command = cmd
        CommandOption = opt
        Me.Status = status
        Me.Flag = flag
        Me.Data = data
    End Sub
End Class
End Namespace
