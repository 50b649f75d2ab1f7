''' <summary>
''' Lists server version details for additional sockets in a grid, with one row per entry of
''' TELTANORGlobal.AdditionalSocketsServerInfo and its key in the first column. Loading the form
''' fills the grid, and Escape or Return closes it.
''' </summary>
Public Class frmAdditionalSocketsInfo

    Private Sub frmAdditionalSocketsInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = System.Windows.Forms.Keys.Escape OrElse e.KeyCode = Windows.Forms.Keys.Return OrElse e.KeyCode = Keys.Return Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DisplayData()
        ' Any error while filling the grid is swallowed, and the grid keeps the rows added before
        ' the failure.
        Try
            With TeltanorGridNET1
                ' The grid is cleared first, so each call rebuilds the list from the current
                ' dictionary.
                .ClearGrid()
                If TELTANORNetBase.TELTANORGlobal.AdditionalSocketsServerInfo.Count > 0 Then
                    For Each pair As KeyValuePair(Of String, TELTANORNetBase.TELTANORSocketProxy.ServerVersionInfo) In TELTANORNetBase.TELTANORGlobal.AdditionalSocketsServerInfo
                        Dim VersionDetail As String = pair.Value.VersionDetail
                        ' Keeps three fixed slices joined by single spaces: characters 1 to 8 and
                        ' 11 to 17 with trailing spaces trimmed, then 30 to 49. Mid returns a
                        ' shorter or empty slice when the string is too short.
                        VersionDetail = RTrim(Mid(VersionDetail, 1, 8)) & " " & RTrim(Mid(VersionDetail, 11, 7)) & " " & Mid(VersionDetail, 30, 20)
                        If Not String.IsNullOrEmpty(VersionDetail) Then
                            .AddRow({pair.Key, VersionDetail})
                        End If

                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
     
    End Sub

    Private Sub frmAdditionalSocketsInfo_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        DisplayData()
    End Sub
End Class
