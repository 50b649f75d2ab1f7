' Reports a critical failure and gathers diagnostic text. ReportCriticalException names the
' calling method from the stack, then logs and emails an exception built from the message, and
' either ends the process or asks the user whether to. GetVersionInfo builds the diagnostic block
' attached to that report. It combines client, XDS and server version strings, session values from
' TELTANORGlobal and TELTANORClass, fields read from package.txt under the data root, and a
' listing of the USERSEC records returned by the server. All of it reads shared static state, so
' the report reflects the session active when it runs.
Imports LorroZo.TELTANORNetBase
Imports LorroZo.Databases.QSSCUSTM

Namespace GUI.GlobalDialogs
Public Class TELTANORExceptionReporter

#Region " Constants "

    ''' <summary>
    ''' Process exit codes for Environment.Exit; of these, only EXIT_ABNORMAL is passed in this
    ''' class.
    ''' </summary>
    Public Const EXIT_NORMAL As Integer = 0     'this is ZERO as it is presumed to
    ' represent SUCCESS of an Exit
    Public Const EXIT_ABORTIVE As Integer = -1  'this is NEGATIVE as it is presumed to
    ' represent type of ABORTED unSUCCESSFUL Exit
    Public Const EXIT_ABNORMAL As Integer = -2  'this is NEGATIVE as it is presumed to
    ' represent type of ABORTED unSUCCESSFUL Exit


#End Region

