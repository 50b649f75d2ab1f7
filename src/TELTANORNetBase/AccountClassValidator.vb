' Checks account class numbers for a GL district by sending requests through a shared socket proxy
' and spinning on Application.DoEvents until a reply or timeout handler stores the outcome in a
' shared field. A district lookup supplies the record that drives the main account check and the
' AP check, and the full validation combines both results. Each request saves the socket's
' callback and swaps in _currSocketCallback, then attaches its own reply handler plus
' HandleTimeout. The handler that fires detaches them, puts the saved callback back and clears
' _IsProcessing, and that flag also serializes callers. On first use, the main and AP checks load
' the field master masterfile over XDS once and build a table that turns a field number in a
' failure reply into a field name.
#Region " Imports "

Imports LorroZo.Databases
Imports LorroZo.ConstantsAndStructures
Imports LorroZo.ConstantsAndStructures.TELTANORDataStructures

Imports TELTANORTypeInfo.CoreClasses


#End Region

Namespace TELTANORNetBase
''' <summary>
''' Every member outside the nested types is Shared, so all callers in the process share one socket
''' callback, one result field per request kind and one _IsProcessing gate.
''' </summary>
Public Class AccountClassValidator
#Region " Private Class Masterfile Names - Hides strings "

    ''' <summary>
    ''' Holds the masterfile names used as keys of _globalMasterfilesDictionary; the same text,
    ''' behind a prefix, also forms each entry's DataName.
    ''' </summary>
    Private Class MasterfileNames

        Public Shared ReadOnly FY_CONTROL As String = "FY_CONTROL"
        Public Shared ReadOnly SITE As String = "SITE"
        Public Shared ReadOnly STOCK As String = "STOCK"
        Public Shared ReadOnly STOCK_CLASS As String = "STOCK_CLASS"
        Public Shared ReadOnly STOCK_SITE As String = "STOCK_SITE"
        Public Shared ReadOnly STOCK_DESC As String = "STOCK_DESC"
        Public Shared ReadOnly STOCK_EXT As String = "STOCK_EXT"
        Public Shared ReadOnly STORES_SYSTEM As String = "STORES_SYSTEM"
        Public Shared ReadOnly WAREHOUSE As String = "WAREHOUSE"
        Public Shared ReadOnly WHOUSE_LOCATOR As String = "WHOUSE_LOCATOR"
        Public Shared ReadOnly WHOUSE_SITE As String = "WHOUSE_SITE"
        Public Shared ReadOnly ADJUSTMENT As String = "ADJUSTMENT"
        Public Shared ReadOnly M_FIELD_MASTER As String = "M_FIELD_MASTER"
        Public Shared ReadOnly VENDOR As String = "VENDOR"

        Public Shared ReadOnly STORES_ORDER As String = "STORES_ORDER"
        Public Shared ReadOnly STORES_ORDR_ITEM As String = "STORES_ORDR_ITEM"
        Public Shared ReadOnly ISSUE As String = "ISSUE"
        Public Shared ReadOnly ISSUE_ITEM As String = "ISSUE_ITEM"
        Public Shared ReadOnly CREDIT As String = "CREDIT"
        Public Shared ReadOnly PL_ITEM As String = "PL_ITEM"

        ''' <summary>
        ''' Only names in this array get a dictionary entry from InitGlobalDictionary, so a name
        ''' declared above but left out here makes GetMasterfileFromXDS return Nothing for it.
        ''' </summary>
        Shared Function GetMasterfileNames() As String()

            Return New String() {FY_CONTROL, _
                                  SITE, _
                                  STOCK, _
                                  STOCK_DESC, _
                                  STOCK_EXT, _
                                  STOCK_CLASS, _
                                  STOCK_SITE, _
                                  STORES_SYSTEM, _
                                  WAREHOUSE, _
                                  WHOUSE_LOCATOR, _
                                  WHOUSE_SITE, _
                                  ADJUSTMENT, _
                                  M_FIELD_MASTER, _
                                  VENDOR, _
                                  STORES_ORDER, _
                                  STORES_ORDR_ITEM, _
                                  ISSUE, _
                                  ISSUE_ITEM, _
                                  CREDIT, _
                                  PL_ITEM}
        End Function

    End Class

#End Region

