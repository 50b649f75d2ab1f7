' Stand-in for ADO (ADODB, a COM library not to be had here): an in-memory, disconnected
' recordset holding the fields appended to it and the records added to it. Only the members the
' grid calls are here.
Namespace ADODB

    Public Enum DataTypeEnum
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adCurrency = 6
        adBSTR = 8
        adBoolean = 11
        adTinyInt = 16
        adBigInt = 20
        adChar = 129
        adDBDate = 133
        adVarWChar = 202
    End Enum

    <Flags>
    Public Enum FieldAttributeEnum
        adFldUpdatable = &H4
        adFldIsNullable = &H20
    End Enum

    Public Class Recordset
        Private ReadOnly _fields As New Fields(Me)
        Friend ReadOnly Records As New List(Of Object())
        Friend Position As Integer = -1
        Private _state As Integer

        Public ReadOnly Property Fields As Fields
            Get
                Return _fields
            End Get
        End Property

        ''' <summary>0 closed, 1 open.</summary>
        Public ReadOnly Property State As Integer
            Get
                Return _state
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Records.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return Records.Count = 0 OrElse Position < 0
            End Get
        End Property

        ''' <summary>Opens the recordset on the fields appended so far; no source is read.</summary>
        Public Sub Open()
            If _state = 1 Then Throw New InvalidOperationException("The recordset is already open.")
            If _fields.Count = 0 Then Throw New InvalidOperationException("The recordset has no fields.")
            _state = 1
        End Sub

        Public Sub AddNew()
            If _state = 0 Then Throw New InvalidOperationException("The recordset is closed.")
            Dim values(_fields.Count - 1) As Object
            For i As Integer = 0 To values.Length - 1
                values(i) = DBNull.Value
            Next
            ' The record joins Records at once and becomes the current one; ADO keeps a record
            ' from AddNew pending until Update or a move to another record commits it.
            Records.Add(values)
            Position = Records.Count - 1
        End Sub

        Public Sub MoveFirst()
            If Records.Count = 0 Then Throw New InvalidOperationException("The recordset has no records.")
            Position = 0
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly _owner As Recordset
        Private ReadOnly _list As New List(Of Field)

        Friend Sub New(owner As Recordset)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        ''' <summary>A field by position or by name (names are not case-sensitive).</summary>
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    For Each f As Field In _list
                        If String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return f
                    Next
                    Throw New ArgumentException("Item cannot be found in the collection: " & CStr(Index))
                End If
                Return _list(CInt(Index))
            End Get
        End Property

        Public Sub Append(Name As String, Type As DataTypeEnum, Optional DefinedSize As Integer = 0,
                          Optional Attrib As FieldAttributeEnum = 0)
            If _owner.State <> 0 Then Throw New InvalidOperationException("Fields cannot be appended to an open recordset.")
            For Each f As Field In _list
                If String.Equals(f.Name, Name, StringComparison.OrdinalIgnoreCase) Then
                    Throw New ArgumentException("A field named " & Name & " already exists.")
                End If
            Next
            _list.Add(New Field(_owner, _list.Count, Name, Type, DefinedSize, Attrib))
        End Sub
    End Class

    Public Class Field
        Private ReadOnly _owner As Recordset
        Private ReadOnly _index As Integer
        Private ReadOnly _name As String
        Private ReadOnly _type As DataTypeEnum
        Private ReadOnly _size As Integer

        Friend Sub New(owner As Recordset, index As Integer, name As String, type As DataTypeEnum, size As Integer, attrib As FieldAttributeEnum)
            _owner = owner
            _index = index
            _name = name
            _type = type
            _size = size
            Attributes = attrib
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Type As DataTypeEnum
            Get
                Return _type
            End Get
        End Property

        Public Property Attributes As FieldAttributeEnum

        ''' <summary>The value in the current record, converted to the field's type on the way in.</summary>
        Public Property Value As Object
            Get
                Return CurrentRecord()(_index)
            End Get
            Set(value As Object)
                Dim record As Object() = CurrentRecord()
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    If (Attributes And FieldAttributeEnum.adFldIsNullable) = 0 Then
                        Throw New InvalidOperationException("Field " & _name & " does not take null values.")
                    End If
                    record(_index) = DBNull.Value
                    Return
                End If
                Select Case _type
                    Case DataTypeEnum.adBoolean : record(_index) = CBool(value)
                    Case DataTypeEnum.adTinyInt : record(_index) = CByte(value)
                    Case DataTypeEnum.adSmallInt : record(_index) = CShort(value)
                    Case DataTypeEnum.adInteger : record(_index) = CInt(value)
                    Case DataTypeEnum.adBigInt : record(_index) = CLng(value)
                    Case DataTypeEnum.adSingle : record(_index) = CSng(value)
                    Case DataTypeEnum.adDouble : record(_index) = CDbl(value)
                    Case DataTypeEnum.adCurrency : record(_index) = CDec(value)
                    Case DataTypeEnum.adDBDate : record(_index) = CDate(value)
                    Case Else
                        Dim s As String = CStr(value)
                        If _size > 0 AndAlso s.Length > _size Then
                            Throw New InvalidOperationException("The value is too long for field " & _name & ".")
                        End If
                        record(_index) = s
                End Select
            End Set
        End Property

        Private Function CurrentRecord() As Object()
            If _owner.Position < 0 OrElse _owner.Position >= _owner.Records.Count Then
                Throw New InvalidOperationException("There is no current record.")
            End If
            Return _owner.Records(_owner.Position)
        End Function
    End Class

End Namespace
