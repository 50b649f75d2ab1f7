''' <summary>
''' Lists a video's time-index entries in grdTimeIndex next to its long description. Clicking an
''' entry reports its index through the TimeIndex event and then closes the form. Callers fill it
''' with SetUpTimeIndex and repeated AddTimeIndex calls, and each added row resizes the form and
''' centres it again on the primary screen.
''' </summary>
Public Class frmSelectVideo
    Public Event TimeIndex(ByVal TimeIndex As Integer)


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Starts at a third of the primary screen's height, centred on both axes.
        Me.Height = Screen.PrimaryScreen.Bounds.Height / 3
        Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)

    End Sub

    Private Sub grdTimeIndex_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTimeIndex.CellDoubleClick, grdTimeIndex.CellClick
        ' Handles both single and double clicks. Header clicks have RowIndex -1 and are ignored.
        If e.RowIndex > -1 Then
            Try
                ' Val turns a non-numeric colIdx value into 0. Any exception is swallowed, and the
                ' form then stays open.
                RaiseEvent TimeIndex(Val(grdTimeIndex.Rows(e.RowIndex).Cells("colIdx").Value))
                Me.Close()
            Catch
            End Try
        End If
    End Sub

    Public Sub SetUpTimeIndex(ByVal LongDesc As String)
        rtbVideoDescription.Text = LongDesc
    End Sub

    Public Sub AddTimeIndex(ByVal VideoIdx As String, ByVal TimeStart As String, ByVal TimeEnd As String, ByVal ShortDesc As String)
        Try
            With grdTimeIndex
                .AddRow(VideoIdx, TimeStart, TimeEnd, ShortDesc)
                .Rows(.RowCount - 1).Cells(1).ToolTipText = "Click on a video to start it playing."
                .Rows(.RowCount - 1).Cells(2).ToolTipText = "Click on a video to start it playing."
                .Rows(.RowCount - 1).Cells(3).ToolTipText = "Click on a video to start it playing."
            End With

            ' Gives 85 pixels of fixed space, the description's height, and 22 pixels per row. For
            ' example, a 100-pixel description and 5 rows give a height of 295.
            Me.Height = 85 + rtbVideoDescription.Height + grdTimeIndex.RowCount * 22
            Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
            Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Catch ex As Exception

        End Try

    End Sub
    Public Sub Setscreen()
        ' Applies the same sizing and centring as AddTimeIndex without adding a row.
        Me.Height = 85 + rtbVideoDescription.Height + grdTimeIndex.RowCount * 22
        Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
    End Sub
    Public Sub InitialSort()
        grdTimeIndex.SortByColumn(grdTimeIndex.Columns("colStartIndex").Index, SortOrder.None)
    End Sub
End Class
