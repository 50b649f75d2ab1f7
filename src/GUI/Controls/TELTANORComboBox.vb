' A ComboBox that keeps a second list of list-item wrapper objects in step with Items, and can
' place a companion label to the left of, to the right of, above or below itself in the parent's
' control collection. It can also widen itself to fit its longest item text. The Editable flag
' makes the box read-only: key presses are suppressed, the selection-change overrides put back the
' earlier selection, and the back color switches between two stored colors. GrowToFitItem records
' the original bounds once when the box widens, and the Leave handler calls RetractControl to
' restore them. The label is placed again from OnCreateControl, OnPaint, HandleCreated,
' LocationChanged, OnResize and Leave, so it follows the box.
Imports Microsoft.VisualBasic

Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports LorroZo.ConstantsAndStructures

Namespace GUI.Controls
''' <summary>
''' TELTANORComboBox refers to the most fundamental and important component of the GUI.
''' It is responsible to for the control of text and date inputs to the system being developed.
''' Another noteworthy feature of the TELTANORComboBox is that it allows the use of "grow to fit" specification
''' <br>This substitute for the ContextDropDown component in VB 6.0 which is not yet available to .NET.
''' </br>
''' </summary>
''' <remarks></remarks>

Partial Public Class TELTANORComboBox
    Inherits System.Windows.Forms.ComboBox


#Region "Public events"


#End Region

#Region "Private data member"

    Private _AutoComplete As Boolean
    Private _AutoTab As Boolean
    Private _AutoTabAtMaxLength As Boolean
    Private _Editable As Boolean
    Private _GrowCharacterSize() As Integer
    Private _GrowOnGotFocus As Boolean
    Private _GrowToFit As TELTANOREnumerations.TELTANORControlGrowToFitSpecs
    Private _IsMasterFile As Boolean
    Private _Type As TELTANOREnumerations.TELTANORComboType

    ''' <summary>
    ''' Back color shown while Editable is False. Its setter applies a new value at once, but only
    ''' if the box is already read-only.
    ''' </summary>
    Private _BackColorOnUnEditable As System.Drawing.Color

    ''' <summary>
    ''' Color that Editable = True restores. The BackColorChanged handler overwrites it with every
    ''' BackColor set while the box is editable, so a color chosen in the designer survives turning
    ''' Editable off and on.
    ''' </summary>
    Private _DefaultBackColor As Color    'Added 09/2011

    ''' <summary>
    ''' The label lives in the parent's Controls collection, not inside this control. It is created
    ''' on demand by InitializeAssociateLabel.
    ''' </summary>
    Private _AssociateLabel As TELTANORLabel
    Private _HasAssociateLabel As Boolean
    Private _AssociateLabelText As String
    Private _AssociateLabelPosition As TELTANOREnumerations.TELTANORCaptionlabelPosition
    ''' <summary>
    ''' True once the label has been added to Parent.Controls. This stops a second Add, and the flag
    ''' is reset when the label is removed or disposed.
    ''' </summary>
    Private _AssociateLabelAdded As Boolean
    Private _AssociateLabelAutoSize As Boolean
    Private _AssociateLabelHighlightOnFocus As Boolean
    Private _LastSelectedItem As Object
    Private _LastSelectedIndex As Integer
    ''' <summary>
    ''' Bounds from before the box grew. They are meaningful only while _PositionRecorded is True.
    ''' </summary>
    Private _OriginalSize As System.Drawing.Size
    Private _OriginalLocation As System.Drawing.Point
    ''' <summary>
    ''' The HasAssociateLabel value saved when a grow switched the label off, so RetractControl can
    ''' switch it back on.
    ''' </summary>
    Private _HadAssociatedlabel As Boolean
    ''' <summary>
    ''' True from the first grow in GrowToFitItem until RetractControl. While it is set, the saved
    ''' bounds are not overwritten, and in grow-over-label mode ShowAssociateLabel does nothing.
    ''' </summary>
    Private _PositionRecorded As Boolean

    'Added 04/2011
    Private _ListItemObjects As New ArrayList

    ''' <summary>
    ''' Shared by all instances and raised once per construction. Nothing lowers it, so it counts
    ''' constructions, not live controls.
    ''' </summary>
    Private Shared _InstanceCount As Long

    ''' <summary>
    ''' Taken from the counter right after the increment, so the first box built gets ID 1 and the
    ''' next gets 2.
    ''' </summary>
    Private ReadOnly _ID As Long
    Private _AssociateLabelPadding As Integer
    ''' <summary>
    ''' Set by the DropDown handler to the current selection when the box is read-only.
    ''' OnSelectedIndexChanged selects it again, so a pick from the open list does not stick.
    ''' </summary>
    Private _ItemBeRestored As Object = Nothing     ' Use to prevent unwanted change on dropdownlist
    ''' <summary>
    ''' Set by the DropDown handler when the box is read-only and nothing is selected. The next
    ''' index change is then undone by clearing the selection.
    ''' </summary>
    Private _ignoreOnSelectedIdxChanged As Boolean = False


#End Region

