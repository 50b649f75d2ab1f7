' Declares the fields of a form that shows file names, versions and modified dates in one grid and
' program, user-security, origin and user entries in a searchable second grid, with build and
' install labels and a menu. It also holds private state for a user-security list, a bitmap and
' the active grid. Registry constants and Win32 imports support opening a registry key, reading a
' string value and closing the handle, as well as copying pixels between device contexts and
' launching files through the shell.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Mail
Imports ADODB
Imports Microsoft.Office.Interop
Imports LorroZo.GUI.Controls
Imports LorroZo.TELTANORNetBase

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAbout
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents btnLoadTest As System.Windows.Forms.Button
    Friend WithEvents lbl3DQSS As GUI.Controls.TELTANORGradientLabel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Private WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Its columns are colFileName, colVersion and colModifiedDate, one row per file.
    ''' </summary>
    Friend WithEvents dgvFileVersion As GUI.Controls.TELTANORGridNET
    Private WithEvents colFileName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents colVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents colModifiedDate As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Its columns are colProgram, colUserSec, colOrigin and colUser; tbSearchUsersec supplies the
    ''' search text.
    ''' </summary>
    Friend WithEvents dgvUserSec As GUI.Controls.TELTANORGridNET
    Friend WithEvents lblInstallTypeCaption As System.Windows.Forms.Label
    Friend WithEvents lblTELTANORDescription As System.Windows.Forms.Label
    Friend WithEvents lblBuildDateTimeCaption As System.Windows.Forms.Label
    Friend WithEvents lblBuildDateTime As System.Windows.Forms.Label
    Friend WithEvents lblInstallType As System.Windows.Forms.Label
    Friend WithEvents lnkAdditionalSockets As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tbSearchUsersec As System.Windows.Forms.TextBox
    Private WithEvents colProgram As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents colUserSec As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents colOrigin As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents colUser As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblSearchUsersec As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFAHELPOpenUsersec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFAHELPOpenMTUS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFAHELPOpenHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnListSecurity As System.Windows.Forms.Button

    ''' <summary>
    ''' Field scope keeps the bitmap alive beyond any single method call.
    ''' </summary>
    Private formImage As Bitmap

    Dim Password As String 'Declare password to use to unlock sheets

    ''' <summary>
    ''' Long is 64-bit in Visual Basic .NET, so these counters have room for large byte and
    ''' transaction totals.
    ''' </summary>
    Private gUtlbooServerResponse As Boolean
    Private gUtlBytes As Long
    Private gUtlTransactions As Long
    Private gUtlTimerStart As Long

    'For USERSEC access
    Private arrUsersec() As String

    Private FI() As typFileInfo


    ''' <summary>
    ''' Win32 registry access masks; 131072 is 0x20000 and 131135 is 0xF003F, the all-access mask.
    ''' </summary>
    Private Const READ_CONTROL As Integer = 131072
    Private Const KEY_QUERY_VALUE As Integer = 1
    Private Const KEY_SET_VALUE As Integer = 2
    Private Const KEY_CREATE_SUB_KEY As Integer = 4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = 8
    Private Const KEY_NOTIFY As Integer = 16
    Private Const KEY_CREATE_LINK As Integer = 32
    Private Const KEY_ALL_ACCESS As Integer = 131135
    ''' <summary>
    ''' 0x80000002, the predefined local-machine root, written as a signed 32-bit value so it fits
    ''' Integer.
    ''' </summary>
    Private Const HKEY_LOCAL_MACHINE As Integer = -2147483646
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const REG_SZ As Integer = 1
    Private Const REG_DWORD As Integer = 4
    ''' <summary>
    ''' Two key and value pairs: the first names a value under the shared-tools location key, the
    ''' second a PATH value under the MSINFO key.
    ''' </summary>
    Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Private Const gREGVALSYSINFOLOC As String = "MSINFO"
    Private Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
    Private Const gREGVALSYSINFO As String = "PATH"

    ''' <summary>
    ''' Keeps a reference to one grid so shared actions can target whichever grid is current.
    ''' </summary>
    Private _activeGrid As TELTANORGridNET


    ''' <summary>
    ''' Copies a rectangle of pixels from the source device context to the destination, combining
    ''' them by the raster operation dwRop.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer,
                                                 ByVal nYDest As Integer, ByVal nWidth As Integer,
                                                 ByVal nHeight As Integer, ByVal hdcSrc As IntPtr,
                                                 ByVal nXSrc As Integer, ByVal nYSrc As Integer,
                                                 ByVal dwRop As Integer) As Long

    ''' <summary>
    ''' ANSI entry point; on success it returns ERROR_SUCCESS and writes a handle to phkResult that
    ''' must later go to RegCloseKey.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32" _
        Alias "RegOpenKeyExA" _
        (ByVal hKey As Integer,
        ByVal lpSubKey As String,
        ByVal ulOptions As Integer,
         ByVal samDesired As Integer,
         ByRef phkResult As Integer) As Integer

    ''' <summary>
    ''' The caller must size lpData before the call and set lpcbData to that size; on return
    ''' lpcbData holds the bytes written, including the terminating null, and lpType holds the type,
    ''' such as REG_SZ.
    ''' </summary>
    Private Declare Function RegQueryValueEx Lib "advapi32" _
      Alias "RegQueryValueExA" (ByVal hKey As Integer,
       ByVal lpValueName As String,
       ByVal lpReserved As Integer,
        ByRef lpType As Integer,
        ByVal lpData As String,
        ByRef lpcbData As Integer) As Integer

    ''' <summary>
    ''' Releases a handle opened by RegOpenKeyEx; returns ERROR_SUCCESS on success.
    ''' </summary>
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer

    ''' <summary>
    ''' Opens lpFile with the verb lpOperation; a return value above 32 means success.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" _
       Alias "ShellExecuteA" (ByVal hWnd As Integer,
         ByVal lpOperation As String, ByVal lpFile As String,
         ByVal lpParameters As String, ByVal lpDirectory As String,
         ByVal nShowCmd As Integer) _
    As Integer


End Class
