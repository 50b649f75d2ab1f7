' Gathers controls of one kind (buttons, combo boxes, check boxes, radio buttons or text boxes)
' from a form or user control into an indexed collection and routes one event of each to a single
' handler that a subclass must supply. Each constructor builds a lowercased match key from the
' prefix and array name, then walks the control tree and adds every control of the right type
' whose name contains that key. Each add puts the control into the inherited List and its Tag into
' a parallel ArrayList, so the same index reaches both. Option Compare Text makes the InStr name
' test case-insensitive.
Option Compare Text

Imports System.ComponentModel

Namespace GUI.Controls
''' <summary>
''' Abstract, so it is used only through a subclass that implements BtnClickHandler. All of its work
''' happens in the constructor, and later changes to the form are not picked up.
''' </summary>
Public MustInherit Class clsBtnArray
	Inherits CollectionBase
	
	''' <summary>
	''' Kept in step with List: entry i is the Tag of button i. A Tag that is Nothing still takes a
	''' slot, so the two lists stay aligned.
	''' </summary>
	Private mSourceField As New ArrayList() 'holds the SourceField tag assigned to each button
	
	Private mstrBtn As String 'the prefix shared by all buttons in this array
	''' <summary>
	''' After construction this is LCase(prefix &amp; array name), the substring searched for in
	''' each control name.
	''' </summary>
	Private mstrArr As String 'among other things, holds name of buttons in this array
	Private Const mintDel As Integer = -999
	

	
	''' <summary>
	''' Wired to every matched button, so sender tells which button was clicked; pass it to
	''' SourceField(ctl) to get its Tag.
	''' </summary>
	Public MustOverride Sub BtnClickHandler(ByVal sender As Object,ByVal e As System.EventArgs)
	
	 
	'REMINDER: Set the Tag property of each button
	'          as the table and field name separated by "."
	
	Public Sub New(ByRef Form As System.Windows.Forms.Form, ByVal strBtn As String, ByVal strArr As String)
		mstrBtn = strBtn
		' Example: strBtn "btn" and strArr "Nav" give "btnnav", which matches "BtnNav1",
		' "btnNavNext" and also "cmdBtnNav", because the key may appear anywhere in the name.
		mstrArr = LCase(mstrBtn & strArr)
		AddFormButtons(Form.Controls)
	End Sub
	
	Public Sub New(ByRef UserCtl As System.Windows.Forms.UserControl, ByVal strBtn As String, ByVal strArr As String)
		mstrBtn = strBtn
		mstrArr = LCase(mstrBtn & strArr)
		AddFormButtons(UserCtl.Controls)
	End Sub
	
	''' <summary>
	''' Indexes follow the order in which controls were found in the control collections, not any
	''' number in the control names. "btnNav2" can therefore be index 0.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal index As Integer) As Button
        Get
            Return CType(List.Item(index), Button)
        End Get
	End Property
	
	''' <summary>
	''' Returns -1 when nothing matched, so a loop For i = 0 To UBound then runs zero times.
	''' </summary>
	Public ReadOnly Property UBound() As Integer
        Get
            Return List.Count - 1
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal index As Integer) As String
        Get
            Return CStr(mSourceField.Item(index))
        End Get
	End Property
	
	''' <summary>
	''' The button must be a member. For any other button IndexOf gives -1, and ArrayList.Item(-1)
	''' throws ArgumentOutOfRangeException.
	''' </summary>
	Public ReadOnly Property SourceField(ByVal ctl As Button) As String
        Get
            Dim i As Integer = List.IndexOf(ctl)
            Return CStr(mSourceField.Item(i))
        End Get
	End Property
	
	''' <summary>
	''' Depth-first walk. Matching buttons at one level are added before those in a container that
	''' comes later in the same collection. A TabControl's children are TabPages, which derive from
	''' Panel, so the walk goes on into each page.
	''' </summary>
	Private Sub AddFormButtons(ByRef collCtls As System.Windows.Forms.Control.ControlCollection)
		Dim ctl As System.Windows.Forms.Control
		Dim i As Integer
		For i = 0 To collCtls.Count - 1
			ctl = collCtls.Item(i)
			If TypeOf ctl Is Button Then
				' If the prefix and array name are both empty, the key is empty. InStr then
				' returns 1 for every name, so every button is added.
				If InStr(LCase(ctl.Name), mstrArr) > 0 Then
                    Call AddButton(collCtls, collCtls.IndexOf(ctl))
                End If
			Else
				' Only GroupBox, Panel (including its subclasses) and TabControl are searched.
				' Buttons inside any other kind of container are not found.
				If TypeOf ctl Is GroupBox Or TypeOf ctl Is Panel Or TypeOf ctl Is Windows.Forms.TabControl Then
					AddFormButtons(ctl.Controls)
				End If
			End If
		Next 
	End Sub
	
	''' <summary>
	''' The control, its Tag and the handler are added together in one call. This keeps List and
	''' mSourceField the same length.
	''' </summary>
	Private Sub AddButton(ByRef collCtls As System.Windows.Forms.Control.ControlCollection, ByVal iIndex As Integer)
		List.Add(collCtls.Item(iIndex))
		mSourceField.Add(collCtls.Item(iIndex).Tag)
       ' Click is declared on Control, so no cast is needed here, unlike the combo box case.
       AddHandler collCtls.Item(iIndex).Click, AddressOf Me.BtnClickHandler
    End Sub
	
End Class
''' <summary>
''' Same pattern as the button array, applied to ComboBox and its SelectedIndexChanged event.
''' </summary>
Public MustInherit Class clsCboArray
	Inherits CollectionBase
	
	Private mSourceField As New ArrayList() 'holds the SourceField tag assigned to each combo box
	
	Private mstrCbo As String 'the prefix shared by all combo boxes in this array
	Private mstrArr As String 'among other things, holds name of combo boxes in this array
	Private Const mintDel As Integer = -999
	

	
	''' <summary>
	''' SelectedIndexChanged is raised when code sets SelectedIndex as well as when the user picks
	''' an item, so this handler also runs during programmatic loading.
	''' </summary>
	Public MustOverride Sub CboSelChangedHandler(ByVal sender As Object,ByVal e As System.EventArgs)
	
	 
	'REMINDER: Set the Tag property of each combo box
	'          as the table and field name separated by "."
	
	Public Sub New(ByRef Form As System.Windows.Forms.Form, ByVal strCbo As String, ByVal strArr As String)
		mstrCbo = strCbo
		mstrArr = LCase(mstrCbo & strArr)
		AddFormCombos(Form.Controls)
	End Sub
	
	Public Sub New(ByRef UserCtl As System.Windows.Forms.UserControl, ByVal strCbo As String, ByVal strArr As String)
		mstrCbo = strCbo
		mstrArr = LCase(mstrCbo & strArr)
		AddFormCombos(UserCtl.Controls)
	End Sub
	
	Default Public ReadOnly Property Item(ByVal index As Integer) As ComboBox
        Get
            Return CType(List.Item(index), ComboBox)
        End Get
	End Property
	
	Public ReadOnly Property UBound() As Integer
        Get
            Return List.Count - 1
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal index As Integer) As String
        Get
            Return CStr(mSourceField.Item(index))
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal ctl As ComboBox) As String
        Get
            ' Throws ArgumentOutOfRangeException for a combo box not in this collection, because
            ' IndexOf returns -1.
            Dim i As Integer = List.IndexOf(ctl)
            Return CStr(mSourceField.Item(i))
        End Get
	End Property
	
	Private Sub AddFormCombos(ByRef collCtls As System.Windows.Forms.Control.ControlCollection)
		Dim ctl As System.Windows.Forms.Control
		Dim i As Integer
		For i = 0 To collCtls.Count - 1
			ctl = collCtls.Item(i)
			If TypeOf ctl Is ComboBox Then
				' Names are matched by substring exactly as in the button array. Combo boxes found
				' inside a container come after those found before it at the outer level.
				If InStr(LCase(ctl.Name), mstrArr) > 0 Then
                    Call AddCombo(collCtls, collCtls.IndexOf(ctl))
                End If
			Else
				If TypeOf ctl Is GroupBox Or TypeOf ctl Is Panel Or TypeOf ctl Is Windows.Forms.TabControl Then
					AddFormCombos(ctl.Controls)
				End If
			End If
		Next 
	End Sub
	
	Private Sub AddCombo(ByRef collCtls As System.Windows.Forms.Control.ControlCollection, ByVal iIndex As Integer)
		List.Add(collCtls.Item(iIndex))
		mSourceField.Add(collCtls.Item(iIndex).Tag)
        ' The cast is required because SelectedIndexChanged belongs to ComboBox and not to
        ' Control.
        AddHandler CType(collCtls.Item(iIndex), ComboBox).SelectedIndexChanged, AddressOf Me.CboSelChangedHandler
	End Sub
	