#Region "Constructors and initializers"

    'Use default constructor
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        'The TELTANORComboBox is editable by default.
        _Editable = True
        ' No growing until GrowToFit is set.
        _GrowToFit = TELTANOREnumerations.TELTANORControlGrowToFitSpecs.teltanorControlGrowToFitSpecsNone
        _BackColorOnUnEditable = Color.LemonChiffon
        _DefaultBackColor = Color.White
        ' No label exists at construction. The HasAssociateLabel setter creates and shows one
        ' later, once a parent is likely to exist.
        _HasAssociateLabel = False

        If _HasAssociateLabel Then
            InitializeAssociateLabel()
        End If

        _AssociateLabelAdded = False
        _PositionRecorded = False

        TELTANORComboBox._InstanceCount += 1

        ' ID is the count after the increment.
        _ID = TELTANORComboBox._InstanceCount

    End Sub

    'Initialize the user control with a specific control name
    Public Sub New(ByVal ipName As String)
        ' Chains to the default constructor so every default is set before the name is applied.
        Me.New()

        ' Any label created later takes its own name and default text from this Name.
        Me.Name = ipName
    End Sub

    'Added block 08/2011
    Protected Sub InitializeAssociateLabel()
        ' The label's name is built from this control's Name at creation time, so renaming the box
        ' afterwards does not rename the label.
        _AssociateLabel = New TELTANORLabel(Me.Name & ".Label")
        ' Back-reference so the label knows which control it belongs to.
        _AssociateLabel._AssociateControl = Me
        _AssociateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' Not yet in the parent's Controls; ShowAssociateLabel adds it the first time it runs with
        ' a parent.
        _AssociateLabelAdded = False
        ' Placeholder text, shown until AssociateLabelText is set.
        _AssociateLabelText = Me.Name & "<label>"
        _AssociateLabelHighlightOnFocus = True
        _AssociateLabelPosition = TELTANOREnumerations.TELTANORCaptionlabelPosition.teltanorLabelLeftOfCntrol
        ' Default gap in pixels between the label and the box.
        _AssociateLabelPadding = 5
    End Sub

    ''' <summary>
    ''' Gets or sets the AssociateLabelPadding.
    ''' </summary>
    ''' <value>Type of Integer</value>
    ''' <remarks></remarks>
    Public Property AssociateLabelPadding As Integer
        Get
            ' Only the parameterless ShowAssociateLabel uses this, and only for the left and right
            ' positions. The overload that takes an explicit position places the label flush
            ' against the box.
            Return _AssociateLabelPadding
        End Get
        Set(value As Integer)
            _AssociateLabelPadding = value
        End Set
    End Property

#End Region

#Region "ComboBox Object Wrapper, Variables and Functions"

    ''' <summary>
    ''' Indexes the wrapper list, not Items. The two agree by index because every add or remove goes
    ''' to both lists, and sorted adds rebuild the wrapper list from Items. The setter changes only
    ''' the wrapper list, so Items keeps its previous entry at that index.
    ''' </summary>
    Default Public Property List(ByVal ipIndex As Integer) As SharedClasses.TELTANORListItem
        Get
            Return DirectCast(_ListItemObjects(ipIndex), SharedClasses.TELTANORListItem)
        End Get
        Set(ByVal value As SharedClasses.TELTANORListItem)
            Try
                _ListItemObjects(ipIndex) = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Finds the stored wrapper with IndexOf, which compares by Equals. An item that is not in the
    ''' list gives -1, and the ArrayList indexer then throws ArgumentOutOfRangeException, which is
    ''' passed on to the caller.
    ''' </summary>
    Public Property ListItemTag(ByVal ipTELTANORListItem As SharedClasses.TELTANORListItem) As Object
        Get
            Try
                Return DirectCast(_ListItemObjects(_ListItemObjects.IndexOf(ipTELTANORListItem)), SharedClasses.TELTANORListItem).ListItemTag
            Catch ex As Exception
                Throw ex
            End Try
        End Get
        Set(ByVal value As Object)
            Try
                DirectCast(_ListItemObjects(_ListItemObjects.IndexOf(ipTELTANORListItem)), SharedClasses.TELTANORListItem).ListItemTag = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Used when the argument is not statically typed as a list item. The raw value is matched
    ''' against the stored wrappers with Equals, so a value passed earlier to AddItem is found only
    ''' if the wrapper's Equals accepts it.
    ''' </summary>
    Public Property ListItemTag(ByVal ipListItemObject As Object) As Object
        Get
            Try
                Return DirectCast(_ListItemObjects(_ListItemObjects.IndexOf(ipListItemObject)), SharedClasses.TELTANORListItem).ListItemTag
            Catch ex As Exception
                Throw ex
            End Try
        End Get
        Set(ByVal value As Object)
            Try
                DirectCast(_ListItemObjects(_ListItemObjects.IndexOf(ipListItemObject)), SharedClasses.TELTANORListItem).ListItemTag = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Index-based access to the tag. Out-of-range indexes throw from the ArrayList.
    ''' </summary>
    Public Property ListItemTag(ByVal ipIndex As Integer) As Object
        Get
            Try
                Return DirectCast(_ListItemObjects(ipIndex), SharedClasses.TELTANORListItem).ListItemTag
            Catch ex As Exception
                Throw ex
            End Try
        End Get
        Set(ByVal value As Object)
            Try
                DirectCast(_ListItemObjects(ipIndex), SharedClasses.TELTANORListItem).ListItemTag = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not resize the box. Growing happens on the next DropDown, or on Enter when
    ''' GrowOnGotFocus is True.
    ''' </summary>
    Public Property GrowToFit As TELTANOREnumerations.TELTANORControlGrowToFitSpecs
        Get
            Return _GrowToFit
        End Get
        Set(value As TELTANOREnumerations.TELTANORControlGrowToFitSpecs)
            _GrowToFit = value
        End Set
    End Property

    Public Property IsMasterFile As Boolean
        Get
            Return _IsMasterFile
        End Get
        Set(value As Boolean)
            _IsMasterFile = value
        End Set
    End Property

    ''' <summary>
    ''' When True, entering the box grows it too, not only opening the list.
    ''' </summary>
    Public Property GrowOnGotFocus As Boolean
        Get
            Return _GrowOnGotFocus
        End Get
        Set(value As Boolean)
            _GrowOnGotFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Places the label again at once so the new AutoSize setting takes effect.
    ''' </summary>
    Public Property AssociateLabelAutoSize As Boolean
        Get
            Return _AssociateLabelAutoSize
        End Get
        Set(value As Boolean)
            _AssociateLabelAutoSize = value
            If _HasAssociateLabel Then
                ShowAssociateLabel()
            End If
        End Set
    End Property

    Public Property AssociateLabelHighlightOnFocus As Boolean
        Get
            Return _AssociateLabelHighlightOnFocus
        End Get
        Set(value As Boolean)
            _AssociateLabelHighlightOnFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Pushes the text to an existing label. Every ShowAssociateLabel call also reapplies the
    ''' stored text, so the label follows this value even if it is created later.
    ''' </summary>
    Public Overloads Property AssociateLabelText As String
        Get
            Return _AssociateLabelText
        End Get
        Set(value As String)
            _AssociateLabelText = value
            If _AssociateLabel IsNot Nothing Then
                _AssociateLabel.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replacing the label here does not set its back-reference, does not add it to the parent and
    ''' does not reset _AssociateLabelAdded.
    ''' </summary>
    Public Property AssociateLabel As TELTANORLabel
        Get
            Return _AssociateLabel
        End Get
        Set(value As TELTANORLabel)
            _AssociateLabel = value
        End Set
    End Property

#Region "Editable Property"

    Public Overridable Property Editable As Boolean
        Get
            Return _Editable
        End Get
        Set(ByVal value As Boolean)
            'If value Is false then the combo box is made read-only
            _Editable = value
            ' _Editable is assigned before BackColor on purpose. When value is False, the
            ' BackColorChanged handler then sees a read-only box and does not save the read-only
            ' color as the default.
            BackColor = IIf(value, _DefaultBackColor, _BackColorOnUnEditable)
        End Set
    End Property

    Public Property BackColorOnUnEditable() As System.Drawing.Color
        Get
            Return _BackColorOnUnEditable
        End Get
        Set(ByVal value As System.Drawing.Color)
            _BackColorOnUnEditable = value

            ' While the box is editable, the new color is only stored, to be used the next time
            ' Editable becomes False.
            If Not _Editable Then
                BackColor = _BackColorOnUnEditable
            End If
        End Set
    End Property
#End Region

#Region "Associate label property"

    Public Overloads Property HasAssociateLabel As Boolean
        Get
            Return _HasAssociateLabel
        End Get
        Set(ByVal value As Boolean)
            _HasAssociateLabel = value
            ' Turning the label on creates it if needed and adds and positions it, unless it was
            ' already added.
            If value Then
                'Added block  08/2011
                If _AssociateLabel Is Nothing Then
                    InitializeAssociateLabel()
                End If

                If Not _AssociateLabelAdded Then
                    ShowAssociateLabel()
                End If
                'End of added block  08/2011
            Else
                ' Turning the label off removes it from the parent but keeps the object, so
                ' turning it on again re-adds the same label with its text and position settings.
                Try
                    If _AssociateLabel Is Nothing Then
                        _AssociateLabelAdded = False
                        ' With no label there is nothing to remove; the flag is cleared so a later
                        ' label gets added.
                        Exit Property
                    End If

                    ' With no parent there is nothing to remove, and _AssociateLabelAdded keeps
                    ' its value.
                    If Me.Parent Is Nothing Then
                        Exit Property
                    End If
                    Me.Parent.Controls.Remove(_AssociateLabel)
                    _AssociateLabelAdded = False
                Catch ex As Exception

                End Try

            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the position of the label
    ''' </summary>
    ''' <value>Should be an integer value: 0 - Left, 1 - Right, 2 - Top and 3 - Bottom</value>
    ''' <remarks></remarks>
    Public Property AssociateLabelPosition As TELTANOREnumerations.TELTANORCaptionlabelPosition
        Get
            Return _AssociateLabelPosition
        End Get
        Set(ByVal value As TELTANOREnumerations.TELTANORCaptionlabelPosition)
            ' The value is stored even when no label exists yet. Both the enum overload used here
            ' and later parameterless calls read it.
            _AssociateLabelPosition = value
            If _HasAssociateLabel AndAlso _AssociateLabel IsNot Nothing Then
                'Added block  08/2011
                Try
                    ShowAssociateLabel(value)
                Catch ex As Exception

                End Try
                'End of added block  08/2011
            End If
        End Set
    End Property
