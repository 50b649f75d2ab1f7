Namespace Databases.GLDSYS
''' <summary>
''' GLD district record. Layout (167 characters): No 2, YrNo 2, AcctTitle 30, AcNoFields 2,
''' AcctclassLen 3, then 16 account field slots of FieldId 4, length 2, delimiter 1, type 1.
''' </summary>
Public Class DISTRICT
    Implements IMasterfileRetriever

    Public Const MAXFIELDS As Integer = 16
    ''' <summary>
    ''' 167 = 2 + 2 + 30 + 2 + 3 for the header plus 16 × (4 + 2 + 1 + 1) = 128 for the field slots.
    ''' </summary>
    Private Const SIZE As Integer = 167

    Public Property No() As String = ""
    Public Property YrNo() As String = ""
    Public Property AcctTitle() As String = ""
    Public Property AcNoFields() As Integer = 0
    Public Property AcctclassLen() As Integer = 0

    ''' <summary>
    ''' The slot arrays hold indexes 0 to 15; the indexed properties throw for any other index. The
    ''' string getters turn a never-set slot into "".
    ''' </summary>
    Private ReadOnly _fieldId(MAXFIELDS - 1) As String
    Private ReadOnly _fieldLen(MAXFIELDS - 1) As Integer
    Private ReadOnly _fieldDelim(MAXFIELDS - 1) As String
    Private ReadOnly _fieldType(MAXFIELDS - 1) As String

    Public Property AcFieldId(ByVal i As Integer) As String
        Get
            Return If(_fieldId(i), "")
        End Get
        Set(ByVal value As String)
            _fieldId(i) = value
        End Set
    End Property
    Public Property AcFieldLen(ByVal i As Integer) As Integer
        Get
            Return _fieldLen(i)
        End Get
        Set(ByVal value As Integer)
            _fieldLen(i) = value
        End Set
    End Property
    Public Property AcFieldDelim(ByVal i As Integer) As String
        Get
            Return If(_fieldDelim(i), "")
        End Get
        Set(ByVal value As String)
            _fieldDelim(i) = value
        End Set
    End Property
    Public Property AcFieldType(ByVal i As Integer) As String
        Get
            Return If(_fieldType(i), "")
        End Get
        Set(ByVal value As String)
            _fieldType(i) = value
        End Set
    End Property

    ''' <summary>
    ''' dataType is ignored; the size is always 167.
    ''' </summary>
    Public Shared Function GetSize(ByVal dataType As Integer) As Integer
        Return SIZE
    End Function

    Public Sub New(ByVal record As String)
        ' A Nothing record leaves the defaults: "" and 0 for the properties, and unset slots that
        ' the getters read as "".
        If record Is Nothing Then Exit Sub
        ' The reader pads the record to 167 characters, so a short record yields blanks and zeros
        ' instead of throwing; characters past 167 are never read.
        Dim r As New FixedRecordReader(record, SIZE)
        No = r.Take(2)
        YrNo = r.Take(2)
        AcctTitle = r.Take(30)
        ' TakeInt returns 0 when the trimmed text is not an integer. For example, two blanks give
        ' 0 fields.
        AcNoFields = r.TakeInt(2)
        AcctclassLen = r.TakeInt(3)
        For i As Integer = 0 To MAXFIELDS - 1
            _fieldId(i) = r.Take(4)
            _fieldLen(i) = r.TakeInt(2)
            ' The delimiter may itself be a space, so it is kept untrimmed.
            _fieldDelim(i) = r.Take(1, False)
            _fieldType(i) = r.Take(1)
        Next
    End Sub

    ''' <summary>
    ''' A new DISTRICT is parsed from the text; the instance this is called on only names the type.
    ''' A Nothing record becomes "", which gives all-blank fields instead of the defaults.
    ''' </summary>
    Public Function StringToObject(ByVal record As String, ByVal dataType As Integer) As IMasterfileRetriever Implements IMasterfileRetriever.StringToObject
        Return New DISTRICT(If(record, ""))
    End Function
End Class

''' <summary>Field master record (44 characters): FieldId 4, FieldMnemonic 10, FieldName 30.</summary>
Public Class M_FIELD_MASTER
    Implements IMasterfileRetriever

    ''' <summary>
    ''' 44 = 4 + 10 + 30.
    ''' </summary>
    Private Const SIZE As Integer = 44
    Public Property FieldId() As String = ""
    Public Property FieldMnemonic() As String = ""
    Public Property FieldName() As String = ""

    Public Sub New(ByVal record As String)
        If record Is Nothing Then Exit Sub
        Dim r As New FixedRecordReader(record, SIZE)
        FieldId = r.Take(4)
        FieldMnemonic = r.Take(10)
        FieldName = r.Take(30)
    End Sub

    Public Function StringToObject(ByVal record As String, ByVal dataType As Integer) As IMasterfileRetriever Implements IMasterfileRetriever.StringToObject
        Return New M_FIELD_MASTER(If(record, ""))
    End Function
End Class
End Namespace