#Region " Private class will hold M_Field_Master Records - to avoid calling multiple times "

    ''' <summary>
    ''' Load state for one masterfile: the XDS data name, sort keys, a template record for
    ''' converting raw data, the converted records, and the flags that GetMasterfileFromXDS and
    ''' _XDSCB_DoneGettingMF use to hand the load back and forth.
    ''' </summary>
    Private Class MasterfileRecords


        Public Sub New(ByVal dataName As String)

            _dataName = dataName

        End Sub

#Region " Properties "

        ''' <summary>
        ''' Template passed to QSSXDSProxy.ReturnMFAsObjectDictionary when the loaded data is
        ''' converted. It stays Nothing for WAREHOUSE and for names that UpdateSortingInfo has no
        ''' case for.
        ''' </summary>
        Public Property EmptyInstance() As IMasterfileRetriever

        'Sort Info
        Public Property SortField_1() As String
        ''' <summary>
        ''' Sort keys come in three numbered groups filled by UpdateSortingInfo, but
        ''' _XDSCB_DoneGettingMF passes only group 1 to SetupMF and uses fixed placeholders for
        ''' groups 2 and 3.
        ''' </summary>
        Public Property SortAlpha_1() As Boolean
        Public Property SortAscii_1() As Boolean = True
        Public Property SortField_2() As String
        Public Property SortAlpha_2() As Boolean
        Public Property SortAscii_2() As Boolean = True
        Public Property SortField_3() As String
        Public Property SortAlpha_3() As Boolean
        Public Property SortAscii_3() As Boolean = True

        'DataName
        Private _dataName As String
        ''' <summary>
        ''' Qualified name such as "STRSYS.STOCK" or "GLDSYS.M_FIELD_MASTER". UpdateSortingInfo
        ''' reads the second dot-separated part, so a name without a dot makes it throw.
        ''' </summary>
        Public Property DataName() As String
            Get
                Return _dataName
            End Get
            Set(ByVal value As String)
                _dataName = value
            End Set
        End Property

        Private _contentDictionary As New Dictionary(Of String, IMasterfileRetriever)
        ''' <summary>
        ''' Assigning a non-empty dictionary turns ContainsStuff on. Assigning an empty one leaves
        ''' ContainsStuff as it was, so this setter never turns it off.
        ''' </summary>
        Public Property ContentDictionary() As Dictionary(Of String, IMasterfileRetriever)
            Get
                Return _contentDictionary
            End Get
            Set(ByVal value As Dictionary(Of String, IMasterfileRetriever))
                _contentDictionary = value

                If _contentDictionary.Count > 0 Then
                    _containsStuff = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetMasterfileFromXDS sets this after ADDMF, and _XDSCB_DoneGettingMF loads the first
        ''' entry it finds with the flag set.
        ''' </summary>
        Public Property IsWaitingOnXDSResponse() As Boolean = False

        Private _containsStuff As Boolean = False
        Public Property ContainsStuff() As Boolean
            Get
                Return _containsStuff
            End Get
            Set(ByVal value As Boolean)
                _containsStuff = value
            End Set
        End Property

        ''' <summary>
        ''' When set, GetMasterfileFromXDS returns the entry at once without sending any XDS
        ''' request.
        ''' </summary>
        Public Property HasAlreadyBeenCalled() As Boolean = False
#End Region

    End Class

#End Region


#Region " Private variables "

    ''' <summary>
    ''' Two-character codes for the socket commands and the reply status. The reply handlers below
    ''' treat STR_03 as a status that carries a result and STR_04 as a not-found or failure answer.
    ''' </summary>
    Private Const STR_00 As String = "00"
    Private Const STR_01 As String = "01"
    Private Const STR_02 As String = "02"
    Private Const STR_03 As String = "03"
    Private Const STR_10 As String = "10"
    Private Const STR_04 As String = "04"
    Private Const STR_05 As String = "05"
    Private Const STR_06 As String = "06"

    Private Const STR_18 As String = "18"

    ''' <summary>
    ''' Gate for the single socket request in flight. It is set before sending and cleared only by a
    ''' reply handler or HandleTimeout. Every entry point spins while it is set, because DoEvents
    ''' can let another call start in the meantime.
    ''' </summary>
    Private Shared _IsProcessing As Boolean = False
    ''' <summary>
    ''' Serializes masterfile loads, so only one GetMasterfileFromXDS has the XDS callback swapped
    ''' at a time. _XDSCB_DoneGettingMF clears it.
    ''' </summary>
    Private Shared _XDSBusy As Boolean = False
    ''' <summary>
    ''' Spin flag for GetMasterfileFromXDS, cleared in the Finally block of _XDSCB_DoneGettingMF.
    ''' </summary>
    Private Shared _waitingForMasterFiles As Boolean = False

    ''' <summary>
    ''' Temporary XDS callback registered during a masterfile load. Its DoneGettingMF event runs
    ''' _XDSCB_DoneGettingMF.
    ''' </summary>
    Private Shared WithEvents _XDSCB As New MyXDSCallBack
#End Region

    ''' <summary>
    ''' Result of the main account check: one code from the enum plus, for AccountNotOnFileNoSuch,
    ''' the name of the field that failed.
    ''' </summary>
    Public Class AcctClassValidationInfo
        Public Enum AcctClassValidations
            AccountValid = 0
            AccountNotOnFile = -1
            AccountNotOpen = -2
            AccountPseudoCodeNotDefined = -3
            AccountNotOnFileNoSuch = -4
            AccountRestrictedFieldValueMapping = -5
            AccountErrorGettingAccountDataset = -6
            AccountUnknownError = -7
            AccountInformationUninitialized = -8
        End Enum

        ''' <summary>
        ''' InvalidFieldName starts empty, so ToString falls back to the plain not-on-file text
        ''' until a field name is resolved.
        ''' </summary>
        Public Sub New(ByVal ipInfo As AcctClassValidations)
            _info = ipInfo
            _InvalidFieldName = ""
        End Sub

        ''' <summary>
        ''' Turns the server's result text into a code. The reply handler passes "-" plus one reply
        ''' character, so "-0" gives 0 (AccountValid) and "-4" gives AccountNotOnFileNoSuch. A blank
        ''' character gives "- ", which fails to parse and becomes AccountUnknownError.
        ''' </summary>
        Public Sub Parse(ByVal str As String)
            Dim val As Integer = 0
            _info = AcctClassValidations.AccountInformationUninitialized
            ' A reply with no number at the result position is an unknown error, not a valid account.
            If Not Integer.TryParse(str, val) Then val = AcctClassValidations.AccountUnknownError
            Try
                ' CType from Integer to an enum keeps undefined numbers, so "-9" is stored as -9.
                ' IsValidAccount is then False, and ToString reports an unknown error through Case
                ' Else.
                _info = CType(val, AcctClassValidations)
            Catch ex As Exception
                _info = AcctClassValidations.AccountUnknownError
            End Try
        End Sub

        Public ReadOnly Property IsValidAccount() As Boolean
            Get
                Return (_info = AcctClassValidations.AccountValid)
            End Get
        End Property

        Private _InvalidFieldName As String
        Public Property InvalidFieldName() As String
            Get
                Return _InvalidFieldName
            End Get
            Set(ByVal value As String)
                _InvalidFieldName = value
            End Set
        End Property


        Private _info As AcctClassValidations
        Public ReadOnly Property Info() As AcctClassValidations
            Get
                Return _info
            End Get
        End Property

        Public Overrides Function ToString() As String
            Dim msg As String = "Unknown error in account validation"
            Select Case _info
                Case AcctClassValidations.AccountValid
                    msg = "Account is Valid"
                Case AcctClassValidations.AccountErrorGettingAccountDataset
                    msg = "Error getting Account Dataset"
                Case AcctClassValidations.AccountInformationUninitialized
                    msg = "Information uninitialized"
                Case AcctClassValidations.AccountNotOnFile
                    msg = "Account not on file"
                Case AcctClassValidations.AccountNotOnFileNoSuch
                    ' When no field name was resolved, the NoSuch code reads the same as
                    ' AccountNotOnFile.
                    If Me._InvalidFieldName = "" Then
                        msg = "Account not on file"
                    Else
                        msg = "Account not on file: no such " & Me._InvalidFieldName
                    End If
                Case AcctClassValidations.AccountNotOpen
                    msg = "Account not open"
                Case AcctClassValidations.AccountPseudoCodeNotDefined
                    msg = "Account pseudocode not defined"
                Case AcctClassValidations.AccountRestrictedFieldValueMapping
                    msg = "Account has restricted field value mapping"
                Case AcctClassValidations.AccountUnknownError
                    msg = "Unknown error in account validation"
                Case Else
                    msg = "Unknown error in account validation"
            End Select
            Return msg
        End Function
    End Class

    ''' <summary>
    ''' Result of the AP check: a valid flag plus the server's error text.
    ''' </summary>
    Public Class AdditionalAcctClassValidationInfo

        ''' <summary>
        ''' Hidden so that every instance is built with a message and a flag.
        ''' </summary>
        Private Sub New()

        End Sub
        Public Overrides Function ToString() As String
            Return Me.ErrorMessage
        End Function

        Public Sub New(ByVal errMsg As String, ByVal ok As Boolean)
            Me.ErrorMessage = errMsg
            Me.IsValidAccount = ok
        End Sub

        Public Property ErrorMessage() As String = Nothing
        Public Property IsValidAccount() As Boolean = False
    End Class

    ''' <summary>
    ''' Builds the fixed-width request text for the AP check from the district, year, record type
    ''' and the account number as typed.
    ''' </summary>
    Public Class AdditionalAcctClassValidationRequestBuffer

        Public Shared ReadOnly SIZE As Integer = 56
        Public Sub New(ByVal dist As String, _
                       ByVal ipYear As String, _
                       ByVal _recordType As String, _
                       ByVal unformattedAcctNo As String)
            Me._district = dist
            Me._year = ipYear
            Me._APRecordType = _recordType
            Me._UnformattedAcctClassNumber = unformattedAcctNo
        End Sub

        Private Sub New()
            'Prevent instantiation with no parameters
        End Sub

        Public Overrides Function ToString() As String
            Dim buffer As New System.Text.StringBuilder(SIZE)
            With buffer
                ' Layout: district and year in 2 characters each with '0' fill, record type in 2
                ' characters and account number in 50 with space fill, then one flag character.
                .Append(CoreRoutines.GetFixedLengthString(Me.District, 2, "0"c, False))
                .Append(CoreRoutines.GetFixedLengthString(Me.Year, 2, "0"c, False))
                .Append(CoreRoutines.GetFixedLengthString(Me.APRecordType, 2, " "c, True))
                .Append(CoreRoutines.GetFixedLengthString(Me.UnformattedAcctClassNumber, 50, " "c, True))
                ' The flag is "A" only for record type "EP", compared against the unpadded
                ' property, and a space otherwise.
                If APRecordType = "EP" Then
                    .Append("A")
                Else
                    .Append(" ")
                End If
            End With
            Return buffer.ToString
        End Function

        Private _APRecordType As String
        ReadOnly Property APRecordType() As String
            Get
                Return _APRecordType
            End Get
        End Property

        Private _district As String
        ReadOnly Property District() As String
            Get
                Return _district
            End Get
        End Property

        Private _UnformattedAcctClassNumber As String
        ReadOnly Property UnformattedAcctClassNumber() As String
            Get
                Return _UnformattedAcctClassNumber
            End Get
        End Property

        Private _year As String
        ReadOnly Property Year() As String
            Get
                Return _year
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Pairs the main check with the AP check. The account counts as valid only when both parts are
    ''' present and both pass.
    ''' </summary>
    Public Class AccountClassFullValidationInfo

        Private _validationInfo As AcctClassValidationInfo
        Private _additionalValidationInfo As AdditionalAcctClassValidationInfo

        ReadOnly Property IsValidAccount() As Boolean
            Get
                If Me.ValidationInfo Is Nothing Then Return False
                If Me.AdditionalValidationInfo Is Nothing Then Return False
                Return (Me.ValidationInfo.IsValidAccount AndAlso Me.AdditionalValidationInfo.IsValidAccount)
            End Get
        End Property

        Property AdditionalValidationInfo() As AdditionalAcctClassValidationInfo
            Get
                Return _additionalValidationInfo
            End Get
            Set(ByVal value As AdditionalAcctClassValidationInfo)
                _additionalValidationInfo = value
            End Set
        End Property

        Property ValidationInfo() As AcctClassValidationInfo
            Get
                Return _validationInfo
            End Get
            Set(ByVal value As AcctClassValidationInfo)
                _validationInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing for a valid account, the main check's text when that check failed, and
        ''' otherwise the AP message. An exception from a needed part being Nothing is swallowed and
        ''' also yields Nothing, so callers must test IsValidAccount rather than the text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim issue As String = Nothing
            Try
                If IsValidAccount Then
                    Return Nothing
                End If
                If Me.ValidationInfo.IsValidAccount Then
                    issue = Me.AdditionalValidationInfo.ErrorMessage
                Else
                    issue = Me.ValidationInfo.ToString
                End If
            Catch initEx As Exception
                'Do nothing
            End Try
            Return issue
        End Function
    End Class

    ''' <summary>
    ''' District record that InitializeFieldMasterDataTable uses to list the account's field ids. It
    ''' must be set before PerformInitialization runs, and both check methods set it first.
    ''' </summary>
    Public Shared Property CurrGLDSYSDistrict() As IMasterfileRetriever
        Get
            Return _currGLDSYSDistrict
        End Get
        Set(ByVal value As IMasterfileRetriever)
            _currGLDSYSDistrict = value
        End Set
    End Property
    Private Shared _currGLDSYSDistrict As IMasterfileRetriever

    ''' <summary>
    ''' Socket of the request in flight; the reply handlers and HandleTimeout restore its callback
    ''' through this property.
    ''' </summary>
    Public Shared Property CurrSocket() As TELTANORSocketProxy
        Get
            Return _currSocket
        End Get
        Set(ByVal value As TELTANORSocketProxy)
            _currSocket = value
        End Set
    End Property
    Private Shared _currSocket As TELTANORSocketProxy

    Public Shared Property CurrSocketCallback() As MySocketCallBack
        Get
            Return _currSocketCallback
        End Get
        Set(ByVal value As MySocketCallBack)
            _currSocketCallback = value
        End Set

    End Property
    ''' <summary>
    ''' The one callback object shared by every request. Each request sets caching, resets its
    ''' records and attaches its own handlers before sending.
    ''' </summary>
    Private Shared _currSocketCallback As New MySocketCallBack

    ''' <summary>
    ''' Runs when XDS finishes a requested load. It takes the first dictionary entry waiting on XDS,
    ''' has QSSXDSProxy.SetupMF fill a raw dictionary for it, converts that with the entry's
    ''' EmptyInstance and stores the result. The Finally block always puts the saved XDS callback
    ''' back and clears the busy and waiting flags, which releases GetMasterfileFromXDS even when
    ''' loading throws.
    ''' </summary>
    Private Shared Sub _XDSCB_DoneGettingMF(ByVal sender As Object) Handles _XDSCB.DoneGettingMF
        Dim dictLocal As New Dictionary(Of String, Object)
        Dim refMFRecords As MasterfileRecords = Nothing
        Try

            For Each kvp As KeyValuePair(Of String, MasterfileRecords) In _globalMasterfilesDictionary
                refMFRecords = kvp.Value
                If refMFRecords.IsWaitingOnXDSResponse Then
                    ' The key passed to SetupMF is the dictionary key with "1" appended, for
                    ' example "M_FIELD_MASTER1".
                    Dim tempString As String = kvp.Key & "1"

                    dictLocal.Clear()
                    QSSXDSProxy.SetupMF(refMFRecords.DataName, _
                                        tempString, _
                                        dictLocal, _
                                        refMFRecords.SortField_1, _
                                        refMFRecords.SortAlpha_1.ToString, _
                                        refMFRecords.SortAscii_1.ToString, _
                                        "NO VALUE!", "Yes", "Yes", _
                                        "NO VALUE!", "Yes", "Yes", _
                                        "NO VALUE!", _
                                        "")
                    ' This assignment goes through the ContentDictionary setter, so a non-empty
                    ' load turns ContainsStuff on.
                    refMFRecords.ContentDictionary = _
                        QSSXDSProxy.ReturnMFAsObjectDictionary(dictLocal, _
                                                               refMFRecords.EmptyInstance, _
                                                               CurrSocket.ServerDataType)
                    ' Only one waiting entry is served per event, matching the single ADDMF that
                    ' each GetMasterfileFromXDS call makes.
                    Exit For
                End If
            Next

        Catch ex As Exception

        Finally
            TELTANORGlobal.RegisterXDSCallBack(OrigXDSCallback)
            ' These flags are set on _fieldMasterRecs, which is its own instance and not the entry
            ' taken from _globalMasterfilesDictionary.
            _fieldMasterRecs.HasAlreadyBeenCalled = True
            _fieldMasterRecs.IsWaitingOnXDSResponse = False
            _XDSBusy = False
            _waitingForMasterFiles = False
        End Try
    End Sub

    ''' <summary>
    ''' Maps each masterfile name to its load state; InitGlobalDictionary fills it.
    ''' </summary>
    Private Shared _globalMasterfilesDictionary As New Dictionary(Of String, MasterfileRecords)

    Friend Shared _dsMasterFiles As New DataSet("MasterFiles")
    ''' <summary>
    ''' Field lookup table. Row 0 is blank and later rows follow the district's field ids.
    ''' ProcessGetAccountClassValidationInfo indexes it by the field number in a reply.
    ''' </summary>
    Friend Shared _dtM_Field_Master As DataTable = _dsMasterFiles.Tables.Add("M_Field_Master")

    ''' <summary>
    ''' Loads a masterfile through XDS and blocks until it arrives; an unknown name gives Nothing.
    ''' It waits for any other load, saves the current XDS callback and swaps in _XDSCB, and queues
    ''' the data name with ExtraInfo. It then marks the entry as waiting, asks for the queued files,
    ''' and pumps messages until _XDSCB_DoneGettingMF clears the wait flag.
    ''' </summary>
    Private Shared Function GetMasterfileFromXDS(ByVal name As String, Optional ByVal ExtraInfo As String = " ") As MasterfileRecords
        Dim localMFRecs As MasterfileRecords
        If Not _globalMasterfilesDictionary.ContainsKey(name) Then Return Nothing

        localMFRecs = _globalMasterfilesDictionary(name)

        If localMFRecs.HasAlreadyBeenCalled Then Return localMFRecs

        While _XDSBusy
            Application.DoEvents()
        End While

        _XDSBusy = True
        ' _XDSCB_DoneGettingMF re-registers this saved callback, so it must be read before _XDSCB
        ' replaces it.
        OrigXDSCallback = TELTANORGlobal.__ClientXDSCallBack
        TELTANORGlobal.RegisterXDSCallBack(_XDSCB)
        QSSXDSProxy.ADDMF(localMFRecs.DataName, ExtraInfo)
        ' Set before GetRequestedMF so that _XDSCB_DoneGettingMF can find this entry when the
        ' event arrives.
        localMFRecs.IsWaitingOnXDSResponse = True
        _waitingForMasterFiles = True

        Try
            ' A throw here is ignored. GetRequestedMF tells _XDSCB in every case, so
            ' _XDSCB_DoneGettingMF still clears _waitingForMasterFiles and the loop below ends.
            QSSXDSProxy.GetRequestedMF()
        Catch eX As Exception

        End Try

        While _waitingForMasterFiles
            Application.DoEvents()
        End While

        ' Returns the same entry object, which now holds whatever the event handler stored.
        Return localMFRecs
    End Function

    ''' <summary>
    ''' Runs the setup once per process. The dictionary is built first because the table build loads
    ''' M_FIELD_MASTER through it. The static flag is set even when that load fails inside its own
    ''' Try, so no retry happens.
    ''' </summary>
    Private Shared Sub PerformInitialization(ByVal sender As Object, ByVal e As System.EventArgs)
        Static isInitialized As Boolean = False

        If Not isInitialized Then
            InitGlobalDictionary()
            InitializeFieldMasterDataTable()
            isInitialized = True
        End If
    End Sub

    ''' <summary>
    ''' Creates one entry per name in GetMasterfileNames, prefixing M_FIELD_MASTER with "GLDSYS."
    ''' and every other name with "STRSYS.", then fills its sort keys. Clear runs first so that a
    ''' rerun does not hit duplicate-key errors from Add.
    ''' </summary>
    Private Shared Sub InitGlobalDictionary()
        With _globalMasterfilesDictionary
            .Clear()
            For Each mfName As String In MasterfileNames.GetMasterfileNames()
                Dim mfRecs As MasterfileRecords = Nothing
                If mfName = MasterfileNames.M_FIELD_MASTER Then
                    mfRecs = New MasterfileRecords("GLDSYS." & mfName)
                Else
                    mfRecs = New MasterfileRecords("STRSYS." & mfName)
                End If
                UpdateSortingInfo(mfRecs)
                .Add(mfName, mfRecs)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Chooses the sort keys and template record by the part of DataName after the dot; for
    ''' example, "STRSYS.STOCK_DESC" sorts on SkNo and then SeqNo. Names with no case here
    ''' (ADJUSTMENT, VENDOR, and the order, issue, credit and PL_ITEM names) keep the defaults: no
    ''' sort field and no template.
    ''' </summary>
    Private Shared Sub UpdateSortingInfo(ByRef MFR As MasterfileRecords)
        If MFR IsNot Nothing AndAlso MFR.DataName IsNot Nothing Then
            Select Case Split(MFR.DataName, ".")(1)
                Case MasterfileNames.STORES_SYSTEM
                    With MFR
                        .SortField_1 = "WhNo"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .SortField_2 = "YrNo"
                        .SortAlpha_2 = False
                        .SortAscii_2 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.STORES_SYSTEM(Nothing)
                    End With
                Case MasterfileNames.FY_CONTROL
                    With MFR
                        .SortField_1 = "WhNo"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .SortField_2 = "YrNo"
                        .SortAlpha_2 = False
                        .SortAscii_2 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.FY_CONTROL(Nothing)
                    End With
                Case MasterfileNames.SITE
                    With MFR
                        .SortField_1 = "No"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.SITE(Nothing)
                    End With
                Case MasterfileNames.STOCK
                    With MFR
                        .SortField_1 = "No"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.STOCK(Nothing)
                    End With
                Case MasterfileNames.STOCK_DESC
                    With MFR
                        .SortField_1 = "SkNo"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .SortField_2 = "SeqNo"
                        .SortAlpha_2 = False
                        .SortAscii_2 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.STOCK_DESC(Nothing)
                    End With
                Case MasterfileNames.STOCK_EXT
                    With MFR
                        .SortField_1 = "SkNo"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .SortField_2 = "SeqNo"
                        .SortAlpha_2 = False
                        .SortAscii_2 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.STOCK_EXT(Nothing)
                    End With
                Case MasterfileNames.STOCK_SITE
                    With MFR
                        .SortField_1 = "No"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.STOCK_SITE(Nothing)
                    End With
                ' WAREHOUSE gets a sort key but no EmptyInstance.
                Case MasterfileNames.WAREHOUSE
                    With MFR
                        .SortField_1 = "No"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                    End With
                Case MasterfileNames.STOCK_CLASS
                    With MFR
                        .SortField_1 = "No"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.STOCK_CLASS(Nothing)
                    End With
                Case MasterfileNames.WHOUSE_LOCATOR
                    With MFR
                        .SortField_1 = "No"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.WHOUSE_LOCATOR(Nothing)
                    End With
                Case MasterfileNames.WHOUSE_SITE
                    With MFR
                        .SortField_1 = "WhNo"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.STRSYS.WHOUSE_SITE(Nothing)
                    End With
                Case MasterfileNames.M_FIELD_MASTER
                    With MFR
                        .SortField_1 = "FieldMnemonic"
                        .SortAlpha_1 = False
                        .SortAscii_1 = True
                        .EmptyInstance = New LorroZo.Databases.GLDSYS.M_FIELD_MASTER(Nothing)
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills _dtM_Field_Master with a blank row and then one row per non-blank field id of
    ''' CurrGLDSYSDistrict. Each row comes from the first M_FIELD_MASTER record with the same
    ''' trimmed FieldId. The district is used late bound, so a missing district throws inside the
    ''' Try and the table keeps only the blank row.
    ''' </summary>
    Private Shared Sub InitializeFieldMasterDataTable()
        Dim tempMFRecs As MasterfileRecords = GetMasterfileFromXDS(MasterfileNames.M_FIELD_MASTER, " ")
        Try
            Dim dtAcctClassNumber As DataTable = _dtM_Field_Master
            Dim drow As DataRow

            dtAcctClassNumber.Clear()
            ' Columns are added here, so this can run only once per table; the one-time guard in
            ' PerformInitialization ensures that.
            dtAcctClassNumber.Columns.Add("FieldMnemonic", System.Type.GetType("System.String"))
            dtAcctClassNumber.Columns.Add("FieldName", System.Type.GetType("System.String"))
            dtAcctClassNumber.Columns.Add("Description", System.Type.GetType("System.String"))

            ' The blank row at index 0 makes the matched fields start at row 1.
            drow = dtAcctClassNumber.NewRow
            drow.Item("FieldMnemonic") = ""
            drow.Item("FieldName") = ""
            drow.Item("Description") = ""
            dtAcctClassNumber.Rows.Add(drow)

            If tempMFRecs.ContainsStuff Then
                Dim dist As Object = CurrGLDSYSDistrict
                Dim currField As Object = Nothing
                Dim fieldId As Integer = 0
                ' Slots 0 to 15 are read. Blank or unmatched slots add no row, so row numbers
                ' count matched fields rather than slot positions. For example, ids only in slots
                ' 0 and 3, both matched, land in rows 1 and 2.
                For fieldId = 0 To 15
                    If Not String.IsNullOrEmpty(Trim(dist.AcFieldId(fieldId))) Then
                        For Each kvp As KeyValuePair(Of String, LorroZo.Databases.IMasterfileRetriever) In tempMFRecs.ContentDictionary
                            currField = CType(kvp.Value, LorroZo.Databases.GLDSYS.M_FIELD_MASTER)
                            If dist.AcFieldId(fieldId).Trim = currField.FieldId.Trim Then
                                drow = dtAcctClassNumber.NewRow
                                drow.Item("FieldMnemonic") = currField.FieldMnemonic
                                drow.Item("FieldName") = currField.FieldName
                                drow.Item("Description") = currField.FieldMnemonic & " - " & currField.FieldName
                                dtAcctClassNumber.Rows.Add(drow)
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Instance whose flags _XDSCB_DoneGettingMF sets when a load ends.
    ''' </summary>
    Private Shared _fieldMasterRecs As New MasterfileRecords("GLDSYS.M_FIELD_MASTER")


    ''' <summary>
    ''' XDS callback that was active before a masterfile load; it is put back when the load ends.
    ''' </summary>
    Private Shared _origXDSCallback As IXDSCallBack
    Public Shared Property OrigXDSCallback() As IXDSCallBack
        Get
            Return _origXDSCallback
        End Get
        Set(ByVal value As IXDSCallBack)
            _origXDSCallback = value
        End Set
    End Property

    ''' <summary>
    ''' Socket callback that was active before this class took the socket; each reply handler and
    ''' HandleTimeout restore it.
    ''' </summary>
    Private Shared _origSocketCallback As ISocketCallback
    Public Shared Property OrigSocketCallback() As ISocketCallback
        Get
            Return _origSocketCallback
        End Get
        Set(ByVal value As ISocketCallback)
            _origSocketCallback = value
        End Set
    End Property

    ''' <summary>
    ''' Reads No late bound and gives Nothing when the object is Nothing or the read throws.
    ''' </summary>
    Private Shared Function GetDistrictNo(ByVal distObj As Object) As Object
        Dim distNo As String = Nothing
        Try
            distNo = distObj.No
        Catch ex As Exception

        End Try
        Return distNo
    End Function

    ''' <summary>
    ''' Result that the main-check reply handler fills in. It is preset to
    ''' AccountInformationUninitialized before each send, so a timeout or a reply shorter than 19
    ''' characters returns that code.
    ''' </summary>
    Private Shared _ValidateAccountClassNumberResult As AcctClassValidationInfo
    '''
    ''' This function mimics func18 in the AP_CONFIG_REC buffer of fortran
    ''' 
    Public Shared Function GetAccountClassValidationInfo(ByRef theGLDSocket As TELTANORSocketProxy, ByVal DiNo As String, ByVal year As String, ByVal unformattedAcctClassNumber As String) As AcctClassValidationInfo
        ' Looks up the district first, then runs the main check with wildcards off. Any exception
        ' makes it return Nothing.
        Dim myResult As AcctClassValidationInfo = Nothing
        Try
            'First get the GLD District
            Dim districtObj As LorroZo.Databases.IMasterfileRetriever = GetGLDSYSDistrict(theGLDSocket, DiNo, year)
            ' When no district comes back, the check still runs with a Nothing district, so the
            ' request text starts directly with the year.
            Dim dist As LorroZo.Databases.GLDSYS.DISTRICT = If(districtObj Is Nothing, Nothing, CType(districtObj, LorroZo.Databases.GLDSYS.DISTRICT))

            myResult = GetAccountClassValidationInfo(theGLDSocket, _
                                                     dist, _
                                                     year, _
                                                     unformattedAcctClassNumber, _
                                                     False)
        Catch ex As Exception

        End Try
        Return myResult
    End Function
    '''
    ''' This function mimics func18 in the AP_CONFIG_REC buffer of fortran
    ''' 
    Public Shared Function GetAccountClassValidationInfo(ByRef theGLDSocket As TELTANORSocketProxy, ByVal GLDSYSDistObj As IMasterfileRetriever, ByVal year As String, ByVal unformattedAcctClassNumber As String, Optional ByVal booAllowWildcard As Boolean = False) As AcctClassValidationInfo

        ' Waits for any other request, since all requests share _currSocketCallback and the result
        ' fields.
        While _IsProcessing
            System.Windows.Forms.Application.DoEvents()
        End While

        _IsProcessing = True

        ' Both values are set before PerformInitialization, because the field table build reads
        ' CurrGLDSYSDistrict.
        CurrGLDSYSDistrict = GLDSYSDistObj
        CurrSocket = theGLDSocket

        'Make sure everything is set
        PerformInitialization(Nothing, System.EventArgs.Empty)

        _ValidateAccountClassNumberResult = New AcctClassValidationInfo(AcctClassValidationInfo.AcctClassValidations.AccountInformationUninitialized)
        _ValidateAccountClassNumberResult.InvalidFieldName = "" 'Not no such field

        ' The request text is the district number, year and account number joined with no
        ' separators; for example, "001", "2024" and "100200" give "0012024100200".
        Dim strbuff As String = CStr(GetDistrictNo(GLDSYSDistObj)) & year & unformattedAcctClassNumber
        If booAllowWildcard Then
            ' Wildcard mode pads the text with spaces to 75 characters and appends "W" as the
            ' 76th. PadRight never shortens, so a longer text just gets "W" at its end.
            strbuff = strbuff.PadRight(75, Space(1)) & "W"
        End If

        ' The current callback is saved only when it is not already ours, so a request started
        ' while ours is still attached does not overwrite the saved original with
        ' _currSocketCallback.
        If CurrSocket.MyCallBack IsNot _currSocketCallback Then
            OrigSocketCallback = CurrSocket.MyCallBack
        End If

        TELTANORGlobal.RegisterSocketCallBack(CurrSocketCallback)
        CurrSocket.MyCallBack = CurrSocketCallback
        CurrSocketCallback.Caching = MySocketCallBack.CACHING_MODE.CACHE_RECORDS
        CurrSocketCallback.ResetRecords()
        ' Whichever of these two handlers fires first removes both, so each request adds them only
        ' once.
        AddHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetAccountClassValidationInfo
        AddHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout


        Dim MYTASK = New ServerTaskInfo("GLD", "GLD", "GENERAL")
        Dim request As New ServerCommandInfo(MYTASK, STR_18, STR_02, STR_00, "N", strbuff)
        CurrSocket.SendCommand(MYTASK, request)

        'Wait until the asynchronous mechanism has completed its task
        While _IsProcessing
            System.Windows.Forms.Application.DoEvents()
        End While

        Return _ValidateAccountClassNumberResult

    End Function
    ''' <summary>
    ''' Reply for the main check. It detaches both handlers first and reads the result digit at
    ''' index 18. For a no-such-field result, it turns the number in the first 9 characters into a
    ''' field name. The Finally block always restores the original callback and releases the waiting
    ''' caller.
    ''' </summary>
    Private Shared Sub ProcessGetAccountClassValidationInfo(ByVal sender As Object, ByRef MH As TELTANORSocketProxy.MessageHeaderNET, ByVal strInfo As String, ByVal ServerReqStatus As TELTANORSocketProxy.ServerRequestStatus)
        RemoveHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetAccountClassValidationInfo
        RemoveHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout

        Try

            ' For example, a reply whose 19th character is "3" gives "-3", which is
            ' AccountPseudoCodeNotDefined. A reply shorter than 19 characters throws here, and the
            ' result stays AccountInformationUninitialized.
            _ValidateAccountClassNumberResult.Parse("-" & strInfo.Substring(18, 1))
            If _ValidateAccountClassNumberResult.Info = AcctClassValidationInfo.AcctClassValidations.AccountNotOnFileNoSuch Then
                ' The first 9 characters, trimmed, hold the field number as a row index into
                ' _dtM_Field_Master; for example, "        2" reads row 2.
                Dim fieldNo As String = strInfo.Substring(0, 9).Trim
                If IsNumeric(fieldNo) Then
                    ' ItemArray(1) is the FieldName column. A number past the last row throws, the
                    ' exception is swallowed, and InvalidFieldName stays empty, so ToString shows
                    ' the plain not-on-file text.
                    _ValidateAccountClassNumberResult.InvalidFieldName = _dtM_Field_Master.Rows(CInt(fieldNo)).ItemArray(1).ToString
                End If
            End If
        Catch ex As Exception

        Finally
            TELTANORGlobal.RegisterSocketCallBack(OrigSocketCallback)
            CurrSocket.MyCallBack = OrigSocketCallback
            _IsProcessing = False
        End Try

    End Sub

    ''' <summary>
    ''' District record that ProcessGetGLDSYSDistrict fills and GetGLDSYSDistrict returns.
    ''' </summary>
    Private Shared _District As IMasterfileRetriever


    ''' <summary>
    ''' Fetches a district record for a district and year over the socket, blocking until the reply
    ''' or a timeout. The district number is left-padded with '0' to 3 characters (for example, "7"
    ''' becomes "007") and followed by CoreRoutines.getFullYear of the year. A STR_04 reply gives
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetGLDSYSDistrict(ByVal theGLDSocket As TELTANORSocketProxy, _
                                             ByVal Di As String, _
                                             ByVal Yr As String) As IMasterfileRetriever


        While _IsProcessing
            System.Windows.Forms.Application.DoEvents()
        End While

        _IsProcessing = True
        CurrSocket = theGLDSocket
        If CurrSocket.MyCallBack IsNot _currSocketCallback Then
            OrigSocketCallback = CurrSocket.MyCallBack
        End If

        TELTANORGlobal.RegisterSocketCallBack(_currSocketCallback)
        CurrSocket.MyCallBack = _currSocketCallback
        CurrSocketCallback.Caching = MySocketCallBack.CACHING_MODE.CACHE_RECORDS
        CurrSocketCallback.ResetRecords()
        AddHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetGLDSYSDistrict
        AddHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout
        _IsProcessing = True

        Dim cmdInfo As String = Di.PadLeft(3, "0"c) & CoreRoutines.getFullYear(Yr)
        ' Preset to a blank record, so a timeout, an empty STR_03 reply, an unexpected status or a
        ' parse failure still returns a DISTRICT object.
        _District = New LorroZo.Databases.GLDSYS.DISTRICT(Nothing)

        Dim myTask As New ServerTaskInfo("GLD", "GLD", "GENERAL")
        Dim Request As New ServerCommandInfo(myTask, STR_04, STR_06, STR_00, "N", cmdInfo)

        theGLDSocket.SendCommand(myTask, Request)

        While _IsProcessing
            Application.DoEvents()
        End While

        Return _District
    End Function

    Private Shared Sub ProcessGetGLDSYSDistrict(ByVal sender As Object, ByRef MH As TELTANORSocketProxy.MessageHeaderNET, ByVal strInfo As String, ByVal ServerReqStatus As TELTANORSocketProxy.ServerRequestStatus)
        RemoveHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetGLDSYSDistrict
        RemoveHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout

        ' An STR_03 reply whose first cached record is Nothing returns early and keeps the blank
        ' record.
        If CurrSocketCallback.Records(LBound(CurrSocketCallback.Records)) Is Nothing AndAlso _
            MH.strStatus = STR_03 Then
            TELTANORGlobal.RegisterSocketCallBack(OrigSocketCallback)
            CurrSocket.MyCallBack = OrigSocketCallback
            _IsProcessing = False
            Exit Sub
        End If

        Try
            Select Case MH.strStatus
                Case STR_03
                    _District = New LorroZo.Databases.GLDSYS.DISTRICT(Nothing)
                    ' The first cached record is fixed to DISTRICT.GetSize for the server's data
                    ' type, with space fill, so StringToObject gets the full record length.
                    _District = _District.StringToObject( _
                                            CoreRoutines.GetFixedLengthString( _
                                                CurrSocketCallback.Records(0), _
                                                LorroZo.Databases.GLDSYS.DISTRICT.GetSize(CurrSocket.ServerDataType), _
                                            " "c, True), _
                                        CurrSocket.ServerDataType)

                Case STR_04
                    _District = Nothing
                Case Else
                    'Do nothing
            End Select

        Catch ex As Exception
            'Do nothing
        Finally
            TELTANORGlobal.RegisterSocketCallBack(OrigSocketCallback)
            CurrSocket.MyCallBack = OrigSocketCallback
            _IsProcessing = False
        End Try
    End Sub

    Private Shared _GetAdditionalAcctClassValidationInfoResult As AdditionalAcctClassValidationInfo

    ''' <summary>
    ''' AP check by district and year: builds the request buffer, then fetches the district and runs
    ''' the check with it.
    ''' </summary>
    Public Shared Function GetAdditionalAcctClassValidationInfo(ByRef theGLDSocket As TELTANORSocketProxy, _
                                                                ByVal diNo As String, _
                                                                ByVal yrNo As String, _
                                                                ByVal recType As String, _
                                                                ByVal unformattedAccountNumber As String) As AdditionalAcctClassValidationInfo
        Dim argBuf As New AdditionalAcctClassValidationRequestBuffer(diNo, yrNo, recType, unformattedAccountNumber)
        Return GetAdditionalAcctClassValidationInfo(theGLDSocket, argBuf)
    End Function

    ''' <summary>
    ''' Looks up the district from the buffer's district and year. This method's own static flag
    ''' serializes only the lookup and is cleared before the check runs.
    ''' </summary>
    Private Shared Function GetAdditionalAcctClassValidationInfo(ByRef theGLDSocket As TELTANORSocketProxy, _
                                                                 ByVal Spec As AdditionalAcctClassValidationRequestBuffer) As AdditionalAcctClassValidationInfo
        Static inProgress As Boolean = False

        Dim CurrentDistRecord As LorroZo.Databases.GLDSYS.DISTRICT

        While inProgress
            Application.DoEvents()
        End While

        inProgress = True
        Dim districtObj As LorroZo.Databases.IMasterfileRetriever = GetGLDSYSDistrict(theGLDSocket, _
                                                                                        Spec.District, _
                                                                                        Spec.Year)
        CurrentDistRecord = If(districtObj Is Nothing, Nothing, CType(districtObj, LorroZo.Databases.GLDSYS.DISTRICT))
        inProgress = False
        Return GetAdditionalAcctClassValidationInfo(theGLDSocket, _
                                                    CurrentDistRecord, _
                                                    Spec)
    End Function

    ''' <summary>
    ''' Sends the AP check and waits for it, behind two gates: this method's static flag, then the
    ''' shared _IsProcessing. The result is preset to Nothing, so a timeout or a reply status other
    ''' than STR_03 or STR_04 returns Nothing.
    ''' </summary>
    Private Shared Function GetAdditionalAcctClassValidationInfo(ByRef theGLDSocket As TELTANORSocketProxy, _
                                                                 ByVal CurrentDistRecord As LorroZo.Databases.GLDSYS.DISTRICT, _
                                                                 ByVal Spec As AdditionalAcctClassValidationRequestBuffer) As AdditionalAcctClassValidationInfo
        Static inProgress As Boolean = False

        While inProgress
            Application.DoEvents()
        End While

        inProgress = True

        Dim CurrDist = CurrentDistRecord

        While _IsProcessing
            Application.DoEvents()
        End While

        _IsProcessing = True

        ' Set before PerformInitialization for the same reason as in the main check: the field
        ' table build reads CurrGLDSYSDistrict.
        CurrGLDSYSDistrict = CurrDist
        CurrSocket = theGLDSocket

        'Make sure everything is set
        PerformInitialization(Nothing, System.EventArgs.Empty)

        'Set up our buffer
        Dim buff = Spec.ToString

        'Set the MyCallBack property to our callBack object
        If CurrSocket.MyCallBack IsNot _currSocketCallback Then
            OrigSocketCallback = CurrSocket.MyCallBack
        End If

        TELTANORGlobal.RegisterSocketCallBack(CurrSocketCallback)
        theGLDSocket.MyCallBack = CurrSocketCallback
        CurrSocketCallback.Caching = MySocketCallBack.CACHING_MODE.CACHE_RECORDS
        CurrSocketCallback.ResetRecords()
        CurrSocketCallback.Caching = MySocketCallBack.CACHING_MODE.CACHE_RECORDS
        CurrSocketCallback.ResetRecords()
        CurrSocketCallback.SuppressStatus = True
        AddHandler _currSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetAdditionalAcctClassValidationInfo
        AddHandler _currSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout

        _GetAdditionalAcctClassValidationInfoResult = Nothing

        ' Uses "AP" as the second task field, where the district lookup and the main check use
        ' "GLD".
        Dim myTask = New ServerTaskInfo("GLD", "AP", "GENERAL")
        CurrSocket.SendCommand(myTask, _
                               New ServerCommandInfo(myTask, STR_10, STR_06, STR_00, "N", buff))

        While _IsProcessing
            Application.DoEvents()
        End While

        inProgress = False

        Return _GetAdditionalAcctClassValidationInfoResult

    End Function
    ''' <summary>
    ''' Reply for the AP check. STR_03 means valid with no message, and STR_04 means invalid with
    ''' the reply text as the message. Any status releases the caller through the Finally block.
    ''' </summary>
    Private Shared Sub ProcessGetAdditionalAcctClassValidationInfo(ByVal sender As Object, _
                                                                   ByRef MH As TELTANORSocketProxy.MessageHeaderNET, _
                                                                   ByVal strInfo As String, _
                                                                   ByVal ServerReqStatus As TELTANORSocketProxy.ServerRequestStatus)

        RemoveHandler _currSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetAdditionalAcctClassValidationInfo
        RemoveHandler _currSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout

        Try
            Select Case MH.strStatus
                Case STR_03
                    _GetAdditionalAcctClassValidationInfoResult = _
                        New AdditionalAcctClassValidationInfo(Nothing, _
                                                              True)
                    _GetAdditionalAcctClassValidationInfoResult.IsValidAccount = True
                    _IsProcessing = False
                Case STR_04
                    ' NUL characters in the reply become spaces, so the text can be trimmed and
                    ' shown.
                    If InStr(strInfo, Chr(0)) > 0 Then
                        strInfo = Replace(strInfo, Chr(0), " ")
                    End If
                    _GetAdditionalAcctClassValidationInfoResult = _
                        New AdditionalAcctClassValidationInfo(Trim(strInfo), False)
                    _GetAdditionalAcctClassValidationInfoResult.IsValidAccount = False
                    ' ErrorMessage ends up as the untrimmed text with NULs replaced, overwriting
                    ' the trimmed value the constructor set.
                    _GetAdditionalAcctClassValidationInfoResult.ErrorMessage = strInfo
                    _IsProcessing = False
                Case Else
                    'Do nothing
            End Select
        Catch ex As Exception
            'Do nothing
        Finally
            TELTANORGlobal.RegisterSocketCallBack(OrigSocketCallback)
            CurrSocket.MyCallBack = OrigSocketCallback
            _IsProcessing = False
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing when the district is not found ("04") or its number is blank, which includes
    ''' the blank record returned on a "03" reply with no record.
    ''' </summary>
    Public Shared Function GetAccountClassFullValidationInfo(ByRef theSocket As TELTANORSocketProxy, ByVal diNo As String, ByVal year As String, ByVal recType As String, ByVal unformattedAcctClassNumber As String) As AccountClassFullValidationInfo
        ' The caller's year only selects the district; the checks then use the district record's
        ' own YrNo.
        Dim myResult As AccountClassFullValidationInfo = Nothing

        Dim districtObj As LorroZo.Databases.IMasterfileRetriever = GetGLDSYSDistrict(theSocket, diNo, year)
        Dim dist As LorroZo.Databases.GLDSYS.DISTRICT = If(districtObj Is Nothing, Nothing, CType(districtObj, LorroZo.Databases.GLDSYS.DISTRICT))

        If dist Is Nothing OrElse String.IsNullOrEmpty(Trim(dist.No)) Then
            Return myResult
        End If

        myResult = GetAccountClassFullValidationInfo(theSocket, _
                                                     dist, _
                                                     recType, _
                                                     unformattedAcctClassNumber)

        Return myResult
    End Function
    ''' <summary>
    ''' Runs the main account check and then the AP check, and combines both. Nothing is returned
    ''' for no district or a blank district number.
    ''' </summary>
    Public Shared Function GetAccountClassFullValidationInfo(ByRef theSocket As TELTANORSocketProxy, _
                                                             ByVal CurrentDistRecord As LorroZo.Databases.GLDSYS.DISTRICT, _
                                                             ByVal recType As String, _
                                                             ByVal unformattedAcctClassNumber As String) As AccountClassFullValidationInfo
        Dim myResult As AccountClassFullValidationInfo = Nothing

        Dim dist = CurrentDistRecord

        If dist Is Nothing OrElse String.IsNullOrEmpty(Trim(dist.No)) Then
            Return myResult
        End If

        myResult = New AccountClassFullValidationInfo
        ' Both checks always run, even when the first fails. The AP check reuses this district
        ' record instead of fetching it again.
        myResult.ValidationInfo = GetAccountClassValidationInfo(theSocket, _
                                                                dist, _
                                                                dist.YrNo, _
                                                                unformattedAcctClassNumber)
        ' The AP buffer takes dist.No and dist.YrNo, each fixed to 2 characters.
        myResult.AdditionalValidationInfo = GetAdditionalAcctClassValidationInfo(theSocket, _
                                                                                 dist, _
                                                                                 New AdditionalAcctClassValidationRequestBuffer(dist.No, _
                                                                                                                                dist.YrNo, _
                                                                                                                                recType, _
                                                                                                                                unformattedAcctClassNumber))
        Return myResult
    End Function

    ''' <summary>
    ''' Detaches every reply handler, since it cannot tell which request timed out. RemoveHandler on
    ''' a handler that isn't attached does nothing. It then restores the socket's original callback
    ''' and releases the waiting caller, who gets the result prepared before sending.
    ''' </summary>
    Private Shared Sub HandleTimeout(ByVal sender As Object)
        Try
            RemoveHandler _currSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetAccountClassValidationInfo
        Catch ex As Exception
            'No action is necessary
        End Try
        Try
            RemoveHandler _currSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetAdditionalAcctClassValidationInfo
        Catch ex As Exception
            'No action is necessary
        End Try
        Try
            RemoveHandler _currSocketCallback.NotifyReceiveComplete, AddressOf ProcessGetGLDSYSDistrict
        Catch ex As Exception
            'No action is necessary
        End Try
        Try
            RemoveHandler _currSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout
        Catch ex As Exception
            'No action is necessary
        End Try
        TELTANORGlobal.RegisterSocketCallBack(OrigSocketCallback)
        CurrSocket.MyCallBack = OrigSocketCallback
        ' Results keep their presets: AccountInformationUninitialized for the main check, Nothing
        ' for the AP check and the blank DISTRICT for a district lookup.
        _IsProcessing = False
    End Sub


End Class
End Namespace