#End Region

#Region "Class Identification Section : Instance count and ID property"

    ''' <summary>
    ''' Total number of boxes constructed so far in the process.
    ''' </summary>
    Public Shared ReadOnly Property InstanceCount As Long
        Get
            Return _InstanceCount
        End Get
    End Property

    Public ReadOnly Property ID As Long
        Get
            Return _ID
        End Get
    End Property
#End Region

    ''' <summary>
    ''' True when the wrapper at this index carries a tag. Out-of-range indexes throw.
    ''' </summary>
    Public ReadOnly Property ListItemHasTag(ByVal ipIndex As Integer) As Boolean
        Get
            Return DirectCast(_ListItemObjects(ipIndex), SharedClasses.TELTANORListItem).ListItemTag IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Count of the wrapper list. It equals Items.Count as long as items are changed only through
    ''' AddItem, RemoveItem and Clear.
    ''' </summary>
    Public ReadOnly Property ListCount As Integer
        Get
            Return _ListItemObjects.Count
        End Get
    End Property

    ''' <summary>
    ''' In DropDownList style the text can only come from the list, so the answer is always True.
    ''' Otherwise FindString matches by prefix, so the text "ab" counts as in the list when an item
    ''' reads "abc".
    ''' </summary>
    Public Overloads ReadOnly Property IsTextInList As Boolean
        Get
            If DropDownStyle = ComboBoxStyle.DropDownList Then
                Return True
            End If

            If FindString(Text) = -1 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Like IsTextInList, but the whole item text must match. FindStringExact ignores case.
    ''' </summary>
    Public Overloads ReadOnly Property IsExactTextInList As Boolean
        Get
            If DropDownStyle = ComboBoxStyle.DropDownList Then
                Return True
            End If

            If FindStringExact(Text) = -1 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property


    Public Overloads ReadOnly Property HasSelection As Boolean
        Get
            ' When this condition fails, the property returns the default Boolean value, False.
            If Items.Count > 0 AndAlso SelectedIndex > -1 Then
                Return True
            End If
        End Get
    End Property

    Public Overloads ReadOnly Property HasFocus As Boolean
        Get
            ' ContainsFocus is also True when a child window of the combo box has the focus.
            Return ContainsFocus
        End Get
    End Property