#Region " Class Infrastructure "

    ''' <summary>
    ''' Private constructor keeps the class limited to its shared members.
    ''' </summary>
    Private Sub New()
        'this should never get executed
    End Sub


#End Region

#Region " General Utility Routines "


    ''' <summary>
    ''' With forceCloseWithoutAsking the process exits with EXIT_ABNORMAL after the message box;
    ''' otherwise it exits only if the user answers Yes and returns normally on No. Any failure
    ''' while reporting also ends the process.
    ''' </summary>
    Public Shared Sub ReportCriticalException(ByVal sender As Object, ByVal theMsg As String, ByVal forceCloseWithoutAsking As Boolean)

        Dim theException As New Exception(theMsg)

        Try

            ' Frame 1 is the method that called ReportCriticalException rather than this method
            ' itself; True asks for file and line data for that frame.
            Dim sf As New StackFrame(1, True)
            Dim t As New StackTrace(sf)     'this can be moved to option of going DEEPER into
            'the StackTrace with this object!

            Dim mi As Reflection.MethodBase = sf.GetMethod()
            Dim moduleName As String = mi.Module.Name
            Dim typeName As String = mi.ReflectedType.Name
            Dim methodName As String = mi.Name

            ' A blank or missing friendly name falls back to the caller's module name in the
            ' shutdown text.
            Dim appName As String = Trim(TELTANORGlobal.ApplicationFriendlyName)
            If String.IsNullOrEmpty(appName) Then
                appName = moduleName
            End If

            ' Example: a call from method Save of type Form1 in module App.exe gives
            ' "App.exe.Form1.Save()".
            Dim SiteString As String = moduleName & "." & typeName & "." & methodName & "()"
            theException.Source = SiteString

            Dim eInfo As String = TELTANORExceptionManager.GetExceptionDetail(theException)

            Dim theCriticalMsg As String = "A critical exception has occurred in the program. " & vbNewLine & vbNewLine & _
                "Msg: " & theMsg & vbNewLine & _
                "Site: " & SiteString & vbNewLine & vbNewLine & _
                "The exception details have been transmitted to TELTANOR for scrutiny." & vbNewLine & vbNewLine

            If forceCloseWithoutAsking Then
                theCriticalMsg = theCriticalMsg & "To prevent adverse side-effects on underlying data, " _
                             & appName & " is going to shut down now."
            Else
                theCriticalMsg = theCriticalMsg & "Would you like to close the program? (Highly Recommended)"
            End If

            Dim strVersionInfo As String = GetVersionInfo()
            ' Added before LogException and EmailException are called, so the version block is
            ' already registered when they run.
            TELTANORExceptionManager.AddProgrammerDefinedInfo("Version Information", strVersionInfo, False)
            TELTANORExceptionManager.LogException(theException, False)
            TELTANORExceptionManager.EmailException(theException)


            If Not forceCloseWithoutAsking Then

                If MsgBox(theCriticalMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                    Environment.Exit(EXIT_ABNORMAL)
                End If
            Else
                MsgBox(theCriticalMsg, MsgBoxStyle.Critical, "Critical Exception Manager")
                Environment.Exit(EXIT_ABNORMAL)
            End If

        Catch ex As Exception
            ' A failure anywhere while building, logging or showing the report still ends the
            ' process with the abnormal code.
            Environment.Exit(EXIT_ABNORMAL)
        End Try
    End Sub


    ''' <summary>
    ''' On Error Resume Next makes any failing statement after it be skipped, so a missing server
    ''' reply or a short field gives a partial report instead of an exception.
    ''' </summary>
    Public Shared Function GetVersionInfo() As String

        Dim usersecList As New Dictionary(Of String, Databases.IMasterfileRetriever)
        Dim userSecString As String = ""

        ' Build the usersec list
        On Error Resume Next
        ' If this request fails, the empty dictionary created above is kept and the listing holds
        ' only its header lines.
        usersecList = QSSXDSProxy.USERSECRequestAll(New USERSEC256(Nothing), TELTANORClass.ServerDataType, True)

        ' Two header lines: a row of column-number digits and a row of column labels lined up with
        ' the record lines below.
        userSecString = "                    1111111111222222222233333333334444444444555555555566666666667" + vbNewLine
        userSecString += "12345678 - 1234567890123456789012345678901234567890123456789012345678901234567890 - Origin   - Name/User/District" + vbNewLine
        ' The label row is repeated every four records: counter reaches 5 on records 5, 9, 13 and
        ' so on, is reset to 1, and the label row goes in before that record.
        Dim counter = 0
        For Each kvp In usersecList
            counter = counter + 1
            If counter = 5 Then
                counter = 1
                userSecString += "12345678 - 1234567890123456789012345678901234567890123456789012345678901234567890 - Origin   - Name/User/District" + vbNewLine
            End If

            ' Key is trimmed and passed to GetFixedLengthString with width 8, followed by a
            ' separator.
            userSecString += CoreRoutines.GetFixedLengthString(Trim(kvp.Key), 8, Space(1), True) + " - "

            Dim r As USERSEC256 = DirectCast(kvp.Value, USERSEC256)
            ' Appending 100 spaces guarantees at least 100 characters, so Substring(72, 8) and
            ' Substring(80, 8) never run past the end, even when Parms is short or empty.
            Dim parms As String = r.Parms + Space(100)

            ' Spaces become ^ in the first column so blanks stay visible; for example, Parms "AB
            ' C" shows as "AB^C" followed by ^ padding. The zero-based characters 72-79 and 80-87
            ' follow as two 8-character fields, and the joined line is trimmed.
            userSecString += (((CoreRoutines.GetFixedLengthString(parms.Replace(Chr(32), "^"c), 70, Space(1), True) + " - " +
                                CoreRoutines.GetFixedLengthString(parms.Substring(72, 8), 8, Space(1), True)) + " - " + CoreRoutines.GetFixedLengthString(parms.Substring(80, 8), 8, Space(1), True)).Trim()) + vbNewLine


        Next

        Dim allSecondarySocketsInfo As String = String.Empty

        If TELTANORGlobal.AdditionalSocketsServerInfo.Count > 0 Then
            For Each kvp As KeyValuePair(Of String, TELTANORSocketProxy.ServerVersionInfo) In TELTANORGlobal.AdditionalSocketsServerInfo

                Dim versionInfo As String = kvp.Value.VersionDetail
                ' Keeps characters 1-8 and 11-17, each right-trimmed, and characters 30-49 of
                ' VersionDetail; Mid returns shorter or empty pieces when the text is short.
                versionInfo = " Server: " & RTrim(Mid(versionInfo, 1, 8)) & " " & RTrim(Mid(versionInfo, 11, 7)) & " " & Mid(versionInfo, 30, 20)

                If Not String.IsNullOrEmpty(versionInfo) Then
                    allSecondarySocketsInfo += versionInfo + vbNewLine
                End If

            Next
        End If

        If Not String.IsNullOrEmpty(allSecondarySocketsInfo) Then
            ' Removes the final vbNewLine, which is two characters, so the section does not end
            ' with an empty line.
            allSecondarySocketsInfo = allSecondarySocketsInfo.Substring(0, allSecondarySocketsInfo.Length - 2)
        Else
            allSecondarySocketsInfo = "No secondary server connections for this module"
        End If

        Dim clientInfo As String = GetClientVersionString()
        Dim serverInfo As String = " Server: " & RTrim(Mid(TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail, 1, 8)) & " " & RTrim(Mid(TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail, 11, 7)) & " " & Mid(TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail, 30, 20)
        ' Connection ID is characters 25-29 of ServerVersionInfo.
        Dim connectionId As String = Mid(TELTANORGlobal.ServerVersionInfo, 25, 5)
        Dim XdsInfo = GetXDSVersionString()

        Dim strUserEntityData As String = "Client User: " & (RTrim(TELTANORClass.UserName) & "")

        Dim ClientVersionInfo As String = "Client Version:" + clientInfo & vbNewLine & _
                                                                    "Server Version:" + serverInfo + vbNewLine


        ' GS shows R, switched to W when GlobalWriteAccess is set.
        Dim strServerInfo As String = "  GS: R  AppID: " & TELTANORGlobal.AppName & "  ModuleID: " & TELTANORGlobal.ModuleName
        If TELTANORGlobal.GlobalWriteAccess Then
            strServerInfo = "  GS: W  AppID: " & TELTANORGlobal.AppName & "  ModuleID: " & TELTANORGlobal.ModuleName
        End If

        ' Concatenating with "" turns a Nothing value into empty text.
        Dim strEntityData As String = "District: " & (TELTANORClass.UserDiNo & "") & "  Site: " & (TELTANORClass.UserSite & "") & "  Year: " & (TELTANORClass.UserYear & "") & strServerInfo
        Dim strServerUserData As String = "Server User: " & (RTrim(TELTANORClass.ServerUserName) & "")
        Dim strConnection As String = "Server: " & (TELTANORClass.Server & "") & "  Port: " & (TELTANORClass.Port & "")
        Dim currentDateInfo As String = "Current Date: " & Now.ToShortDateString() & Space(1) & Now.ToLongTimeString()

        Dim strVersionInfo As String = ClientVersionInfo

        If Not String.IsNullOrEmpty(allSecondarySocketsInfo) Then
            strVersionInfo = strVersionInfo + "Secondary server connections: " + vbNewLine + allSecondarySocketsInfo + vbNewLine
        End If

        ' Each package field is read in its own pass over package.txt; a missing file yields
        ' Nothing, which concatenates as empty text.
        strVersionInfo = strVersionInfo + "Connection ID:" + connectionId & vbNewLine + XdsInfo & vbNewLine +
                                strUserEntityData & vbNewLine &
                                strEntityData & vbNewLine &
                                strConnection & vbNewLine &
                                strServerUserData & vbNewLine &
                                currentDateInfo & vbNewLine + "Package Version: " + GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$version") +
                                "Build Version: " + GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$Build Date and Time") + vbNewLine + vbNewLine + "TELTANOR Package Description:" +
                                GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$TELTANOR Package Description") + vbNewLine + vbNewLine + "Package ClientID:" +
                                GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$ClientID") + vbNewLine + vbNewLine + "Server:" +
                                GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$Client Server") + vbNewLine + vbNewLine + "Port:" +
                                GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$Client Port") + vbNewLine + vbNewLine + "Package Installation Flag:" +
                                GetFieldFromPackage(TELTANORGlobal.TELTANORPathDataRoot + "\updates\package.txt", "$Installation Flag") + vbNewLine + vbNewLine + "Usersec:" + vbNewLine +
                                userSecString

        Return strVersionInfo

    End Function

#Region "GetFieldFromPackage"

    ''' <summary>
    ''' Finds the first line that contains FieldName anywhere, ignoring case, then collects the
    ''' following lines up to the next line starting with $, joined by CRLF. Returns Nothing if the
    ''' file is missing or cannot be opened, and an empty string if the field is never found. For
    ''' example, lines "$version", "2.1", "$Build" give "2.1".
    ''' </summary>
    Private Shared Function GetFieldFromPackage(ByVal FileName As String, ByVal FieldName As String) As String

        Dim readBegin As Boolean
        Dim fs As IO.FileStream
        Dim Ln As String
        Dim returnStr As String = ""

        Try
            If Not IO.File.Exists(FileName) Then
                GetFieldFromPackage = Nothing
                Exit Function
            End If
            fs = New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
        Catch ex As Exception

            GetFieldFromPackage = Nothing
            Exit Function

        End Try


        Dim tsr As IO.StreamReader
        Try
            tsr = New IO.StreamReader(fs)
        Catch ex As Exception

            GetFieldFromPackage = Nothing
            Exit Function

        End Try
        Do Until tsr.EndOfStream
            Ln = tsr.ReadLine
            If readBegin = True Then
                ' A leading $ starts the next field, so collection stops there.
                If InStr(Mid(Ln, 1, 1), "$", CompareMethod.Binary) > 0 Then
                    Exit Do
                Else
                    ' The separator is added only once the collected text is non-blank, so blank
                    ' lines right after the field line are dropped.
                    If Len(RTrim(returnStr)) > 0 Then
                        returnStr = returnStr + vbCrLf
                    End If
                    returnStr = returnStr + Ln
                End If
            Else
                If InStr(LCase(Ln), LCase(FieldName)) > 0 Then
                    readBegin = True
                End If
            End If
        Loop
        ' Reader and stream are closed separately, and each ignores errors on close.
        Try
            tsr.Close()
        Catch ex As Exception

        End Try
        Try
            fs.Close()
        Catch ex As Exception

        End Try


        Return returnStr

    End Function

#End Region

    ''' <summary>
    ''' Prefixes the XDS VersionDetail from TELTANORGlobal with "XDS: ".
    ''' </summary>
    Public Shared Function GetXDSVersionString() As String
        GetXDSVersionString = "XDS: " & TELTANORGlobal.XDSVersionInfo.VersionDetail
    End Function

    Public Shared Function GetClientVersionString() As String
        Dim fileCreationDate As String
        Dim strLastUpdated As String

        If CoreRoutines.IsRunMode Then

            Dim sourcePath As String = Application.ExecutablePath
            fileCreationDate = FileDateTime(sourcePath)

            strLastUpdated = My.Application.Info.AssemblyName & ": " & _
                                      My.Application.Info.Version.Major & "." & _
                                      My.Application.Info.Version.Minor & "." & _
                                      My.Application.Info.Version.Revision & " " & _
                                      fileCreationDate
        Else
            strLastUpdated = "Running in Dev Mode"
        End If


        Return strLastUpdated

    End Function

#End Region

End Class
End Namespace
