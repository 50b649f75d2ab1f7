' Shows a PDF file either inside this form, through an Adobe ActiveX viewer control placed in
' Panel1, or by starting a separate viewer program when that control is not available or not
' wanted. ShowPDFFile is the entry point. It picks the path, checks that the file starts like a
' PDF, creates the control, adds it to Panel1 under the name "AcroPDFPage" and loads the file into
' it. The menu handlers find the control again by that name in Panel1.Controls before they print
' or change pages. The flag _Adobe_Found is written by the Load handler, by ShowPDFFile, or by
' both, and it decides which path is taken.
Imports LorroZo.TELTANORNetBase.TELTANORGlobal

Friend Class frmPDFReader
    ' ===============================================================================
    '   Class: FrmPDFReader
    ' ===============================================================================
    '
    '   Class/Form for Viewing PDF Files
    '
    ' ===============================================================================
    Private AcroPDFPage As New AxAcroPDFLib.AxAcroPDF
    ''' <summary>
    ''' True when the ActiveX viewer can be created; when False, ShowPDFFile hands the file to the
    ''' external viewer or offers the download page.
    ''' </summary>
    Dim _Adobe_Found As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Creates a throwaway viewer control and reads its Handle, which forces the control to be
    ''' created; any exception there means the viewer cannot be hosted and clears the flag.
    ''' </summary>
    Private Sub frmPDFReaderData_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        SetupMenuIcons()
        Try
            Using AcroPDFPageTest As New AxAcroPDFLib.AxAcroPDF
                Dim strObject As String = AcroPDFPageTest.Handle.ToString
            End Using
            _Adobe_Found = True
        Catch ex As Exception
            _Adobe_Found = False
        End Try
    End Sub
    Private Sub frmPDFReader_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Normal Then
            ' Enforces a minimum size of 600 x 500 in the Normal state and keeps the top-left
            ' corner inside the bounds of all screens.
            If Me.Height < 500 Then Me.Height = 500
            If Me.Width < 600 Then Me.Width = 600
            ' The position is checked against the virtual screen of all monitors. A window whose
            ' Top or Left lies past those bounds is moved back to 1.
            If Me.Top < System.Windows.Forms.SystemInformation.VirtualScreen.Top Or Me.Top > System.Windows.Forms.SystemInformation.VirtualScreen.Bottom Then
                Me.Top = 1
            End If
            If Me.Left < System.Windows.Forms.SystemInformation.VirtualScreen.Left Or Me.Left > System.Windows.Forms.SystemInformation.VirtualScreen.Right Then
                Me.Left = 1
            End If
        End If
    End Sub
    Private Sub tsmClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmClose.Click
        ' ===============================================================================
        '   Procedure : tsmClose_Click
        ' ===============================================================================
        '
        '    Closes this Form.
        '
        ' ===============================================================================
        Me.Close()
    End Sub
    ''' <summary>
    ''' Does nothing if no control named "AcroPDFPage" is in Panel1; unlike the page handlers, an
    ''' exception from Print is not caught here.
    ''' </summary>
    Private Sub tsmPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmPrint.Click
        For Each pageControl As Control In Panel1.Controls
            If pageControl.Name = "AcroPDFPage" Then
                Me.AcroPDFPage = CType(pageControl, AxAcroPDFLib.AxAcroPDF)
                AcroPDFPage.Print()
            End If
        Next
    End Sub
    Private Sub tsmFirstPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmFirstPage.Click
        ' Exceptions are swallowed, so a click with no document loaded, or a failure in the
        ' control, leaves the view unchanged.
        Try
            For Each pageControl As Control In Panel1.Controls
                If pageControl.Name = "AcroPDFPage" Then
                    Me.AcroPDFPage = CType(pageControl, AxAcroPDFLib.AxAcroPDF)
                    AcroPDFPage.gotoFirstPage()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same name lookup as the other page handlers; each match in Panel1 is moved back one page.
    ''' </summary>
    Private Sub tsmPreviousPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmPreviousPage.Click
        Try
            For Each pageControl As Control In Panel1.Controls
                If pageControl.Name = "AcroPDFPage" Then
                    Me.AcroPDFPage = CType(pageControl, AxAcroPDFLib.AxAcroPDF)
                    AcroPDFPage.gotoPreviousPage()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same name lookup; each match is moved forward one page.
    ''' </summary>
    Private Sub tsmNextPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmNextPage.Click
        Try
            For Each pageControl As Control In Panel1.Controls
                If pageControl.Name = "AcroPDFPage" Then
                    Me.AcroPDFPage = CType(pageControl, AxAcroPDFLib.AxAcroPDF)
                    AcroPDFPage.gotoNextPage()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same name lookup; each match jumps to its last page.
    ''' </summary>
    Private Sub tsmLastPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmLastPage.Click
        Try
            For Each pageControl As Control In Panel1.Controls
                If pageControl.Name = "AcroPDFPage" Then
                    Me.AcroPDFPage = CType(pageControl, AxAcroPDFLib.AxAcroPDF)
                    AcroPDFPage.gotoLastPage()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only displays a fixed list of keys as text; no key is bound or handled by this form.
    ''' </summary>
    Private Sub ShowAllAdobeReaderHotKeysToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowAllAdobeReaderHotKeysToolStripMenuItem.Click
        MessageBox.Show("Home = go to First Page" & vbCrLf _
                      & "Page Up = go to Previous Page" & vbCrLf _
                      & "Page Down = go to Next Page" & vbCrLf _
                      & "End = go to Last Page" & vbCrLf _
                      & "Alt + Left Arrow = go to previous view" & vbCrLf _
                      & "Alt + Right Arrow = go to next view" & vbCrLf _
                      & "Ctrl + Shift + Page Up = first page" & vbCrLf _
                      & "Ctrl + Shift + Page Down = last page" & vbCrLf & vbCrLf _
                      & "Ctrl + Shift + F = search query" & vbCrLf _
                      & "Ctrl + G = find again" & vbCrLf _
                      & "Ctrl + Shift + G = search results" & vbCrLf & vbCrLf _
                      & "Ctrl + L = full screen" & vbCrLf _
                      & "Ctrl + M = zoom to" & vbCrLf _
                      & "Ctrl + N = go to page (insert number in box)" & vbCrLf _
                      & "Ctrl + + = zoom in" & vbCrLf _
                      & "Ctrl + - = zoom out" & vbCrLf _
                      & "Ctrl + 0 = fit in window" & vbCrLf _
                      & "Ctrl + 1 = actual size" & vbCrLf _
                      & "Ctrl + 2 = fit width" & vbCrLf _
                      & "Ctrl + 3 = fit visible" & vbCrLf & vbCrLf _
                      & "Ctrl + A = select all" & vbCrLf _
                      & "Ctrl + Shift + A = deselect all" & vbCrLf _
                      & "Ctrl + Shift + P = page setup" & vbCrLf _
                      & "Ctrl + Shift + W = search word assistant" & vbCrLf _
                      & "Ctrl + Shift + X = search select indexes" & vbCrLf _
                      & "Ctrl + Shift + + = rotate clockwise" & vbCrLf _
                      & "Ctrl + Shift + - = rotate counterclockwise" & vbCrLf _
                      & "Ctrl(+4 = reflow)" & vbCrLf _
                      & "F4 = thumbnails" & vbCrLf _
                      & "F5 = bookmarks" & vbCrLf _
                      & "F8 = hide toolbars" & vbCrLf _
                      & "F9 = hide menu bar" & vbCrLf _
                      , "Adobe Reader Hot Keys", MessageBoxButtons.OK, MessageBoxIcon.Information _
                      , MessageBoxDefaultButton.Button1, "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore", 0, Nothing, ContentAlignment.TopLeft)
    End Sub
    ''' <summary>
    ''' Passes the file to the external viewer as semicolon-separated key=value pairs. Any failure
    ''' to start it is reported to the user. ShowPDFFile calls this without nameddest, so filefromtype is sent
    ''' empty.
    ''' </summary>
    Private Sub LaunchNewPDFViewer(ByVal filename As String _
                                   , ByVal foldername As String _
                                   , Optional ByVal nameddest As String = "")

        ' For filename "a.pdf" and foldername "C:\docs" the arguments become
        ' "cmd=PDFVIEW;filefrompath=C:\docs;filefrom=a.pdf;filefromtype=", with no quoting around
        ' the values.
        Try
            System.Diagnostics.Process.Start(TELTANORPathEXE & "\TELTANORControlCenter\qssnetpdfviewer.exe", "cmd=PDFVIEW;filefrompath=" & foldername & ";filefrom=" & filename & ";filefromtype=" & nameddest)
        Catch ex As Exception
            MsgBox("Unable to start the PDF viewer." & vbCrLf & vbCrLf & ex.Message, vbOKOnly Or vbExclamation, "Open PDF File")
        End Try
    End Sub
    ''' <summary>
    ''' Shows filename from foldername. With UseNewQSSPDFViewer set, or when no Adobe viewer is
    ''' found, the file goes to the external program and the form is never shown. Otherwise the form
    ''' hosts a new viewer control.
    ''' </summary>
    Friend Sub ShowPDFFile(ByVal filename As String _
                          , ByVal foldername As String _
                          , Optional ByVal nameddest As String = "" _
                          , Optional ByVal UseNewQSSPDFViewer As Boolean = False)
        '
        ' ======================================================================
        '   Variable Dictionary (alphabetically):
        ' ======================================================================
        ' filename (String): PDF file (including path)
        ' ======================================================================
        '   CheckPDF Revisions:  14 Feb 2018, changes for Adobe PDF not downloading
        ' ================================================================================================
        '
        ' Check to see if Adobe Acrobat Reader is Installed
        Try
            ' The installation check replaces the value set by Load; if the check throws, the
            ' earlier value is kept.
            If Not UseNewQSSPDFViewer Then
                _Adobe_Found = LorroZo.GUI.Controls.QSSPDFControlServer.IsAcrobatInstalled
            End If
        Catch ex As Exception

        End Try
        ' Forces the external-viewer path whatever the installation check returned.
        If UseNewQSSPDFViewer Then _Adobe_Found = False
        If Not _Adobe_Found Then
            ' NO ADOBE Launch QSSNET PDF Viewer for Now
            Me.LaunchNewPDFViewer(filename, foldername)
            Exit Sub
        End If
        ' Check if the PDF file seems to be corrupted.
        If Not CheckGoodPDF(IO.Path.Combine(foldername, filename)) Then
            MessageBox.Show("PDF seems to have file corruption.  This may have occurred during the download.  Try downloading and opening the file again." & vbCrLf & vbCrLf, "Open PDF File", MessageBoxButtons.OK, MessageBoxIcon.Error _
                            , MessageBoxDefaultButton.Button1, "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore", 0, Nothing, ContentAlignment.TopLeft)
            Exit Sub
        End If
        ' Setup the PDF Reader contol on this form

        If _Adobe_Found Then
            Try
                ' A new control is made on every call; repeated calls add further controls named
                ' "AcroPDFPage" to Panel1, and the menu handlers act on every match.
                Me.AcroPDFPage = New AxAcroPDFLib.AxAcroPDF
            Catch ex As Exception

            End Try
            ' On the form's first showing this raises Load, which tests the control again and
            ' overwrites _Adobe_Found; the check below then uses that result.
            ShowForm(Nothing)
        End If
        System.Windows.Forms.Application.DoEvents()
        '
        If Not filename = "" AndAlso Not filename = Nothing Then
            ' Display PDF if PDF filename is given
            If Not _Adobe_Found Then
                ' Reached only when the Load test inside ShowForm failed after the installation
                ' check passed.
                Dim strMsg As String = "Unable to Locate Adobe Reader.  Adobe Reader is required to open PDF files. " & vbCrLf & vbCrLf _
                & "Would you like to go to the Adobe Reader Download site?"
                If MsgBox(strMsg, vbYesNo, "Open PDF requires Adobe Reader") = MsgBoxResult.Yes Then
                    '
                    Try
                        Dim processWB As New System.Diagnostics.Process()
                        ' GetDefaultBrowser may throw if the registry key is missing; that lands
                        ' in the Catch below and nothing is opened.
                        processWB.StartInfo.FileName = GetDefaultBrowser()
                        processWB.StartInfo.Arguments = "http://get.adobe.com/reader/"
                        processWB.Start()
                        '
                    Catch ex As Exception
                        ' do nothing
                    End Try
                    '
                End If
                Exit Sub
            End If
            ' The control is added to the panel before its name, docking and source are set; the
            ' menu handlers depend on the name "AcroPDFPage" set just after.
            Panel1.Controls.Add(AcroPDFPage)
            Me.Text = "QCC Document Reader (" + IO.Path.GetFileNameWithoutExtension(filename).ToUpper + ")"
            '
            Try
                Me.AcroPDFPage.Name = "AcroPDFPage"
                Me.AcroPDFPage.Dock = DockStyle.Fill
                ' Errors while naming or loading are ignored, but the calls after this Try are
                ' unguarded and can still throw to the caller.
                AcroPDFPage.src = IO.Path.Combine(foldername, filename)
            Catch ex As Exception
                'do nothing.
            End Try
            AcroPDFPage.gotoFirstPage()
            AcroPDFPage.setShowToolbar(True)
            Me.AcroPDFPage.Focus()
            System.Windows.Forms.Application.DoEvents()
        End If
        Me.Show()
        Me.Focus()
        System.Windows.Forms.Application.DoEvents()
        ' Setting TopMost on and straight off brings the form in front of other windows without
        ' keeping it on top.
        Me.TopMost = True
        Me.TopMost = False
        ' Keeps the left edge on screen after showing, apart from the Resize handler's own bounds
        ' check.
        If Me.Left < 1 Then Me.Left = 1
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()
        Exit Sub
        '
    End Sub
    ''' <summary>
    ''' Reads the default value of HKEY_CLASSES_ROOT\HTTP\shell\open\command, lowercases it and
    ''' strips all double quotes. If the key is absent, the resulting exception goes to the caller;
    ''' the Finally only closes the key.
    ''' </summary>
    Public Function GetDefaultBrowser() As String
        Dim browser As String = String.Empty
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Dim quote As String = """"
        Try
            key = My.Computer.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)

            'trim off quotes
            browser = key.GetValue(Nothing).ToString().ToLower().Replace(quote, String.Empty)
            ' Example: "C:\B\b.exe" -- "%1" becomes c:\b\b.exe -- %1, which does not end in exe,
            ' so it is cut after the last ".exe" to give c:\b\b.exe.
            If Not browser.EndsWith("exe") Then
                'get rid of everything after the ".exe"
                browser = browser.Substring(0, browser.LastIndexOf(".exe") + 4)
            End If

        Finally
            If key IsNot Nothing Then
                key.Close()
            End If
        End Try

        Return browser
    End Function
    ''' <summary>
    ''' Returns False if the file cannot be opened. Otherwise it joins lines from the start of the
    ''' file, without their line breaks, and returns True only if "%PDF" appears in that text.
    ''' </summary>
    Private Function CheckGoodPDF(filename As String) As Boolean
        '
        ' ===============================================================================
        '   Procedure : CheckGoodPDF
        ' ===============================================================================
        '    Read PDF file to check if it is corrupted
        ' ===============================================================================
        '   Revision History (most recent first):
        ' ===============================================================================
        '
        ' 24 Aug 2012, create subroutine
        ' ===============================================================================
        '   Start Code:
        '
        Dim strPDF As String = ""
        Dim fsPDF As IO.FileStream
        Dim srPDF As IO.StreamReader
        Try
            fsPDF = New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
        Catch ex As Exception
            Return False
        End Try
        Try
            srPDF = New IO.StreamReader(fsPDF)
        Catch ex As Exception
            Return False
        End Try

        Try
            ' Read errors end the loop silently, and the text gathered so far is still tested.
            Do While Not srPDF.EndOfStream
                strPDF += srPDF.ReadLine.ToString
                ' Reading stops once more than 50 characters are collected. A first line
                ' "%PDF-1.7" has only 8, so further lines are appended until that limit or the end
                ' of the file.
                If strPDF.Length > 50 Then Exit Do
            Loop
        Catch e As Exception
        End Try
        Try
            srPDF.Close()
        Catch e As Exception
        End Try
        '
        Try
            fsPDF.Close()
        Catch e As Exception
        End Try
        '
        If strPDF.Contains("%PDF") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs from Load, so the Print and Close items get their tooltips and images before the form
    ''' first appears.
    ''' </summary>
    Private Sub SetupMenuIcons()
        Me.tsmPrint.ToolTipText = "Print this Form"
        Me.tsmPrint.Image = GetTELTANORIcon("icoPRINTSCREEN24").ToBitmap
        Me.tsmClose.ToolTipText = "Close this Form"
        Me.tsmClose.Image = GetTELTANORIcon("icoEXITS24").ToBitmap
        '
    End Sub
    ''' <summary>
    ''' DoEvents after Show lets Load and the first paint finish before the caller continues with
    ''' the control.
    ''' </summary>
    Public Sub ShowForm(ByVal caller As Object)
        Me.Show()
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Class