End Class
''' <summary>
''' Same pattern, applied to CheckBox with the Click event.
''' </summary>
Public MustInherit Class clsChkArray
	Inherits CollectionBase
	
	Private mSourceField As New ArrayList() 'holds the SourceField tag assigned to each check box
	
	Private mstrChk As String 'the prefix shared by all check boxes in this array
	Private mstrArr As String 'among other things, holds name of check boxes in this array
	Private Const mintDel As Integer = -999
	

	
	''' <summary>
	''' Bound to Click, not CheckedChanged, so setting Checked in code does not invoke it.
	''' </summary>
	Public MustOverride Sub ChkBoxClickHandler(ByVal sender As Object,ByVal e As System.EventArgs)
	
	 
	'REMINDER: Set the Tag property of each check box
	'          as the table and field name separated by "."
	
	Public Sub New(ByRef Form As System.Windows.Forms.Form, ByVal strChk As String, ByVal strArr As String)
		mstrChk = strChk
		mstrArr = LCase(mstrChk & strArr)
		AddFormChkBoxes(Form.Controls)
	End Sub

    Public Sub New(ByRef UserCtl As System.Windows.Forms.UserControl, ByVal strChk As String, ByVal strArr As String)
		mstrChk = strChk
		mstrArr = LCase(mstrChk & strArr)
		AddFormChkBoxes(UserCtl.Controls)
	End Sub
	
	Default Public ReadOnly Property Item(ByVal index As Integer) As CheckBox
        Get
            Return CType(List.Item(index), CheckBox)
        End Get
	End Property
	
	Public ReadOnly Property UBound() As Integer
        Get
            ' Gives the same result as the other arrays, by assigning to the property name: -1
            ' when empty.
            UBound = List.Count - 1
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal index As Integer) As String
        Get
            SourceField = CStr(mSourceField.Item(index))
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal ctl As CheckBox) As String
        Get
            Dim i As Integer = List.IndexOf(ctl)
            SourceField = CStr(mSourceField.Item(i))
        End Get
	End Property
	
	Private Sub AddFormChkBoxes(ByRef collCtls As System.Windows.Forms.Control.ControlCollection)
		Dim ctl As System.Windows.Forms.Control
		Dim i As Integer
		For i = 0 To collCtls.Count - 1
			ctl = collCtls.Item(i)
			' A matched CheckBox is never searched as a container; only the three container types
			' are walked.
			If TypeOf ctl Is CheckBox Then
				If InStr(LCase(ctl.Name), mstrArr) > 0 Then
                    Call AddChkBox(collCtls, collCtls.IndexOf(ctl))
                End If
			Else
				If TypeOf ctl Is GroupBox Or TypeOf ctl Is Panel Or TypeOf ctl Is Windows.Forms.TabControl Then
					AddFormChkBoxes(ctl.Controls)
				End If
			End If
		Next 
	End Sub
	
	Private Sub AddChkBox(ByRef collCtls As System.Windows.Forms.Control.ControlCollection, ByVal iIndex As Integer)
		List.Add(collCtls.Item(iIndex))
		mSourceField.Add(collCtls.Item(iIndex).Tag)
        AddHandler collCtls.Item(iIndex).Click, AddressOf Me.ChkBoxClickHandler
    End Sub
	
