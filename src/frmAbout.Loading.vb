' Fills and shows the About window. LoadAboutForm reads the package version, the client, server
' and XDS version strings, and the user, district, site and year from shared TELTANORGlobal and
' TELTANORClass state. It enables the logging and load-test controls according to TELTANORClass
' permissions, then removes two tab pages. The constructor turns on double-buffered user painting,
' and the mouse handlers give lbl3DQSS a raised border while the pointer is over it. GetFormImage
' copies the form's on-screen window, including its border and title bar, into the formImage
' bitmap.
Imports LorroZo.TELTANORNetBase.TELTANORGlobal
Imports LorroZo.TELTANORNetBase

Partial Friend Class frmAbout
    Inherits System.Windows.Forms.Form

#Region "Printing Variables"
    Private WithEvents pd As System.Drawing.Printing.PrintDocument
#End Region

    Private dicUSERSEC As New Dictionary(Of String, LorroZo.Databases.IMasterfileRetriever)
#Region "Security Processing"

#End Region
    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Double buffering can make big difference in complex ownerdraw scenarios.
        ' Reduces or eliminates flicker.
        SetStyle(ControlStyles.UserPaint, True)
        ' AllPaintingInWmPaint only takes effect when UserPaint is also set, which is why
        ' UserPaint is set first.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        ' With ResizeRedraw the whole form is repainted on every resize, not just the newly
        ' exposed strip.
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub
    Private Sub lbl3DQSS_MouseEnter(sender As Object, e As EventArgs) Handles lbl3DQSS.MouseEnter
        If lbl3DQSS.BorderStyle <> BorderStyle.Fixed3D Then lbl3DQSS.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub lbl3DQSS_MouseLeave(sender As Object, e As EventArgs) Handles lbl3DQSS.MouseLeave
        If lbl3DQSS.BorderStyle <> BorderStyle.None Then lbl3DQSS.BorderStyle = BorderStyle.None
    End Sub

    Private Sub GroupBox1_MouseEnter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.MouseEnter
        ' Entering GroupBox1 also flattens the label's border, the same as lbl3DQSS's own
        ' MouseLeave.
        If lbl3DQSS.BorderStyle <> BorderStyle.None Then lbl3DQSS.BorderStyle = BorderStyle.None
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        Me.Close()


    End Sub
    Private Sub GetFormImage()
        Try
            Dim mygraphics As System.Drawing.Graphics
            Dim myRect As System.Drawing.Size
            ' The form's own Graphics is the copy source and also sets the new bitmap's
            ' resolution.
            mygraphics = Me.CreateGraphics
            myRect = New System.Drawing.Size

            'set formImage to size of form
            myRect.Width = Me.Size.Width
            myRect.Height = Me.Size.Height


            formImage = New System.Drawing.Bitmap(myRect.Width, myRect.Height, mygraphics)
            ' Create Bitmap from the screen
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(formImage)

            ' Get the hDC of the source 
            Dim srcDC As IntPtr = mygraphics.GetHdc
            ' Get the hDC of the destination 
            Dim destDC As IntPtr = g.GetHdc

            ' The border sizes come from the difference between the window size and the client
            ' size. For example, a form 816x639 with an 800x600 client gives FormBorderWidth 16
            ' and FormBorderWidthDiff 8.
            Dim FormBorderWidth As Integer = Me.Width - Me.ClientRectangle.Width
            Dim FormBorderHeight As Integer = Me.Height - Me.ClientRectangle.Height
            Dim FormBorderWidthDiff As Integer = FormBorderWidth \ 2
            'Assume each side gets same border width.
            Dim FormBorderHeightDiff As Integer = FormBorderHeight - FormBorderWidthDiff

            ' Copy the source buffer to the destination buffer. 
            BitBlt(destDC, 0, 0, Me.ClientRectangle.Width + FormBorderWidth, Me.ClientRectangle.Height + FormBorderHeight, srcDC, 0 - FormBorderWidthDiff, 0 - FormBorderHeightDiff, 13369376)

            ' Release both device contexts 
            mygraphics.ReleaseHdc(srcDC)
            ' GetHdc locks each Graphics until ReleaseHdc is called, so both handles are given
            ' back once the copy is done.
            g.ReleaseHdc(destDC)


        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadAboutForm()
        Dim sVersion As String = Nothing

        sVersion = GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$version")
        ' The last two characters are dropped only when the version is longer than two characters,
        ' so a value of two characters or fewer is kept whole. Len also treats Nothing as length
        ' 0.
        If Len(sVersion) > 2 Then sVersion = sVersion.Substring(0, sVersion.Length - 2)
        sVersion &= "  " & GetFieldFromPackage(TELTANORPathDataRoot & "\updates\package.txt", "$Build Date and Time")
        If sVersion.Length > 2 Then sVersion = sVersion.Substring(0, sVersion.Length - 2)

        Me.Text = "About TELTANOR/OASIS  " & ApplicationFriendlyName & "   - Build Version: " & sVersion

        StartPosition = FormStartPosition.CenterScreen

        Try
            ' Any exception in this block silently skips the remaining steps in it, but the rest
            ' of the method still runs.
            dgvUserSec.FileSaveLocation = TELTANORPathDataQCCUser & "\temp\"
            dgvFileVersion.FileSaveLocation = TELTANORPathDataQCCUser & "\temp\"
            Me.picTELTANOR.Image = GetTELTANORBitmap("bmpQSSOASISPALMS")

            GetFileInfo()

            SetupUsersecs(False)

            Password = "Noonewillmatchapasswordthatistoooolongtofit"

        Catch ex As Exception

        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default


        'Label11, lblLog1,  lblLoc1, chkLog0-9, chkLoc0-2

        If TELTANORClass.CanLog Then

            For j As Integer = 1 To 4 'Four logging Use Levels
                ' Each of the four lblLog labels that has text enables its block of ten chkLog
                ' boxes and three chkLoc boxes. For example, j=2 enables chkLog10 to chkLog19 and
                ' chkLoc3 to chkLoc5. Every named control must exist in its group box, because the
                ' string indexer returns Nothing for a missing name.
                If Not BlankStringValue(Me.GroupBox9.Controls(("lblLog" & j.ToString)).Text) Then
                    For i As Integer = 1 To 10
                        Dim lUseLevel As Integer = ((j - 1) * 20) + (i - 1)
                        Dim lShortUseLevel As Integer = ((j - 1) * 10) + (i - 1)
                        Me.GroupBox9.Controls(("chkLog" & lShortUseLevel.ToString)).Enabled = True
                    Next
                    For i As Integer = 1 To 3 'Three location logging UseLevels
                        Dim lUseLevel As Integer = ((j - 1) * 20) + (i - 1)
                        Dim lShortUseLevel As Integer = ((j - 1) * 3) + (i - 1)
                        Me.GroupBox10.Controls(("chkLoc" & lShortUseLevel.ToString)).Enabled = True
                    Next
                End If
            Next

            'Show Log All
            Me.chkLogAll0.Enabled = True
            Me.chkLogAll2.Enabled = True
            Me.chkLogAll3.Enabled = True

        End If

        ' GroupBox12 is disabled first, so it is enabled only when CanLoadTest is true.
        Me.GroupBox12.Enabled = False
        If TELTANORClass.CanLoadTest Then
            Me.GroupBox12.Enabled = True

        End If

        Dim sAccess As String
        sAccess = "  GS: R  AppID: " & AppName & "  ModuleID: " & ModuleName

        If GlobalWriteAccess = True Then
            sAccess = "  GS: W  AppID: " & AppName & "  ModuleID: " & ModuleName
        End If

        Me.lblHeading.Text = "TELTANOR/OASIS " & ApplicationFriendlyName
        Me.lblCopyright.Text = "Copyright(c) 1999 - 2012"

        Me.lblClientVersion.Text = GetClientVersionString()
        ' Mid is 1-based and returns a shorter or empty string when VersionDetail is short. The
        ' three pieces are characters 1-8, 11-17 and 30-49.
        Dim sTmp As String = " Server: " & RTrim(Mid(TELTANORNetBase.TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail, 1, 8)) & " " & RTrim(Mid(TELTANORNetBase.TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail, 11, 7)) & " " & Mid(TELTANORNetBase.TELTANORGlobal.PrimarySocketServerVersionInfo.VersionDetail, 30, 20)
        Me.lblAppVersion.Text = sTmp
        Dim sAppSvrVersions As String = String.Empty
        If TELTANORNetBase.TELTANORGlobal.AdditionalSocketsServerInfo.Count > 0 Then

            For Each pair As KeyValuePair(Of String, TELTANORNetBase.TELTANORSocketProxy.ServerVersionInfo) In TELTANORNetBase.TELTANORGlobal.AdditionalSocketsServerInfo
                sTmp = pair.Value.VersionDetail
                sTmp = " Server: " & RTrim(Mid(sTmp, 1, 8)) & " " & RTrim(Mid(sTmp, 11, 7)) & " " & Mid(sTmp, 30, 20)
                ' sTmp always starts with " Server: ", so every additional server adds one line to
                ' the tooltip text.
                If Not String.IsNullOrEmpty(sTmp) Then sAppSvrVersions &= sTmp & vbCrLf
            Next
        End If

        If Not String.IsNullOrEmpty(sAppSvrVersions) Then
            ' Removes the trailing vbCrLf after the last server line.
            sAppSvrVersions = sAppSvrVersions.Substring(0, sAppSvrVersions.Length - 2)
            Me.lnkAdditionalSockets.Enabled = True
            ToolTip1.SetToolTip(Me.lnkAdditionalSockets, sAppSvrVersions)
        Else
            Me.lnkAdditionalSockets.Enabled = False
            ToolTip1.SetToolTip(Me.lnkAdditionalSockets, "No secondary server connections for this module")
        End If
        ' The connection ID is taken from characters 25-29 of ServerVersionInfo.
        Me.lblConnectionID.Text = "Connection ID : " & Mid(TELTANORNetBase.TELTANORGlobal.ServerVersionInfo, 25, 5)
        Me.lblXDSVersion.Text = GetXDSVersionString()
        Dim sYear As String
        ' UCase makes the assembly name check case-insensitive.
        If UCase(My.Application.Info.AssemblyName).Contains("QSSCONTROLCENTER") Then

            ' Two-digit years above 49 map to the 1900s and all others to the 2000s. For example,
            ' "98" gives 1998 and "7" gives 2007, because {0:00} pads to two digits. A non-numeric
            ' year gives Val 0 and so 2000.
            If Val(TELTANORClass.UserYear) > 49 Then
                sYear = "19" & String.Format("{0:00}", Val(TELTANORClass.UserYear))
            Else
                sYear = "20" & String.Format("{0:00}", Val(TELTANORClass.UserYear))
            End If
            Me.lblUsername.Text = RTrim(TELTANORClass.UserName)
            Me.lblDistSiteYear.Text = "District: " & TELTANORClass.UserDiNo & "  Site: " & TELTANORClass.UserSite & "  Year: " & sYear & sAccess
            Me.lblServerUsername.Text = (RTrim(TELTANORClass.ServerUserName))

        Else

            If Val(TELTANORClass.UserYear) > 49 Then
                sYear = "19" & String.Format("{0:00}", Val(TELTANORClass.UserYear))
            Else
                sYear = "20" & String.Format("{0:00}", Val(TELTANORClass.UserYear))
            End If

            Me.lblUsername.Text = "Client User: " & RTrim(TELTANORClass.UserName)
            ' This branch puts the UserYear value into the label as stored, and also fills the
            ' server, port and current date labels.
            Me.lblDistSiteYear.Text = "District: " & TELTANORClass.UserDiNo & "  Site: " & TELTANORClass.UserSite & "  Year: " & TELTANORClass.UserYear & sAccess
            Me.lblServerUsername.Text = "Server User: " & RTrim(TELTANORClass.ServerUserName)
            Me.lblServerPort.Text = "Server: " & TELTANORClass.Server & "  Port: " & TELTANORClass.Port
            Me.lblDateTime.Text = "Current Date: " & Date.Now.ToShortDateString & Space(1) & Date.Now.ToLongTimeString

        End If

        Me.lblOnlyTELTANOR.Text = "Only for use by TELTANOR or clients of TELTANOR"
        Me.lblMicrosoftCopyright.Text = "Portions copyrighted by : Microsoft Corporation"
        Me.lblEULA.Text = "Copyright © Contoso Education Software 1999-2012. All Rights Reserved. This program is protected by copyright law and international treaties. Unauthorized reproduction or distribution of this program or any part or it, may result in severe criminal  and civil penalties, and will be prosecuted to the maximum extent possible."

        Me.tabAbout.SelectedIndex = 0 'Start with first page

        ShowVersionInfo()
        DisableUnfinishedPages()
    End Sub

    Private Sub DisableUnfinishedPages()

        ' The page at index 4 is removed before the one at index 3, so index 3 still points at the
        ' original fourth page. tabAbout must hold at least five pages.
        Me.tabAbout.TabPages.Remove(tabAbout.TabPages(4))
        Me.tabAbout.TabPages.Remove(tabAbout.TabPages(3))

    End Sub

End Class