#End Region

#Region "ComboBox Object Wrapper, Functions"

    ''' <summary>
    ''' Compares by ToString text, so a different object with the same text counts as contained.
    ''' Wrappers holding Nothing are skipped.
    ''' </summary>
    Public Function ContainsItem(ByVal theItem As Object) As Boolean

        If _ListItemObjects Is Nothing Then
            Return False
        End If

        If theItem Is Nothing Then
            Return False
        End If

        ' The For Each casts every entry; this works because this class only puts wrappers into
        ' the list.
        For Each objItem As SharedClasses.TELTANORListItem In _ListItemObjects
            If objItem.ListItemObject IsNot Nothing AndAlso objItem.ListItemObject.ToString = theItem.ToString Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Compares by reference identity. AddItem(TELTANORListItem) stores a new copy, so the instance
    ''' a caller passed to it is not found here.
    ''' </summary>
    Public Function ContainsItem(ByVal theItem As SharedClasses.TELTANORListItem) As Boolean

        If _ListItemObjects Is Nothing Then
            Return False
        End If

        If theItem Is Nothing Then
            Return False
        End If

        For Each objItem As SharedClasses.TELTANORListItem In _ListItemObjects
            If objItem Is theItem Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Text comparison of each stored object's ToString against the given string.
    ''' </summary>
    Public Function ContainsItem(ByVal theItem As String) As Boolean

        If _ListItemObjects Is Nothing Then
            Return False
        End If

        If theItem Is Nothing Then
            Return False
        End If

        For Each objItem As SharedClasses.TELTANORListItem In _ListItemObjects
            If objItem.ListItemObject IsNot Nothing AndAlso objItem.ListItemObject.ToString = theItem Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Compares with Is, so a boxed value-type tag never matches a separately boxed equal value. A
    ''' tag of 5 stored and a new 5 passed here give False. String tags go to the String overload
    ''' instead.
    ''' </summary>
    Public Function ContainsTag(ByVal theTag As Object) As Boolean

        If _ListItemObjects Is Nothing Then
            Return False
        End If

        If theTag Is Nothing Then
            Return False
        End If

        For Each objItem As SharedClasses.TELTANORListItem In _ListItemObjects
            If objItem.ListItemTag Is theTag Then
                Return True
            End If
        Next

        Return False

    End Function


    ''' <summary>
    ''' Compares tag text, so a stored tag of 5 matches the string "5".
    ''' </summary>
    Public Function ContainsTag(ByVal theTag As String) As Boolean

        If _ListItemObjects Is Nothing Then
            Return False
        End If

        If theTag Is Nothing Then
            Return False
        End If

        For Each objItem As SharedClasses.TELTANORListItem In _ListItemObjects
            If objItem.ListItemTag IsNot Nothing AndAlso objItem.ListItemTag.ToString = theTag Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Rebuilds the wrapper list in the current Items order. It runs after changes while Sorted is
    ''' True, because Items then inserts at the sorted position while the wrapper list only appends.
    ''' </summary>
    Private Sub SynchronizeItems()
        If Me.Items Is Nothing Then
            _ListItemObjects.Clear()
            Exit Sub
        End If

        ' An empty Items leaves the wrapper list empty too.
        If Items.Count = 0 Then
            _ListItemObjects.Clear()
            Exit Sub
        End If

        _ListItemObjects.Clear()

        ' Every entry in Items must be a TELTANORListItem; anything else added straight to Items
        ' makes this cast throw.
        For Each objItem As SharedClasses.TELTANORListItem In Items
            _ListItemObjects.Add(objItem)
        Next

    End Sub

    ''' <summary>
    ''' Wraps the value and adds it to both lists. Example: Items holds "b" and "c", and "a" is
    ''' added. With Sorted, Items puts "a" at index 0 while the wrapper list has it at index 2, and
    ''' SynchronizeItems moves it to index 0 there too.
    ''' </summary>
    Public Overloads Sub AddItem(ByVal theItem As Object)

        Dim ltmpTELTANORItem As New SharedClasses.TELTANORListItem(theItem)

        Items.Add(ltmpTELTANORItem)
        _ListItemObjects.Add(ltmpTELTANORItem)

        If Sorted Then
            SynchronizeItems()
        End If

    End Sub

    Public Overloads Sub AddItem(ByVal theItem As Object, ByVal theTag As Object)
        Dim ltmpTELTANORItem As New SharedClasses.TELTANORListItem(theItem, theTag)

        Items.Add(ltmpTELTANORItem)
        _ListItemObjects.Add(ltmpTELTANORItem)

        If Sorted Then
            SynchronizeItems()
        End If

    End Sub

    ''' <summary>
    ''' Enables to add a a string item
    ''' </summary>
    ''' <param name="theItem"></param>
    ''' <param name="theTag"></param>
    ''' <remarks></remarks>
    Public Overloads Sub AddItem(ByVal theItem As String, ByVal theTag As Object)
        Dim ltmpTELTANORItem As New SharedClasses.TELTANORListItem(theItem, theTag)

        Items.Add(ltmpTELTANORItem)
        _ListItemObjects.Add(ltmpTELTANORItem)

        If Sorted Then
            SynchronizeItems()
        End If
    End Sub
    ''' <summary>
    ''' The given wrapper is copied into a new one, so the stored instance is not the caller's.
    ''' </summary>
    Public Overloads Sub AddItem(ByVal ipTELTANORListItem As SharedClasses.TELTANORListItem)
        Dim ltmpTELTANORItem As New SharedClasses.TELTANORListItem(ipTELTANORListItem)

        Items.Add(ltmpTELTANORItem)
        _ListItemObjects.Add(ltmpTELTANORItem)

        If Sorted Then
            SynchronizeItems()
        End If

    End Sub

    Public Overloads Sub AddItem(ByVal theItem As String)
        Dim ltmpTELTANORItem As New SharedClasses.TELTANORListItem(theItem)

        Items.Add(ltmpTELTANORItem)
        _ListItemObjects.Add(ltmpTELTANORItem)

        If Sorted Then
            SynchronizeItems()
        End If

    End Sub


    ''' <summary>
    ''' Both removals match by Equals. An object found in neither list is ignored without an error.
    ''' </summary>
    Public Overloads Sub RemoveItem(ByVal ipItemObject As Object)

        Items.Remove(ipItemObject)
        _ListItemObjects.Remove(ipItemObject)

        If Sorted Then
            SynchronizeItems()
        End If

    End Sub

    ''' <summary>
    ''' One index serves both lists, which is valid only while they are in step. An out-of-range
    ''' index throws from Items before the wrapper list is touched.
    ''' </summary>
    Public Overloads Sub RemoveItem(ByVal ipIndex As Integer)

        Items.RemoveAt(ipIndex)
        _ListItemObjects.RemoveAt(ipIndex)

        If Sorted Then
            SynchronizeItems()
        End If

    End Sub

    ''' <summary>
    ''' Empties both lists together so they stay in step.
    ''' </summary>
    Public Overloads Sub Clear()

        _ListItemObjects.Clear()
        Items.Clear()

    End Sub

    ''' <summary>
    ''' Sorts the wrapper list with ArrayList.Sort, so the entries must be comparable to each other.
    ''' Items is then reloaded in that order. With Sorted set, Items reorders the entries by their
    ''' text anyway.
    ''' </summary>
    Public Sub SortItems()
        Items.Clear()

        'Sort the ListObjects
        _ListItemObjects.Sort()

        Items.AddRange(_ListItemObjects.ToArray)

    End Sub