End Class
''' <summary>
''' Same pattern, applied to RadioButton with the Click event.
''' </summary>
Public MustInherit Class clsRdoBtnArray
	Inherits CollectionBase
	
	Private mSourceField As New ArrayList() 'holds the SourceField tag assigned to each radio button
	
	Private mstrRdoBtn As String 'the prefix shared by all radio buttons in this array
	Private mstrArr As String 'among other things, holds name of radio buttons in this array
	Private Const mintDel As Integer = -999
	

	
	''' <summary>
	''' Sender is the radio button the user clicked. Checked changes made in code do not raise
	''' Click.
	''' </summary>
	Public MustOverride Sub RdoBtnClickHandler(ByVal sender As Object,ByVal e As System.EventArgs)
	
	 
	'REMINDER: Set the Tag property of each radio button
	'          as the table and field name separated by "."
	
	Public Sub New(ByRef Form As System.Windows.Forms.Form, ByVal strRdoBtn As String, ByVal strArr As String)
		mstrRdoBtn = strRdoBtn
		mstrArr = LCase(mstrRdoBtn & strArr)
		AddFormRdoBtns(Form.Controls)
	End Sub
	
	Public Sub New(ByRef UserCtl As System.Windows.Forms.UserControl, ByVal strRdoBtn As String, ByVal strArr As String)
		mstrRdoBtn = strRdoBtn
		mstrArr = LCase(mstrRdoBtn & strArr)
		AddFormRdoBtns(UserCtl.Controls)
	End Sub
	
	Default Public ReadOnly Property Item(ByVal index As Integer) As RadioButton
        Get
            Return CType(List.Item(index), RadioButton)
        End Get
	End Property
	
	Public ReadOnly Property UBound() As Integer
        Get
            Return List.Count - 1
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal index As Integer) As String
        Get
            Return CStr(mSourceField.Item(index))
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal ctl As RadioButton) As String
        Get
            Dim i As Integer = List.IndexOf(ctl)
            Return CStr(mSourceField.Item(i))
        End Get
	End Property
	
	Private Sub AddFormRdoBtns(ByRef collCtls As System.Windows.Forms.Control.ControlCollection)
		Dim ctl As System.Windows.Forms.Control
		Dim i As Integer
		For i = 0 To collCtls.Count - 1
			ctl = collCtls.Item(i)
			If TypeOf ctl Is RadioButton Then
				If InStr(LCase(ctl.Name), mstrArr) > 0 Then
                    Call AddRdoBtn(collCtls, collCtls.IndexOf(ctl))
                End If
			Else
				If TypeOf ctl Is GroupBox Or TypeOf ctl Is Panel Or TypeOf ctl Is Windows.Forms.TabControl Then
					AddFormRdoBtns(ctl.Controls)
				End If
			End If
		Next 
	End Sub
	
	Private Sub AddRdoBtn(ByRef collCtls As System.Windows.Forms.Control.ControlCollection, ByVal iIndex As Integer)
		' The button is added before its Tag, and both happen before the handler is attached, so
		' SourceField(sender) works as soon as a click arrives.
		List.Add(collCtls.Item(iIndex))
		mSourceField.Add(collCtls.Item(iIndex).Tag)
        AddHandler collCtls.Item(iIndex).Click, AddressOf Me.RdoBtnClickHandler
    End Sub
	
End Class
''' <summary>
''' Same pattern, applied to TextBox with two events. Unlike the others, it also exposes IndexOf and
''' a public add method.
''' </summary>
Public MustInherit Class clsTxtArray
	Inherits CollectionBase
	
	Private mSourceField As New ArrayList() 'holds the SourceField tag assigned to each text box
	
	Private mstrTxt As String 'the prefix shared by all text boxes in this array
	Private mstrArr As String 'among other things, holds name of text boxes in this array
	Private Const NoIndex As String = "n/a" 'pass this constant to represent no index in text box collection
	Private Const mintDel As Integer = -999
	

	
	''' <summary>
	''' Runs for each key typed in a matched text box. A subclass can set e.Handled to reject the
	''' character.
	''' </summary>
	Public MustOverride Sub TxtKeyPressHandler(ByVal sender As Object,ByVal e As System.Windows.Forms.KeyPressEventArgs)
	''' <summary>
	''' Runs when focus leaves a matched text box. Setting e.Cancel keeps focus in the box.
	''' </summary>
	Public MustOverride Sub TxtValidatingHandler(ByVal sender As Object,ByVal e As System.ComponentModel.CancelEventArgs)
	
	Public Sub New(ByRef Form As System.Windows.Forms.Form, ByVal strTxt As String, ByVal strArr As String)
		mstrTxt = strTxt
		' Builds the same key as mstrTxt & strArr, because mstrTxt was just set to strTxt.
		mstrArr = LCase(strTxt & strArr)
		AddFormTextBoxes(Form.Controls)
	End Sub
	
	Public Sub New(ByRef UserCtl As System.Windows.Forms.UserControl, ByVal strTxt As String, ByVal strArr As String)
		mstrTxt = strTxt
		mstrArr = LCase(strTxt & strArr)
		AddFormTextBoxes(UserCtl.Controls)
	End Sub
	
	Default Public ReadOnly Property Item(ByVal index As Integer) As TextBox
        Get
            Return CType(List.Item(index), TextBox)
        End Get
	End Property
	
	
	 ''' <summary>
	 ''' Returns -1 for a text box that is not a member. Check it before using an index with Item or
	 ''' SourceField(index).
	 ''' </summary>
	 Public ReadOnly Property IndexOf(ByVal ctl As TextBox) As Integer
        Get
            Return List.IndexOf(ctl)
        End Get
	 End Property
	
	Public ReadOnly Property UBound() As Integer
        Get
            Return List.Count - 1
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal index As Integer) As String
        Get
            Return CStr(mSourceField.Item(index))
        End Get
	End Property
	
	Public ReadOnly Property SourceField(ByVal ctl As TextBox) As String
        Get
            Dim i As Integer = List.IndexOf(ctl)
            Return CStr(mSourceField.Item(i))
        End Get
	End Property
	
	Private Sub AddFormTextBoxes(ByRef collCtls As System.Windows.Forms.Control.ControlCollection)
		Dim ctl As System.Windows.Forms.Control
		Dim i As Integer
		For i = 0 To collCtls.Count - 1
			ctl = collCtls.Item(i)
			If TypeOf ctl Is TextBox Then
				If InStr(LCase(ctl.Name), mstrArr) > 0 Then
                    Call AddTextBox(collCtls, collCtls.IndexOf(ctl))
                End If
			Else
				If TypeOf ctl Is GroupBox Or TypeOf ctl Is Panel Or TypeOf ctl Is Windows.Forms.TabControl Then
					AddFormTextBoxes(ctl.Controls)
				End If
			End If
		Next 
	End Sub
	
	''' <summary>
	''' Public, so callers can add a text box whose name does not match the key. iIndex must be a
	''' valid position in collCtls, and the box gets both handlers like the matched ones.
	''' </summary>
	Public Sub AddTextBox(ByRef collCtls As System.Windows.Forms.Control.ControlCollection, ByVal iIndex As Integer)
		List.Add(collCtls.Item(iIndex))
		mSourceField.Add(collCtls.Item(iIndex).Tag)
        AddHandler collCtls.Item(iIndex).KeyPress, AddressOf Me.TxtKeyPressHandler
        AddHandler collCtls.Item(iIndex).Validating, AddressOf Me.TxtValidatingHandler
    End Sub
	
End Class
End Namespace
