' Gathers the combo boxes on a form or user control whose names contain a given text. It keeps
' them in the order they were found and records each one's Tag as its source field. It also wires
' each combo's selection change to a handler that derived classes must supply. Both constructors
' build the lowercase name fragment first and then walk the control tree. That order matters
' because the walk matches names against the fragment. Item and SourceField share one index, since
' AddCombo appends to both lists together.
Option Compare Text
Namespace GUI.Controls
Public MustInherit Class clsACArray
    Inherits CollectionBase
    Private mSourceField As New ArrayList
    Private mstrAC As String
    Private mstrArr As String
    Private Const mintDel As Integer = -999


    Public MustOverride Sub ACSelChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New(ByRef Form As windows.Forms.form, ByVal strAC As String, ByVal strArr As String)
        MyBase.New()

        'create array variable name to check
        mstrAC = strAC
        ' The fragment is strAC followed by strArr, lowercased. For example, "cbo" and "Acct" give
        ' "cboacct", which a combo named "cboAcct2" matches.
        mstrArr = LCase(mstrAC & strArr)
        'add form controls
        AddFormCombos(Form.Controls)
    End Sub
    Public Sub New(ByRef UserCtl As windows.Forms.UserControl, ByVal strAC As String, ByVal strArr As String)
        MyBase.New()

        'create array variable name to check
        mstrAC = strAC
        mstrArr = LCase(mstrAC & strArr)
        'add form controls
        AddFormCombos(UserCtl.Controls)
    End Sub


    Default Public ReadOnly Property Item(ByVal index As Integer) As windows.Forms.combobox
        Get
            Return CType(Me.List.Item(index), windows.Forms.combobox)
        End Get
    End Property

    Public ReadOnly Property SourceField(ByVal index As Integer) As String
        Get
            Return mSourceField(index)
        End Get
    End Property

    Public ReadOnly Property SourceField(ByVal ctl As windows.Forms.combobox) As String
        Get
            Dim iIndex As Integer

            iIndex = List.IndexOf(ctl)
            ' A combo that is not in the collection gives index -1, which ArrayList rejects with
            ' an exception.
            Return mSourceField(iIndex)
        End Get
    End Property

    Public ReadOnly Property UBound() As Integer
        Get
            Return Me.List.Count - 1
        End Get
    End Property
    'this assumes it is located on the form
    Private Sub AddFormCombos(ByRef collCtls As windows.Forms.control.ControlCollection)
        Dim ctl As windows.Forms.control
        Dim I As Integer

        For I = 0 To collCtls.Count - 1
            ctl = collCtls.Item(I)
            If TypeOf ctl Is windows.Forms.combobox Then
                ' The fragment may appear anywhere in the name, not only at its start.
                If InStr(LCase(ctl.Name), mstrArr) > 0 Then
                    AddCombo(collCtls, (collCtls.IndexOf(ctl)))
                End If
            ElseIf TypeOf ctl Is windows.Forms.groupbox Or TypeOf ctl Is windows.Forms.panel _
        Or TypeOf ctl Is windows.Forms.tabcontrol Then
                ' Tab pages inherit from Panel, so this recursion reaches controls inside the
                ' pages of a tab control as well as nested group boxes and panels.
                AddFormCombos(ctl.Controls)
            End If
        Next I
    End Sub

    Private Sub AddCombo(ByRef collCtls As windows.Forms.control.ControlCollection, ByVal iIndex As Integer)
        List.Add(collCtls.Item(iIndex))
        ' The Tag is stored as it is, so a combo with no Tag gives an empty source field at the
        ' same index as its combo.
        mSourceField.Add(collCtls.Item(iIndex).Tag)
        ' Each combo calls the derived class's override of ACSelChangedHandler on this instance.
        AddHandler CType(collCtls.Item(iIndex), windows.Forms.combobox).SelectedIndexChanged, New System.EventHandler(AddressOf Me.ACSelChangedHandler)
    End Sub

End Class

End Namespace