#End Region

#Region "Show/Hide Label Section : showAssociateLabel, ShowAssociateLabel(Enum)"
    Public Sub ShowAssociateLabel()
        ' Nothing to do without a parent or a label. While the box has grown over its label, the
        ' label is left where it is so the widened box keeps covering it.
        If Me.Parent Is Nothing OrElse _AssociateLabel Is Nothing OrElse (_PositionRecorded AndAlso _GrowToFit = TELTANOREnumerations.TELTANORControlGrowToFitSpecs.teltanorControlGrowOverAssociateLabel) Then
            Exit Sub
        End If

        Try
            If Not _AssociateLabelAdded Then
                Me.Parent.Controls.Add(_AssociateLabel)
                _AssociateLabelAdded = True
            End If

            With _AssociateLabel
                .Text = _AssociateLabelText
                .AutoSize = _AssociateLabelAutoSize
                ' The cases use the numbers 0 to 3, matching left, right, above and below as
                ' listed in the AssociateLabelPosition documentation.
                Select Case _AssociateLabelPosition
                    'Left Justify
                    Case 0
                        With _AssociateLabel
                            .Top = Top
                            ' Right-aligns the label before the box with the padding gap. Example:
                            ' box Left 100, label width 60, padding 5 gives a label Left of 35.
                            .Left = Left - _AssociateLabel.Width - _AssociateLabelPadding
                            .Height = Height
                            .Visible = True
                        End With
                        'Right Justify
                    Case 1
                        With _AssociateLabel
                            .Top = Top
                            ' Example: box Left 100, Width 120, padding 5 places the label at Left
                            ' 225.
                            .Left = Left + Width + _AssociateLabelPadding
                            .Height = Height
                            .Text = _AssociateLabelText
                            .Visible = True
                        End With
                        'Above
                    Case 2
                        With _AssociateLabel
                            ' Top uses the label's height from before the next line gives it the
                            ' box's height, so the gap depends on the label's earlier height.
                            .Top = Top - _AssociateLabel.Height
                            .Left = Left
                            ' The label above or below takes the box's width.
                            .Width = Width
                            .Height = Height
                            .Visible = True
                        End With
                        'Below
                    Case 3
                        With _AssociateLabel

                            .Top = Top + Height
                            .Left = Left
                            .Width = Width
                            .Height = Height
                            .Visible = True

                        End With
                End Select
            End With

        Catch ex As Exception
            'Hide exception
        End Try
    End Sub
    ''' <summary>
    ''' Same placement as the parameterless overload but for an explicit position, with no padding,
    ''' no check on the grow state and no check for a missing label. For left placement, box Left
    ''' 100 and label width 60 give 40, flush against the box.
    ''' </summary>
    Public Sub ShowAssociateLabel(ipPosition As TELTANOREnumerations.TELTANORCaptionlabelPosition)

        If Me.Parent Is Nothing Then
            Exit Sub
        End If


        Try
            If Not _AssociateLabelAdded Then
                Me.Parent.Controls.Add(_AssociateLabel)
                _AssociateLabelAdded = True
            End If

            With _AssociateLabel
                .Text = _AssociateLabelText
                .AutoSize = _AssociateLabelAutoSize
                Select Case ipPosition
                    'Left Justify
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.teltanorLabelLeftOfCntrol
                        With _AssociateLabel
                            .Top = Top
                            .Left = Left - _AssociateLabel.Width
                            .Height = Height
                            .Visible = True
                        End With
                        'Right Justify
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.teltanorLabelRightOfCntrol
                        With _AssociateLabel
                            .Top = Top
                            .Left = Left + Width
                            .Height = Height
                            .Visible = True
                        End With
                        'Above
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.teltanorLabelAboveOfCntrol
                        With _AssociateLabel
                            .Top = Top - _AssociateLabel.Height
                            .Left = Left
                            .Width = Width
                            .Height = Height
                            .Visible = True
                        End With
                        'Below
                    Case TELTANOREnumerations.TELTANORCaptionlabelPosition.teltanorLabelBelowOfCntrol
                        With _AssociateLabel

                            .Top = Top + Height
                            .Left = Left
                            .Width = Width
                            .Height = Height
                            .Visible = True

                        End With
                End Select
            End With

        Catch ex As Exception
            'Hide exception
        End Try
    End Sub

    ''' <summary>
    ''' Only hides the label; it stays in the parent's Controls and keeps its position.
    ''' </summary>
    Public Sub HideAssociateLabel()
        If _AssociateLabel Is Nothing Then
            Exit Sub
        End If

        Try
            _AssociateLabel.Visible = False
        Catch ex As Exception
            'Hide the ex
        End Try
    End Sub

