' Drives the About dialog: it shows package, version, file and user-security details and lets the
' user print, save, copy or search them. The option buttons route through ShowVersionInfo, which
' fills the text box from sections of updates\package.txt read by GetFieldFromPackage, or swaps in
' the file-version grid. Tab selection sets _activeGrid and the button states that the grid-output
' button later relies on. SetupUsersecs fills dicUSERSEC and dgvUserSec in a fixed four-column
' layout, and the search box and clipboard export both depend on that layout. The
' system-information button finds msinfo32 through GetKeyValue.
#Region "Directives"
Option Explicit On
Imports LorroZo.TELTANORNetBase
Imports LorroZo.TELTANORNetBase.CoreRoutines
Imports LorroZo.GUI
Imports LorroZo.Shared
Imports LorroZo.TELTANORNetBase.TELTANORForms
Imports LorroZo.GUI.Controls
Imports LorroZo.Databases.QSSCUSTM
Imports System.Reflection
Imports System.IO.TextReader
Imports Microsoft
#End Region

Partial Friend Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True while SetupUsersecs is filling the grid, so that a second call made during the load
    ''' returns at once.
    ''' </summary>
    Private _loadingUsersecs As Boolean

    ''' <summary>
    ''' Shared handler target for all five option buttons; the option that is checked decides what
    ''' the text box shows.
    ''' </summary>
    Private Sub ShowVersionInfo()
        Dim strFile As String

        ' The file-version grid is filled elsewhere, so this branch only swaps which control is
        ' visible and returns, leaving the build-date and install-type labels as they were.
        If optFileVersions.Checked Then
            lblTELTANORDescription.Text = "File Versions"
            txtFileVersion.Visible = False
            dgvFileVersion.Visible = True
            btnGridOutput.Enabled = True
            Exit Sub
        End If

        Me.btnGridOutput.Enabled = False
        Me.txtFileVersion.Visible = True
        Me.dgvFileVersion.Visible = False

        ' Each of the other options reads a different $-section of the same package.txt file under
        ' this folder.
        strFile = TELTANORPathDataRoot & "\updates"

        If optPackageDescription.Checked Then
            lblTELTANORDescription.Text = "Package Description"
            txtFileVersion.Text = _
                        "Version: " & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$version") & vbCrLf & vbCrLf & _
                         "Build Version: " & GetFieldFromPackage(strFile & "\package.txt", "$Build Date and Time") & vbCrLf & vbCrLf & _
                         GetFieldFromPackage(strFile & "\package.txt", "$Package")
        ElseIf optSiteDescription.Checked Then
            lblTELTANORDescription.Text = "Site Description of Package"
            txtFileVersion.Text = GetFieldFromPackage(strFile & "\package.txt", "$Client Description")
        ElseIf optUsers.Checked Then
            lblTELTANORDescription.Text = "Users Defined for Package"
            txtFileVersion.Text = GetFieldFromPackage(strFile & "\package.txt", "$User")
        ElseIf optPatchHistory.Checked Then
            lblTELTANORDescription.Text = "Patch History"
            txtFileVersion.Text = GetFieldFromPackage(strFile & "\package.txt", "$Patch")
        End If

        ' GetFieldFromPackage matches the first line that contains the field name, so "$Build"
        ' also matches a line such as "$Build Date and Time".
        Me.lblBuildDateTime.Text = GetFieldFromPackage(strFile & "\package.txt", "$Build")
        ' Only the first letter of the $Install section counts: "D…" gives Development, "B…" gives
        ' Beta, and anything else, including an empty or missing section, gives Production.
        Select Case UCase(Mid(GetFieldFromPackage(strFile & "\package.txt", "$Install"), 1, 1))
            Case "D"
                Me.lblInstallType.Text = "Development"
            Case "B"
                Me.lblInstallType.Text = "Beta"
            Case Else
                Me.lblInstallType.Text = "Production"
        End Select
    End Sub

    ''' <summary>
    ''' Reads a text file made of sections that each start with a "$" line and returns the lines
    ''' under the first header containing FieldName, compared without regard to case. It returns
    ''' Nothing when the file is missing or cannot be opened, and "" when no header matches.
    ''' Example: for the lines "$version", "1.2", "$Build", it returns "1.2" for "$VERSION".
    ''' </summary>
    Public Function GetFieldFromPackage(ByVal FileName As String, ByVal FieldName As String) As String
        Dim blnFound As Boolean
        Dim strLine As String
        Dim strValue As String = ""
        Dim fs As System.IO.FileStream
        Dim f As System.IO.StreamReader

        Try
            If Not System.IO.File.Exists(FileName) Then Return Nothing
            fs = New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
        Catch ex As Exception
            Return Nothing
        End Try

        Try
            f = New System.IO.StreamReader(fs)
        Catch ex As Exception
            Return Nothing
        End Try

        ' Before a match the loop only searches headers; after a match it collects lines until the
        ' next line whose first character is "$".
        Do Until f.EndOfStream
            strLine = f.ReadLine
            If blnFound = True Then
                If InStr(Mid(strLine, 1, 1), "$") > 0 Then
                    Exit Do
                Else
                    ' The line break goes in only once some non-space text has been collected, so
                    ' blank or space-only lines at the start of a section are joined without
                    ' breaks.
                    If Len(RTrim(strValue)) > 0 Then strValue = strValue & vbCrLf
                    strValue = strValue & strLine
                End If
            Else
                If InStr(LCase(strLine), LCase(FieldName)) > 0 Then blnFound = True
            End If
        Loop

        ' Each close is wrapped on its own so that a failure closing the reader does not skip
        ' closing the stream.
        Try
            f.Close()
        Catch ex3 As Exception
        End Try
        Try
            fs.Close()
        Catch ex2 As Exception
        End Try

        Return strValue
    End Function

    Private Function GetXDSVersionString() As String
        Return "XDS: " & XDSVersionInfo.VersionDetail
    End Function

    Private Function GetClientVersionString() As String
        ' The third number shown is the Revision, not the Build; the executable's file date and
        ' time are appended after it.
        If IsRunMode() Then
            Dim s As String = FileDateTime(Application.ExecutablePath)
            Return My.Application.Info.AssemblyName & ": " & CStr(My.Application.Info.Version.Major) & "." & CStr(My.Application.Info.Version.Minor) & "." & CStr(My.Application.Info.Version.Revision) & " " & s
        Else
            Return "Running in Dev Mode"
        End If
    End Function

    ''' <summary>
    ''' Lists every DLL, EXE and OCX in the TELTANORControlCenter folder under the executable path
    ''' and fills dgvFileVersion with name, file version and last-write time.
    ''' </summary>
    Private Sub GetFileInfo()
        Dim fi() As System.IO.FileInfo = Nothing
        Dim i As Integer = 0
        Dim strPath As String = TELTANORPathEXE & "\TELTANORControlCenter"
        Dim b As String = Nothing
        For Each f In System.IO.Directory.GetFiles(strPath)
            ' The last three characters of the full path are the extension; for "C:\X\A.dll"
            ' (length 10), Mid from position 8 gives "DLL".
            b = UCase(Mid(f, f.Length - 2, 3))
            If b = "DLL" Or b = "EXE" Or b = "OCX" Then
                ' The array grows by one slot for each matching file, so its length equals the
                ' number of listed files.
                ReDim Preserve fi(i)
                fi(i) = New System.IO.FileInfo(f)
                i += 1
            End If
        Next
        With dgvFileVersion
            i = 0
            ' The grid's new row counts in RowCount; without it the last file would land on that row.
            .Rows.Clear() : .RowCount = fi.Length + If(.AllowUserToAddRows, 1, 0)
            For Each info In fi
                .Item(0, i).Value = info.Name
                .Item(1, i).Value = System.Diagnostics.FileVersionInfo.GetVersionInfo(info.FullName).FileVersion
                .Item(2, i).Value = info.LastWriteTime
                i = i + 1
            Next
        End With
    End Sub

    ''' <summary>
    ''' Loads every user-security record into dicUSERSEC, which the search box reuses, and shows it
    ''' in dgvUserSec. getFreshCopy is passed straight to the proxy request.
    ''' </summary>
    Private Sub SetupUsersecs(Optional ByVal getFreshCopy As Boolean = False)
        Dim k As String, usec As USERSEC256

        ' _loadingUsersecs blocks a second load while one is running, and the button stays disabled until the
        ' end.
        If _loadingUsersecs Then Exit Sub

        btnUserSec.Enabled = False
        _loadingUsersecs = True

        ' Any error goes on to the next statement, so _loadingUsersecs is always cleared and the button
        ' re-enabled at the end, even if the request or a row fails.
        On Error Resume Next
        ' The result replaces the dictionary that tbSearchUsersec_TextChanged rebuilds the grid
        ' from.
        dicUSERSEC = QSSXDSProxy.USERSECRequestAll(New USERSEC256(Nothing), TELTANORClass.ServerDataType, getFreshCopy)

        Dim i As Integer = 0
        With dgvUserSec
            .Rows.Clear()
            For Each u In dicUSERSEC
                .AddRow()
                ' Column 0 is the key with trailing spaces removed, inner spaces shown as "^",
                ' padded to 8 characters.
                k = RTrim(u.Key)
                k = k.Replace(" "c, "^"c)
                .Item(0, i).Value = k.PadRight(8, " "c)
                usec = u.Value
                ' Column 1 is the first 72 characters of Parms with spaces shown as "^". The
                ' replacement runs before the padding, so the padding stays as real spaces: "AB C"
                ' becomes "AB^C" followed by 68 spaces.
                k = RTrim(usec.Parms)
                k = k.Replace(" "c, "^"c)
                k = k.PadRight(72, " "c)
                .Item(1, i).Value = k.Substring(0, 72)
                usec = u.Value
                ' Columns 2 and 3 are Parms characters 72–79 and 80–87, with spaces kept. Padding
                ' to 100 keeps Substring in range for short values.
                k = RTrim(usec.Parms).PadRight(100, " ")
                .Item(2, i).Value = k.Substring(72, 8)
                usec = u.Value
                k = RTrim(usec.Parms).PadRight(100, " ")
                .Item(3, i).Value = k.Substring(80, 8)
                i = i + 1
            Next
            ' Sorting by key after filling means the row indexes used later by the search and the
            ' clipboard export follow key order.
            .Sort(.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End With

        _loadingUsersecs = False
        btnUserSec.Enabled = True
    End Sub

#Region "Events"
    ''' <summary>
    ''' Shows the form modally, so the call returns only after the dialog closes.
    ''' </summary>
    Public Sub ShowForm(ByVal sender As System.Object)
        Me.ShowDialog()
    End Sub

    Public Sub CloseForm(ByVal sender As System.Object)
        Me.Close()
    End Sub
    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The print document is created before LoadAboutForm runs.
        pd = New Printing.PrintDocument
        Me.StartPosition = FormStartPosition.CenterScreen
        LoadAboutForm()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set, so
    ''' ShowVersionInfo can run twice per switch; the last run reflects the new choice.
    ''' </summary>
    Private Sub optPackageDescription_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPackageDescription.CheckedChanged, optSiteDescription.CheckedChanged, optUsers.CheckedChanged, optPatchHistory.CheckedChanged, optFileVersions.CheckedChanged
        ShowVersionInfo()
    End Sub

    Private Sub tabAbout_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabAbout.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Runs before a tab change and can cancel it. Tabs beyond index 2 are refused, and the usersec
    ''' search controls are hidden first so that only tab 2 shows them.
    ''' </summary>
    Private Sub tabAbout_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabAbout.Selecting
        With e
            lblSearchUsersec.Visible = False
            tbSearchUsersec.Visible = False
            btnListSecurity.Visible = False

            If .TabPageIndex > 2 Then
                MsgBox("This page is under development.", MsgBoxStyle.Information)
                .Cancel = True
                Exit Sub
            End If

            If .TabPageIndex = 1 Then
                ' Tab 0 leaves _activeGrid unchanged, so the output button acts on whichever grid
                ' tab 1 or tab 2 last set.
                _activeGrid = dgvFileVersion
            ElseIf .TabPageIndex = 2 Then
                _activeGrid = dgvUserSec
                lblSearchUsersec.Visible = True
                tbSearchUsersec.Visible = True
                btnListSecurity.Visible = True
            End If

            btnUserSec.Enabled = (.TabPageIndex = 2)
            ' Grid output is offered on the usersec tab always, and on tab 1 only while the
            ' file-version option is checked, matching what ShowVersionInfo does.
            btnGridOutput.Enabled = (.TabPageIndex = 2 Or (.TabPageIndex = 1 And optFileVersions.Checked))
        End With
    End Sub

    Private Sub btnPrintScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintScreen.Click
        TELTANORFormPrinter.PrintForm(Me, True, True)
    End Sub

    Private Sub btnSaveScreenToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveScreenToFile.Click
        Dim strFile As String

        ' formImage is saved right after GetFormImage is called. The same temp file name is
        ' overwritten on each save.
        GetFormImage()
        strFile = TELTANORPathDataQCCUser & "\temp\tempscreen.jpg"
        formImage.Save(strFile, System.Drawing.Imaging.ImageFormat.Jpeg)
        MsgBox("The screen has been save to the file: " & strFile, MsgBoxStyle.Information, "Save screen as picture")
    End Sub

    Private Sub btnGridOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridOutput.Click
        ' _activeGrid stays Nothing until tab 1 or tab 2 has been selected at least once.
        If _activeGrid Is Nothing Then Exit Sub
        _activeGrid.OutputGrid()
    End Sub

    ''' <summary>
    ''' Builds a plain-text report of version labels, connection labels, package.txt fields and the
    ''' usersec grid, then replaces the clipboard contents with it.
    ''' </summary>
    Private Sub btnCopyVersionToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyVersionToClipboard.Click
        Dim usec As USERSEC256, m As String

        Clipboard.Clear()

        Dim u = New Dictionary(Of String, Databases.IMasterfileRetriever)

        Dim strDelim As String = ""

        ' With Resume Next, a failing request or cell read skips only that statement, and the
        ' report is still built from whatever the grid holds.
        On Error Resume Next
        u = QSSXDSProxy.USERSECRequestAll(New USERSEC256(Nothing), TELTANORClass.ServerDataType, True)

        ' The two-line ruler and header are written once at the top and repeated before every
        ' fourth grid row after the first.
        strDelim = "                    1111111111222222222233333333334444444444555555555566666666667" & vbCrLf
        strDelim = strDelim & "12345678 - 1234567890123456789012345678901234567890123456789012345678901234567890 " & _
        "- Origin   - Name/User/District" & vbCrLf
        Dim i = 0
        For c = 0 To dgvUserSec.RowCount - 1
            i += 1
            ' i counts rows 1 to 4; when it reaches 5 it resets to 1 and the header is written
            ' again, so headers come before grid rows 1, 5, 9 and so on.
            If i = 5 Then
                i = 1
                strDelim = strDelim & "12345678 - 1234567890123456789012345678901234567890123456789012345678901234567890 " & _
                "- Origin   - Name/User/District" & vbCrLf
            End If
            strDelim = strDelim & GetFixedLengthString(Trim(dgvUserSec.GetCellValue(0, c).ToString), 8, Space(1), True) & " - "
            ' Columns 1–3 are joined back into the original Parms layout: 72 characters, then 8,
            ' then 8. That puts column 2 at offset 72 and column 3 at offset 80, and the 100
            ' trailing spaces keep both Substring calls in range.
            m = dgvUserSec.GetCellValue(1, c).ToString & dgvUserSec.GetCellValue(2, c).ToString _
                   & dgvUserSec.GetCellValue(3, c).ToString & Space(100)
            strDelim = strDelim & (GetFixedLengthString(m.Replace(" "c, "^"c), 70, Space(1), True) & " - " & _
                GetFixedLengthString(m.Substring(72, 8), 8, Space(1), True) & " - " & _
                GetFixedLengthString(m.Substring(80, 8), 8, Space(1), True)).Trim & vbCrLf
        Next

        'Send User & Connection Info to Clipboard
        Dim strTips As String = ToolTip1.GetToolTip(Me.lnkAdditionalSockets)
        Dim rtv As String = "Client Version:" & lblClientVersion.Text & vbCrLf & "Server Version:" & _
               lblAppVersion.Text + vbCrLf
        ' The secondary-connection block is added only when the link's tooltip holds text.
        If Not String.IsNullOrEmpty(strTips) Then rtv = rtv & "Secondary server connections: " & vbCrLf & _
               strTips & vbCrLf

        rtv = rtv & "Connection ID:" & lblConnectionID.Text + vbCrLf + lblXDSVersion.Text + vbCrLf + _
               lblUsername.Text + vbCrLf + lblDistSiteYear.Text + vbCrLf + _
               lblServerPort.Text + vbCrLf + lblServerUsername.Text + vbCrLf _
               & lblDateTime.Text & vbCrLf + "Package Version: " & _
               GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$version") & _
               "Build Version: " & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$Build Date and Time") + vbCrLf + vbCrLf + _
               "TELTANOR Package Description:" & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$TELTANOR Package Description") + vbCrLf + vbCrLf + _
               "Package ClientID:" & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$ClientID") + vbCrLf + vbCrLf + _
               "Server:" & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$Client Server") + vbCrLf + vbCrLf + _
               "Port:" & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$Client Port") + vbCrLf + vbCrLf + _
               "Package Installation Flag:" & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$Installation Flag") + vbCrLf + vbCrLf + _
               "Usersec:" + vbCrLf + _
               strDelim
        Clipboard.SetText(rtv, TextDataFormat.Text)
    End Sub

    ''' <summary>
    ''' Finds msinfo32 from the registry and starts it. The first registry value is used as the full
    ''' program path as it stands; the second gives a folder, which must contain MSINFO32.EXE.
    ''' </summary>
    Private Sub btnSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
        ' Any failure, including a missing key, a missing file or an error from Shell, ends at the
        ' same message.
        On Error GoTo Err_Handler

        Dim sysInfoPath As String
        If GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFO, gREGVALSYSINFO, _
                      sysInfoPath) Then
            'do nothing... shows msinfo32 path
        ElseIf GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, _
                      sysInfoPath) Then
            If Dir(sysInfoPath & "\MSINFO32.EXE") <> "" Then
                sysInfoPath = sysInfoPath & "\MSINFO32.EXE"
            Else
                GoTo Err_Handler
            End If
        Else
            GoTo Err_Handler
        End If

        Shell(sysInfoPath, vbNormalFocus)
        Exit Sub
Err_Handler:
        MsgBox("System Information Is Unavailable At This Time", vbOKOnly)
    End Sub
    ''' <summary>
    ''' Reads one registry value into KeyVal, passed ByRef, and returns True on success. Only string
    ''' and DWORD values are converted; other types still return True but leave KeyVal unchanged.
    ''' </summary>
    Function GetKeyValue(ByVal KeyRoot As Integer, ByVal KeyName As String, ByVal SubKeyRef As String, ByRef KeyVal As String) As Boolean
        Dim i As Integer                                ' Loop Counter
        Dim rc As Integer                               ' Return Code
        Dim hKey As Integer                             ' Handle To An Open Registry Key
        Dim KeyValType As Integer                       ' Data Type Of A Registry Key
        Dim tmpVal As String                            ' Tempory Storage For A Registry Key Value
        Dim KeyValSize As Integer                       ' Size Of Registry Key Variable
        '------------------------------------------------------------
        ' Open RegKey Under KeyRoot {HKEY_LOCAL_MACHINE...}
        '------------------------------------------------------------
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_QUERY_VALUE, hKey) ' Open Registry Key
        If (rc <> ERROR_SUCCESS) Then GoTo GetKeyError               ' Handle Error...

        ' KeyValSize goes in as the buffer size and comes back as the number of bytes the query
        ' wrote, which the trimming below depends on.
        tmpVal = New String(vbNullChar, 1024)                        ' Allocate Variable Space
        KeyValSize = 1024                                       ' Mark Variable Size

        '------------------------------------------------------------
        ' Retrieve Registry Key Value...
        '------------------------------------------------------------
        rc = RegQueryValueEx(hKey, SubKeyRef, 0, _
                             KeyValType, tmpVal, KeyValSize)    ' Get/Create Key Value

        If (rc <> ERROR_SUCCESS) Then GoTo GetKeyError          ' Handle Registry Key Error...

        If (KeyValType <> REG_DWORD) And (Asc(Mid(tmpVal, KeyValSize, 1)) = 0) Then ' Win95 Adds Null Terminated String...
            tmpVal = Mid(tmpVal, 1, KeyValSize - 1)             ' Null Found, Extract From String
        Else                                                    ' WinNT Does NOT Null Terminate String...
            tmpVal = Mid(tmpVal, 1, KeyValSize)                 ' Null Not Found, Extract String Only
        End If
        '------------------------------------------------------------
        ' Determine Key Value Type For Conversion...
        '------------------------------------------------------------
        Select Case KeyValType                                  ' Search Data Types...
            Case REG_SZ                                         ' String Registry Key Data Type
                KeyVal = tmpVal                                     ' Copy String Value
            Case REG_DWORD                                      ' Double Word Registry Key Data Type
                ' Bytes are read from last to first, each as two hex digits, so little-endian
                ' bytes 10 00 00 00 build "00000010" before the "&h" prefix.
                For i = Len(tmpVal) To 1 Step -1                    ' Convert Each Bit
                    KeyVal = KeyVal + Strings.Right("0" & Hex(Asc(Mid(tmpVal, i, 1))), 2) ' Build Value Char. By Char.
                Next
                KeyVal = Format$("&h" + KeyVal)                     ' Convert Double Word To String
        End Select

        GetKeyValue = True                                      ' Return Success
        rc = RegCloseKey(hKey)                                  ' Close Registry Key
        Exit Function                                           ' Exit

GetKeyError:        ' Cleanup After An Error Has Occured...
        KeyVal = ""                                             ' Set Return Val To Empty String
        GetKeyValue = False                                     ' Return Failure
        rc = RegCloseKey(hKey)                                  ' Close Registry Key
    End Function
    Private Sub btnUserSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserSec.Click
        ' Forces a fresh copy from the server; the flag in SetupUsersecs ignores clicks made
        ' during a running load.
        SetupUsersecs(True)
    End Sub
    Private Sub lnkAdditionalSockets_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lnkAdditionalSockets.MouseClick
        ' Errors opening the secondary-connections dialog are ignored.
        Try : frmAdditionalSocketsInfo.ShowDialog(Me) : Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' Does nothing when the trimmed text is empty, so an earlier highlight then stays. Otherwise
    ''' it rebuilds the grid from dicUSERSEC in the same layout as SetupUsersecs, which clears old
    ''' colours, then marks matches.
    ''' </summary>
    Private Sub tbSearchUsersec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSearchUsersec.TextChanged
        ' Key word search on the usersec grid
        If tbSearchUsersec.Text.Trim.Length >= 1 Then
            Try
                Dim i As Integer = 0
                Dim usec As USERSEC256, k As String
                With dgvUserSec
                    .Rows.Clear()
                    For Each u In dicUSERSEC
                        .AddRow()
                        k = RTrim(u.Key)
                        k = k.Replace(" "c, "^"c)
                        .Item(0, i).Value = k.PadRight(8, " "c)
                        usec = u.Value
                        k = RTrim(usec.Parms)
                        k = k.Replace(" "c, "^"c)
                        k = k.PadRight(72, " "c)
                        .Item(1, i).Value = k.Substring(0, 72)
                        usec = u.Value
                        k = RTrim(usec.Parms).PadRight(100, " ")
                        .Item(2, i).Value = k.Substring(72, 8)
                        usec = u.Value
                        k = RTrim(usec.Parms).PadRight(100, " ")
                        .Item(3, i).Value = k.Substring(80, 8)
                        i = i + 1
                    Next
                    .Sort(.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                End With


                ' search for the text in the Grid
                For i = 0 To dgvUserSec.RowCount - 1
                    If InStr(dgvUserSec.GetCellValue(0, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 _
                    Or InStr(dgvUserSec.GetCellValue(1, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 _
                    Or InStr(dgvUserSec.GetCellValue(2, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 _
                    Or InStr(dgvUserSec.GetCellValue(3, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 Then

                        dgvUserSec.ChangeARowsBackColor(i, Drawing.Color.LightGreen)
                    End If
                Next

                ' Goto the first found text in the Grid
                For i = 0 To dgvUserSec.RowCount - 1
                    If InStr(dgvUserSec.GetCellValue(0, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 _
                    Or InStr(dgvUserSec.GetCellValue(1, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 _
                    Or InStr(dgvUserSec.GetCellValue(2, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 _
                    Or InStr(dgvUserSec.GetCellValue(3, i).ToString.ToLower, tbSearchUsersec.Text.ToLower) > 0 Then

                        dgvUserSec.GotoCell(i, 0, False)
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub dgvUserSec_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUserSec.CellContentClick

    End Sub

    ''' <summary>
    ''' A right-click first moves the current cell to the row under the pointer; HitTest gives -1
    ''' over headers or empty space, and the selection is then left alone.
    ''' </summary>
    Private Sub dgvUserSec_MouseUp(sender As Object, e As MouseEventArgs) Handles dgvUserSec.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim hitRowIndex As Integer = dgvUserSec.HitTest(e.Location.X, e.Location.Y).RowIndex
            If hitRowIndex >= 0 Then Me.dgvUserSec.CurrentCell = Me.dgvUserSec.Rows(hitRowIndex).Cells(0)
        End If
        If dgvUserSec.CurrentRow Is Nothing Then Exit Sub
        ' The help menu text follows the current row's key on any click, not only on right-clicks.
        tsmFAHELPOpenUsersec.Text = "Open MTUS Manual to Usersec: " & CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index)) & " [Ctrl+F1]"

        If e.Button = MouseButtons.Right Then
            ' The context menu is rebuilt on each right-click so that its first item names the
            ' current key. The old menu is disposed before being replaced, and all three items
            ' share one click handler.
            Dim cm As New ContextMenu
            Dim TheMenu As MenuItem = New MenuItem("Open MTUS Manual to Usersec: " & CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index)) & " [Ctrl+F1]")
            AddHandler TheMenu.Click, AddressOf HelpRequestMenuHandler
            cm.MenuItems.Add(TheMenu)
            TheMenu = New MenuItem("Open Modules\Tasks (MTUS) Security Manual [F1]")
            AddHandler TheMenu.Click, AddressOf HelpRequestMenuHandler
            cm.MenuItems.Add(TheMenu)
            TheMenu = New MenuItem("Open Documentation Menu [F2]")
            AddHandler TheMenu.Click, AddressOf HelpRequestMenuHandler
            cm.MenuItems.Add(TheMenu)
            If dgvUserSec.ContextMenu IsNot Nothing Then dgvUserSec.ContextMenu.Dispose()
            dgvUserSec.ContextMenu = cm
            dgvUserSec.ContextMenu.Show(dgvUserSec, New Point(e.X, e.Y))

        End If
    End Sub

#End Region
End Class
