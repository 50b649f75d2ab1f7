' Stacks controls vertically as rows inside the panel pnlPrime, keeping them in order in
' _UIControls, with _RowCount as the number of filled slots. Each AddRow places the new control
' just below the previous row. RemoveAt shifts every later row up into the slot it leaves. Both
' suspend the panel's layout while they change it, store each control's Size in its Tag, and put
' those sizes back after ResumeLayout so the resumed layout cannot change control sizes. Clear
' resets the array, the panel and the count together, and they must stay in step for the indexer
' and toString to work.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text

Namespace GUI.Controls
Public Class TELTANORControlContainer
    Private _RowCount As Integer
    Private _UIControls(0) As Control
    Private Structure LocationSize
        Public Location As Point
        Public Size As Size
        ''' <summary>
        ''' Bounds are inclusive on both edges, so a point on the right or bottom border still
        ''' counts as inside.
        ''' </summary>
        Public Function InArea(ByVal pt As Point) As Boolean
            If pt.X >= Location.X And pt.X <= Location.X + Size.Width AndAlso _
            pt.Y >= Location.Y And pt.Y <= Location.Y + Size.Height Then
                Return True
            Else : Return False
            End If
        End Function
        ''' <summary>
        ''' Checks only the vertical band, so any X within the rows' height range matches.
        ''' </summary>
        Public Function InHArea(ByVal pt As Point) As Boolean
            If pt.Y >= Location.Y And pt.Y <= Location.Y + Size.Height Then
                Return True
            Else : Return False
            End If
        End Function
    End Structure

    Private _DictSizeLoc As New Dictionary(Of Integer, LocationSize)
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        _RowCount = 0
    End Sub
    Public Overrides Function toString() As String

        Dim str As StringBuilder = New StringBuilder

        ' Returns an empty string when there are no rows yet.
        If _UIControls Is Nothing OrElse _UIControls.Length = 0 OrElse _UIControls(0) Is Nothing Then
            Return ""
        End If


        ' Each row's text is preceded by a line break, so a non-empty result starts with a
        ' newline.
        For i As Integer = 0 To _RowCount - 1
            str.AppendLine()
            str.Append(_UIControls(i).toString)
        Next

        Return str.ToString

    End Function
    Public Sub AddRow(ByVal Cont As Control)
        pnlPrime.SuspendLayout()
        pnlPrime.Controls.Add(Cont)
        ' The first row is moved 4 pixels right and down from its own location; later rows take
        ' only their Y from the row above.
        If _RowCount = 0 Then
            _UIControls(0) = Cont
            Cont.Location = New Point(Cont.Location.X + 4, Cont.Location.Y + 4)
        Else
            ' The array grows by one slot per added row, so its length tracks the row count.
            If _UIControls.Length < _RowCount + 1 Then
                'Proceso de expansion
                ReDim Preserve _UIControls(_RowCount)
            End If

            _UIControls(_RowCount) = Cont


            ' The new row goes one previous-height plus 4 pixels below the previous row's top,
            ' e.g. previous at Y=4 with height 20 gives Y=28.
            Dim PtLoc As Point = _UIControls(_RowCount - 1).Location
            PtLoc.Y += _UIControls(_RowCount - 1).Height + 4
            Cont.Location = PtLoc

        End If

        ' Every control in the panel, not just the new one, is narrowed to at most the panel width
        ' minus 30; the size is then saved into Tag, overwriting any earlier Tag value.
        For Each vc As Control In pnlPrime.Controls
            If vc IsNot Nothing Then
                If vc.Width > pnlPrime.Width - 30 Then
                    vc.Width = pnlPrime.Width - 30
                End If
                vc.Tag = vc.Size
            End If
        Next

        pnlPrime.ResumeLayout()
        For Each vc As Control In pnlPrime.Controls
            If vc IsNot Nothing Then
                ' Restores the sizes saved before ResumeLayout, so the layout pass cannot change
                ' them.
                vc.Size = CType(vc.Tag, Size)
            End If
        Next

        _RowCount += 1
    End Sub
    Public Sub AddRow(ByVal Cont As Control, ByVal Spacing As Integer)
        pnlPrime.SuspendLayout()
        pnlPrime.Controls.Add(Cont)
        If _RowCount = 0 Then
            _UIControls(0) = Cont
            Cont.Location = New Point(Cont.Location.X + 4, Cont.Location.Y + 4)
        Else
            If _UIControls.Length < _RowCount + 1 Then
                'Proceso de expansion
                ReDim Preserve _UIControls(_RowCount)
            End If

            _UIControls(_RowCount) = Cont

            ' Same placement as the one-argument overload, but the gap is Spacing instead of 4,
            ' and widths are not clamped to the panel.
            Dim PtLoc As New Point
            PtLoc = _UIControls(_RowCount - 1).Location
            ' This offset uses the height of the previous row plus Spacing, measured from
            ' the previous row's top.
            PtLoc.Y += _UIControls(_RowCount - 1).Height + Spacing
            Cont.Location = PtLoc

        End If

        For Each vc As Control In pnlPrime.Controls
            If vc IsNot Nothing Then
                vc.Tag = vc.Size
            End If
        Next

        pnlPrime.ResumeLayout()
        For Each vc As Control In pnlPrime.Controls
            If vc IsNot Nothing Then
                vc.Size = CType(vc.Tag, Size)
            End If
        Next

        _RowCount += 1
    End Sub
    Public Sub Clear()
        ' Leaves a single placeholder slot so AddRow's first-row branch can write into index 0.
        ReDim _UIControls(0)
        _UIControls(0) = New Control
        pnlPrime.Controls.Clear()
        _RowCount = 0
    End Sub
    Public Sub RemoveAt(ByVal index As Integer)
        'SE DEFAULTEA EL LAYOUT DE REACOMODO LUEGO DEL BORRADO
        If index < 0 Or index > _RowCount - 1 Then Exit Sub

        pnlPrime.SuspendLayout()
        'SE SALVA LA POSICION DEL CONTROL QUE SE VA A BORRAR ANTES DE HACERLO
        Dim PtLoc As New Point
        ' The removed row's position is kept so the next row can move into it.
        PtLoc = _UIControls(index).Location

        'SE BORRA EL CONTROL 
        pnlPrime.Controls.Remove(_UIControls(index))

        If index = _RowCount - 1 Then
            'SE BORRO FILA FINAL YA NO HAY REACOMODO (ESTA ES LA SECCION DE BORRADO)
            _RowCount -= 1
            For Each vc As Control In pnlPrime.Controls
                If vc IsNot Nothing Then
                    vc.Tag = vc.Size
                End If
            Next

            pnlPrime.ResumeLayout()
            For Each vc As Control In pnlPrime.Controls
                If vc IsNot Nothing Then
                    vc.Size = CType(vc.Tag, Size)
                End If
            Next
        Else
            'REACOMODO PORQUE NO FUE LA ULTIMA FILA LA QUE SE BORRO(COLAPSO)
            Dim PtNewLoc As Point
            ' Each later row takes the position of the row before it: with rows at Y 4, 28 and 52,
            ' removing index 0 moves them to 4 and 28.
            For i As Integer = index To _RowCount - 2
                _UIControls(i) = _UIControls(i + 1)
                PtNewLoc = _UIControls(i).Location
                _UIControls(i).Location = PtLoc
                PtLoc = PtNewLoc
            Next

            For Each vc As Control In pnlPrime.Controls
                If vc IsNot Nothing Then
                    vc.Tag = vc.Size
                End If
            Next

            pnlPrime.ResumeLayout()
            For Each vc As Control In pnlPrime.Controls
                If vc IsNot Nothing Then
                    vc.Size = CType(vc.Tag, Size)
                End If
            Next
            _RowCount -= 1
            ' Shrinks the array to the new count; this branch only runs when at least two rows
            ' existed, so at least one slot remains.
            ReDim Preserve _UIControls(_RowCount - 1)
        End If

    End Sub
    Public Property RowCount() As Integer
        Get
            Return _RowCount
        End Get
        Set(ByVal Value As Integer)
            _RowCount = Value
        End Set
    End Property
    Default Public Property ControlItem(ByVal Row As Integer) As Control
        Get
            ' A row index at or beyond the count returns Nothing, and the setter ignores such an
            ' index.
            If Row > _RowCount - 1 Then
                Return Nothing
            Else
                Return _UIControls(Row)
            End If
        End Get
        Set(ByVal Value As Control)
            If Not Row > _RowCount - 1 Then _UIControls(Row) = Value
        End Set
    End Property
    Private _MouseOffset As Integer
    Private MoveFlag As Integer
End Class

End Namespace