#End Region

#Region "Grow/Retract Control Section : GrowToFitItem,"


    ''' <summary>
    ''' Picks the longest item text by character count, not by pixel width, and measures it in a
    ''' font with the same name and size. It grows the box only when the measured width plus padding
    ''' exceeds the client width and the caller asks for growth.
    ''' </summary>
    Private Sub GrowToFitItem(Optional ByVal ipGrowControlSize As Boolean = False)
        If Items.Count = 0 Then
            Exit Sub
        End If

        If _GrowToFit = TELTANOREnumerations.TELTANORControlGrowToFitSpecs.teltanorControlGrowToFitSpecsNone Then
            Exit Sub
        End If
        Dim lCurrentItem As Object = New Object
        ' Starts with one character, so an item must have at least two characters to replace it.
        Dim lCurrentText As String = New String(Chr(0), 1)

        'Added block 02/10/2011  Determine longest text
        Dim lFont As New Font(MyBase.Font.Name, MyBase.Font.Size)

        ' On a tie the first longest item is kept.
        For Each lCurrentItem In Items
            If lCurrentItem.ToString.Length > lCurrentText.Length Then
                lCurrentText = lCurrentItem.ToString
            End If
        Next

        Dim lBmp As Bitmap
        Dim lGraphic As Graphics

        Dim lEstimatedDimension As SizeF
        Dim lControlRectangle As Rectangle


        ' A 1x1 bitmap only supplies a Graphics object for MeasureString.
        lBmp = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        lGraphic = System.Drawing.Graphics.FromImage(lBmp)

        lEstimatedDimension = lGraphic.MeasureString(lCurrentText, lFont)

        ' The Single width is converted to Integer, and Inflate(5, 5) adds 10 to both width and
        ' height. Example: a measured width of 150 gives 160.
        lControlRectangle = New Rectangle(Location.X, Location.Y, lEstimatedDimension.Width, Height)
        lControlRectangle.Inflate(5, 5)

        ' Continuing the example with a client width of 120: 160 > 120, so the box grows.
        If lControlRectangle.Size.Width > Me.ClientSize.Width Then
            If ipGrowControlSize Then
                ' The original bounds are recorded only once per grow cycle. Repeated drop-downs
                ' before Leave keep the bounds from before the first grow for RetractControl.
                If _PositionRecorded = False Then
                    _OriginalLocation = Me.Location
                    _OriginalSize = Me.Size
                    _PositionRecorded = True

                    'Added block 08/2011
                    If _GrowToFit = TELTANOREnumerations.TELTANORControlGrowToFitSpecs.teltanorControlGrowOverAssociateLabel Then
                        ' Moves the box left by the extra width so its right edge stays put. In
                        ' the example, Left moves 40 pixels and the client width becomes 160.
                        Me.Left = Me.Left - (lControlRectangle.Size.Width - Me.ClientSize.Width)
                        Me.ClientSize = lControlRectangle.Size
                    Else
                        'Added block 08/2011
                        _HadAssociatedlabel = HasAssociateLabel
                        HasAssociateLabel = False
                        HideAssociateLabel()
                        'End of added block 08/2011

                        Me.Left = Me.Left - (lControlRectangle.Size.Width - Me.ClientSize.Width)
                        Me.ClientSize = lControlRectangle.Size
                    End If
                    'End of added block 08/2011

                End If
                ' The drop-down list gets the measured width as well.
                Me.DropDownWidth = lEstimatedDimension.Width
                _PositionRecorded = True
            End If
        End If

        'End of added block 02/10/2011  Determine longest text

        'Dispose of the allocated variables
        lGraphic.Dispose()
        ' Releases the GDI objects created for the measurement.
        lBmp.Dispose()
        lFont.Dispose()
        'End of dispose
    End Sub

    ''' <summary>
    ''' Undoes GrowToFitItem: it restores the saved bounds and switches the label back on if the
    ''' grow switched it off.
    ''' </summary>
    Private Sub RetractControl()
        If _GrowToFit = TELTANOREnumerations.TELTANORControlGrowToFitSpecs.teltanorControlGrowOverAssociateLabel Then
            Try
                _AssociateLabel.EraseBorder()
            Catch ex As Exception

            End Try
        End If

        ' Restoring Location and Size raises LocationChanged and Resize, which place the label
        ' again. _PositionRecorded is still True at that point, so in grow-over mode the label is
        ' left alone until the Leave handler calls ShowAssociateLabel.
        Me.Location = _OriginalLocation
        Me.Size = _OriginalSize

        'Added block 08/2011
        If Not (HasAssociateLabel) AndAlso HasAssociateLabel <> _HadAssociatedlabel Then
            ' The label is switched back on only when it is off now and was on before the grow.
            HasAssociateLabel = _HadAssociatedlabel
        End If
        'End of added block 08/2011

        _PositionRecorded = False
    End Sub
#End Region

#Region "Controls OverRides"

    ''' <summary>
    ''' Places the label once the control exists, since a label turned on before the box had a
    ''' parent could not be added.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        If (_HasAssociateLabel AndAlso _AssociateLabel IsNot Nothing) Then
            ShowAssociateLabel()
        End If

    End Sub
    ''' <summary>
    ''' Places the label again on each paint so it follows the box.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If (_HasAssociateLabel AndAlso _AssociateLabel IsNot Nothing) Then
            ShowAssociateLabel()
        End If

    End Sub

    Protected Overrides Sub OnSelectedItemChanged(e As EventArgs)

        ' When the box is read-only, the base method is not called, so SelectedItemChanged
        ' handlers do not run, and any pending restore is dropped.
        If Not _Editable Then
            _ItemBeRestored = Nothing    ' If not editable, do not fire the Selected Item Changed unless the SelectedItem property is set
            Exit Sub
        End If

        ' Handlers run before the last selected item is recorded.
        MyBase.OnSelectedItemChanged(e)



        ' Use to keep track the last selected item, to restore in case the _Editable was set to false as the combo is DropDownList Style and can select other item on that style
        _LastSelectedItem = SelectedItem


    End Sub

    ''' <summary>
    ''' In case the _Editable is set as false and the combobox DropDownStyle = DropDownList, DO NOT allow user can choose other item
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)

        ' Read-only handling has three paths: restore the selection saved at DropDown, clear a
        ' pick made when nothing was selected, or otherwise raise the event normally.
        If Not Editable Then
            ' The user's pick is replaced with the saved selection, and the SelectedIndexChanged
            ' event is not raised for the pick.
            If Not _ItemBeRestored Is Nothing Then SelectedItem = _ItemBeRestored : _ItemBeRestored = Nothing : Exit Sub  ' Restore the last selected item
            ' With nothing saved and no flag set, the change did not come from an opened list, so
            ' the base method raises the event as usual.
            If Not _ignoreOnSelectedIdxChanged Then MyBase.OnSelectedIndexChanged(e) : Exit Sub
            ' The list was opened with nothing selected, so the user's pick is cleared and the
            ' flag is reset for the next drop-down.
            SelectedItem = Nothing : _ignoreOnSelectedIdxChanged = False
            Exit Sub
        End If

        MyBase.OnSelectedIndexChanged(e)

        ' A SelectedIndexChanged handler may have set Editable to False; the index then goes back
        ' to the last recorded one.
        If Not _Editable Then
            SelectedIndex = _LastSelectedIndex  ' Restore the last Selected index to the row was selected before
            Exit Sub
        End If

        ' Recorded only while editable, for use by the check above.
        _LastSelectedIndex = SelectedIndex
    End Sub


