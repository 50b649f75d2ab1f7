Option Strict On
Option Explicit On 

Imports LorroZo.ConstantsAndStructures
Imports LorroZo.TELTANORNetBase
Imports System.Diagnostics
Imports System.Web


''' <summary>
''' QSSPDFReader is a TELTANOR PDF File Viewer control used to make PDF Reports.
''' </summary>
<System.Runtime.InteropServices.ProgId("QSSPDFReader_NET.QSSPDFReader")>
Public Class QSSPDFReader

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Occurs when the width of the form containing the QSSPDFReader changes.
    ''' </summary>
    Public Event FormWidthChange()

    ''' <summary>
    ''' Occurs when the left side of the form containing the QSSPDFReader changes.
    ''' </summary>
    Public Event FormLeftChange()

    ''' <summary>
    ''' Occurs when the height of the form containing the QSSPDFReader changes.
    ''' </summary>
    Public Event FormHeightChange()


    ''' <summary>
    ''' Occurs when the top of the form containing the QSSPDFReader changes.
    ''' </summary>
    Public Event FormTopChange()

    ''' <summary>
    ''' Occurs when the file save location changes inside the QSSPDFReader.
    ''' </summary>
    Public Event FileSaveLocationChange()

    ''' <summary>
    ''' Occurs when the caption on the window containing the QSSPDFReader changes.
    ''' </summary>
    Public Event CaptionChange()

    ''' <summary>
    ''' Occurs when the form containing the QSSPDFReader changes state.
    ''' </summary>
    Public Event WindowStateChange()

    Private mstrStatements() As String
    Private mlngNumOfStatements As Integer
    Private mlngTop As Integer
    Private mlngLeft As Integer
    Private mlngHeight As Integer
    Private mlngWidth As Integer
    Private mstrCaption As String
    Private mbooMaxWin As Boolean = False

    ''' <summary>
    ''' initializes a new instance of the QSSPDFReader class.
    ''' </summary>
    Public Sub New()
        ' The control starts hidden. It carries window settings for the report window rather than
        ' showing a report itself.
        MyBase.New()
        Visible = False
        ' Caption starts empty rather than Nothing, so the report window gets an empty title when
        ' no caption was set.
        mstrCaption = ""
    End Sub

    ''' <summary>
    ''' Gets or sets the left side of the form that contains the QSSPDFReader.
    ''' </summary>
    ''' <value>The left position of the form that contains the QSSPDFReader.</value>
    Public Property FormLeft As Integer
        Get
            Return mlngLeft
        End Get
        Set(ByVal Value As Integer)
            ' Each setter stores the value before raising its event, so handlers read the new
            ' value. The event fires even when the value is unchanged.
            mlngLeft = Value
            RaiseEvent FormLeftChange()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the top of the form that contains the QSSPDFReader.
    ''' </summary>
    ''' <value>The top position of the form that contains the QSSPDFReader.</value>
    Public Property FormTop As Integer
        Get
            Return mlngTop
        End Get
        Set(ByVal Value As Integer)
            mlngTop = Value
            RaiseEvent FormTopChange()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the height of the form that contains the QSSPDFReader.
    ''' </summary>
    ''' <value>The height of the form that contains the QSSPDFReader.</value>
    Public Property FormHeight As Integer
        Get
            Return mlngHeight
        End Get
        Set(ByVal Value As Integer)
            mlngHeight = Value
            RaiseEvent FormHeightChange()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the width of the form that contains the QSSPDFReader.
    ''' </summary>
    ''' <value>The width of the form that contains the QSSPDFReader.</value>
    Public Property FormWidth As Integer
        Get
            Return mlngWidth
        End Get
        Set(ByVal Value As Integer)
            mlngWidth = Value
            RaiseEvent FormWidthChange()

        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value that determines whether the form containing the QSSPDFReader is maximized.
    ''' </summary>
    ''' <value>True if the form uses a maximized size, false otherwise.  The default is false</value>
    Public Property MaximizeWindow As Boolean
        Get
            Return mbooMaxWin
        End Get
        Set(ByVal Value As Boolean)
            mbooMaxWin = Value
            RaiseEvent WindowStateChange()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the caption of the window containing the QSSPDFReader.
    ''' </summary>
    ''' <value>A String containing the caption of the window containing the QSSPDFReader.</value>
    Public Property Caption As String
        Get
            Return (mstrCaption)
        End Get
        Set(ByVal Value As String)
            mstrCaption = Value
            RaiseEvent CaptionChange()
        End Set
    End Property

    ''' <summary>
    ''' Launches the new TELTANOR PDFViewer.
    ''' </summary>
    ''' <param name="filename">The file to view.</param>
    ''' <param name="foldername">The folder where the File is stored.</param>
    ''' <param name="nameddest">An optional Named Destination.</param>
    Private Sub LaunchNewPDFViewer(filename As String, foldername As String, Optional nameddest As String = "")

        ' Any failure to start the viewer is reported to the user.
        Try
            Dim strExe As String
            Dim myProcess As Process

            strExe = TELTANORGlobal.TELTANORPathEXE + "\TELTANORControlCenter\qssnetpdfviewer.exe"

            ' Arguments are key=value pairs joined by ';' with no quoting. For folder C:\Reports,
            ' file a.pdf and no named destination this gives
            ' cmd=PDFVIEW;filefrompath=C:\Reports;filefrom=a.pdf;filefromtype= and the named
            ' destination travels under filefromtype.
            myProcess = System.Diagnostics.Process.Start(strExe, "cmd=" + "PDFVIEW" + ";filefrompath=" + foldername + ";filefrom=" + filename + ";filefromtype=" + nameddest)
            If myProcess IsNot Nothing Then myProcess.Dispose()

        Catch ex As Exception
            MsgBox("Unable to start the PDF viewer." & vbCrLf & vbCrLf & ex.Message, vbOKOnly Or vbExclamation, "Open PDF File")
        End Try


    End Sub


    ''' <summary>
    ''' Displays a PDF in the currently specified location in TELTANOR Report format.
    ''' </summary>
    ''' <param name="filename">The filename of the PDF to view.</param>
    ''' <param name="foldername">The folder that holds the PDF to be shown.</param>
    ''' <param name="UseNewQSSPDFViewer">Indicates whether the new QSSPDFViewer should be used.  Default is false.</param>
    Public Sub ShowPDFFile(ByVal filename As String, ByVal foldername As String, Optional ByVal UseNewQSSPDFViewer As Boolean = False)

        Try
            ' If the Acrobat check throws, __Adobe_Found keeps whatever value it held before this
            ' call.
            If Not UseNewQSSPDFViewer Then __Adobe_Found = GUI.Controls.QSSPDFControlServer.IsAcrobatInstalled()
        Catch ex As Exception

        End Try

        ' The check above is skipped for the new viewer, so the flag is forced to False here, and
        ' the new viewer is used whatever an earlier Acrobat result was.
        If UseNewQSSPDFViewer = True Then
            __Adobe_Found = False
        End If

        Try
            Dim frmpdf As frmPDFReader

            If __Adobe_Found Then
                frmpdf = New frmPDFReader
                frmpdf.Text = mstrCaption
                ' Bounds are set before Show so the window opens at the remembered place and size.
                ' With MaximizeWindow they become the restore bounds.
                frmpdf.Left = FormLeft
                frmpdf.Top = FormTop
                frmpdf.Height = FormHeight
                frmpdf.Width = FormWidth
                If (MaximizeWindow) Then
                    frmpdf.WindowState = FormWindowState.Maximized
                Else
                    frmpdf.WindowState = FormWindowState.Normal
                End If
                frmpdf.Show()
                frmpdf.ShowPDFFile(filename, foldername, "", False)
                ' Clearing the local reference does not close the window. A shown form stays open
                ' until the user closes it.
                frmpdf = Nothing
            Else
                'Need new QSSPDFReader
                LaunchNewPDFViewer(filename, foldername)
            End If

        Catch ex As Exception
            MsgBox("Unable to open the PDF." & vbCrLf & vbCrLf & ex.Message, vbOKOnly Or vbExclamation, "Open PDF File")
        End Try

    End Sub

End Class