#End Region

#Region "Controls Event"

    Private Sub TELTANORComboBox_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        ' Only while editable, so the read-only color is never saved as the default.
        If _Editable Then

            Try
                'Added 09/2011    Keep track the DefaultBackColor
                _DefaultBackColor = BackColor
            Catch
            End Try
        End If

    End Sub
    Private Sub TELTANORComboBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

    End Sub
    Private Sub TELTANORComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown
        ' The enum is converted to Boolean, so any non-zero GrowToFit value grows the box on
        ' drop-down.
        If _GrowToFit Then
            GrowToFitItem(True)
        End If

        ' Not allow user changed the selection
        _ignoreOnSelectedIdxChanged = False
        If Not Editable Then
            ' Saves the current selection for OnSelectedIndexChanged to put back. If there is
            ' none, the flag asks for the user's pick to be cleared instead.
            _ItemBeRestored = SelectedItem
            _ignoreOnSelectedIdxChanged = _ItemBeRestored Is Nothing
        End If
    End Sub
    Private Sub TELTANORComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

        ' Growing on entry needs both GrowOnGotFocus and a non-zero GrowToFit.
        If _GrowOnGotFocus AndAlso _GrowToFit Then
            GrowToFitItem(True)
        End If

        ' In the hide-label grow mode the label gets no focus marking.
        If _GrowToFit <> TELTANOREnumerations.TELTANORControlGrowToFitSpecs.teltanorControlGrowHideAssociateLabel AndAlso _HasAssociateLabel Then
            _AssociateLabel.IsAssociateInFocus = True
            If _AssociateLabelHighlightOnFocus Then
                Try

                    ' The label's border rectangle is fetched before the border is drawn.
                    _AssociateLabel.GetBorderRect()
                    _AssociateLabel.DrawBorder()
                Catch ex As Exception
                    'Hide the exception. Do nothing.
                End Try
            End If
        End If
    End Sub
    Private Sub TELTANORComboBox_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        If (_HasAssociateLabel) Then
            ' Places the label when the window handle appears, in case the parent was set only
            ' after the label was turned on.
            ShowAssociateLabel()
        End If

    End Sub
    Private Sub TELTANORComboBox_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Disposing is True only while this control is being disposed.
        If _AssociateLabel IsNot Nothing AndAlso Disposing Then
            _AssociateLabelAdded = False
            ' The label belongs to the parent's control collection and is disposed together with
            ' this control, not when only its handle goes (a closed dialog, a recreated handle).
            _AssociateLabel.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' In case of the _Editable is set as false, DO NOT allow user can press the arrow to go to another item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TELTANORComboBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Not Editable Then
            ' All key presses are dropped while the box is read-only, so neither typing nor arrow
            ' keys change the item.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub TELTANORComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' The box is retracted first so _PositionRecorded is False before ShowAssociateLabel runs,
        ' which lets the label be placed again even in grow-over mode.
        If _PositionRecorded Then
            RetractControl()
        End If

        If HasAssociateLabel Then
            ShowAssociateLabel()
        End If

        If _HasAssociateLabel Then
            ' Clears the focus state and border set by the Enter handler.
            _AssociateLabel.IsAssociateInFocus = False
            If _AssociateLabelHighlightOnFocus Then
                Try
                    _AssociateLabel.EraseBorder()
                Catch ex As Exception
                    'Hide the exception. Do nothing.
                End Try
            End If
        End If
    End Sub
    Private Sub TELTANORComboBox_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If (_HasAssociateLabel) Then
            Try
                ' Moves the label along with the box.
                ShowAssociateLabel()
            Catch ex As Exception

            End Try

        End If
    End Sub
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        If _HasAssociateLabel Then
            ' The label's border rectangle is refreshed before the label is placed again for the
            ' new size.
            AssociateLabel.GetBorderRect()
            Try
                ShowAssociateLabel()
            Catch ex As Exception

            End Try
        End If
    End Sub


#End Region

End Class


End Namespace
