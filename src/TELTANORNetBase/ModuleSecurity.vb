' Validates account class numbers against a server and stores form and grid layouts as fixed-width
' settings strings. AccountValidationBuffer builds a fixed-width request from district, year,
' security parameters and unformatted accounts, and parses fixed-width reply records into
' ReturnInfo entries. ValidAccountNumbers swaps the socket's callback for a shared caching one and
' sends command 15/01. It then pumps messages until ProcessValidAccountNumbers or HandleTimeout
' clears the shared _IsProcessing flag, and afterwards restores the original callback. Calls must
' not overlap, because they share one buffer, flag and callback. SaveCustomSettings encodes form
' geometry and each grid column's width, order and visibility as fixed-width records keyed by
' name.
Imports System.Text
Imports LorroZo.Databases
Imports LorroZo.ConstantsAndStructures.TELTANORDataStructures
Namespace TELTANORNetBase
Public Class AccountClassValidatorPerpay
    Public Class AccountValidationBuffer
        Private internalAcctControl As New GUI.Controls.TELTANORAccountClass
        Public District As String = ""
        Public Year As String = ""
        ''' <summary>
        ''' toString appends these padded fields verbatim (80, 1 and 49 characters), so their
        ''' lengths fix the request layout.
        ''' </summary>
        Public FI0002SecurityParms As String = Space(80)
        Public EditFuObj As String = Space(1)
        Private RFU As String = Space(49)
        Private _acctClassNumbers() As String = Nothing


        ''' <summary>
        ''' Index of the last added account; -1 means none has been added yet.
        ''' </summary>
        Private AcctRecPtr As Integer = -1
        ''' <summary>
        ''' Used only as the builder's starting capacity. The request is 137 header characters plus
        ''' 46 per account, so it can grow past this.
        ''' </summary>
        Private Shared ReadOnly INBUFFERSIZE As Integer = 463
        ''' <summary>
        ''' Reply records shorter than this are ignored by FromString.
        ''' </summary>
        Private Shared ReadOnly OUTBUFFERSIZE As Integer = 120


        Public Sub New(ByVal Districtin As GLDSYS.DISTRICT)
            ' Any failing step in the setup is skipped and the remaining steps still run.
            On Error Resume Next
            With internalAcctControl
                .FldCount = Districtin.AcNoFields
                Dim intLoop As Integer
                For intLoop = 0 To Districtin.AcNoFields - 1
                    .FldLen(intLoop) = Districtin.AcFieldLen(intLoop)
                    .FldDelimiter(intLoop) = Districtin.AcFieldDelim(intLoop)
                    ' A field type of "N" marks the field as numeric; any other type is treated as
                    ' text.
                    .FldNumeric(intLoop) = IIf(Districtin.AcFieldType(intLoop) = "N", True, False)

                Next
                .AcctTitle = Districtin.AcctTitle
                .AllowLookUp = True
                ' Setup runs only after every field's length, delimiter and type has been
                ' assigned.
                .Setup()
            End With
        End Sub

        ''' <summary>
        ''' Layout: district (2), year (2), account count (3), security parameters (80), edit flag
        ''' (1), reserved (49), then one 46-character slot per account. With no accounts the count
        ''' is "000" and one blank 46-character slot is still sent.
        ''' </summary>
        Public Overrides Function toString() As String
            Dim MyTemp As New Text.StringBuilder(INBUFFERSIZE)
            With MyTemp 'Add each item onto the inparms text depending on its character length
                .Append(GetFixedLengthString(Me.District, 2, "0"c, False))
                .Append(GetFixedLengthString(Me.Year, 2, "0"c, False))
                .Append(GetFixedLengthString(If(Me._acctClassNumbers Is Nothing, 0, Me._acctClassNumbers.Length).ToString, 3, "0"c, False))
                .Append(FI0002SecurityParms)
                .Append(EditFuObj)
                .Append(RFU)
                If Me._acctClassNumbers IsNot Nothing Then
                    For Each OneAcct As String In Me._acctClassNumbers
                        .Append(GetFixedLengthString(OneAcct, 46, " "c, True))
                    Next
                Else
                    .Append(Space(46))
                End If

            End With
            Return MyTemp.ToString()

        End Function
        ''' <summary>
        ''' Grows the array by one and stores the account as the formatter's unformatted text, so
        ''' the constructor's setup must already have run.
        ''' </summary>
        Public Sub AddAnAccount(ByVal AccountClass As String)
            AcctRecPtr += 1
            ReDim Preserve _acctClassNumbers(AcctRecPtr)
            internalAcctControl.SetAccountText = AccountClass
            Me._acctClassNumbers(AcctRecPtr) = internalAcctControl(GUI.Controls.TELTANORAccountClass.AcctLayout.Unformatted)
        End Sub

        Public Structure ReturnInfo
            Public UnformattedAccount As String
            Public FormattedAccount As String
            Public ErrorCode As Integer
            Public ErrorText As String
            Public ErrorMessage As String
        End Structure
        Public ReadOnly Property AcctClassNumbers() As String()
            Get
                Return Me._acctClassNumbers
            End Get
        End Property


        ''' <summary>
        ''' Reads the shared buffer from the last ValidAccountNumbers call, not this instance. It
        ''' returns True when no buffer is set, and False when any returned record has a non-zero
        ''' error code.
        ''' </summary>
        Public ReadOnly Property PassedValidation As Boolean
            Get
                Dim anyFailed As Boolean = False
                If _AccountValidationBuffer IsNot Nothing Then
                    For Each retData As ReturnInfo In _AccountValidationBuffer.ReturnData
                        If retData.ErrorCode <> 0 Then anyFailed = True
                    Next
                End If
                Return Not anyFailed
            End Get
        End Property
        ''' <summary>
        ''' Filled by FromString with one entry per accepted reply record, in reply order.
        ''' </summary>
        Public ReturnData() As ReturnInfo
        ''' <summary>
        ''' Each record holds the account in characters 0 to 45, the error code in 46 to 49 and the
        ''' error text in 50 to 99. Blank or short records are skipped. Existing entries are
        ''' replaced only when at least one record is accepted. Any exception stops parsing and
        ''' keeps the records read so far.
        ''' </summary>
        Public Sub FromString(ByVal theRecords() As String)
            Try
                Dim RecPtr As Integer = -1
                If theRecords Is Nothing Then Exit Sub
                For Each V As String In theRecords
                    If Not String.IsNullOrEmpty(V.Trim) AndAlso V.Length >= OUTBUFFERSIZE Then 'Ignore if this is an all blank row
                        RecPtr += 1
                        ReDim Preserve ReturnData(RecPtr)
                        ReturnData(RecPtr) = New ReturnInfo
                        With ReturnData(RecPtr)
                            'Account fields are on the data
                            internalAcctControl.SetAccountText = V.Substring(0, 46)
                            .UnformattedAccount = internalAcctControl(GUI.Controls.TELTANORAccountClass.AcctLayout.Unformatted)
                            .FormattedAccount = internalAcctControl(GUI.Controls.TELTANORAccountClass.AcctLayout.Formatted)
                            'Error Code
                            Try
                                ' The four characters are converted to an Integer. Text that
                                ' cannot be converted, such as all blanks, leaves code 0, which
                                ' counts as passed.
                                .ErrorCode = V.Substring(46, 4)
                            Catch ex As Exception
                                .ErrorCode = 0
                            End Try
                            'Error Text
                            .ErrorText = V.Substring(50, 50)
                            'Error Message

                            If .ErrorCode <> 0 Then
                                ' For example, code 7 becomes "0007", giving a message such as
                                ' "ACCOUNT - text (Err Code: 0007)". Records with code 0 get no
                                ' message.
                                .ErrorMessage = .UnformattedAccount.Trim & " - " & .ErrorText & " (Err Code: " & .ErrorCode.ToString().PadLeft(4, "0"c).Trim & ")"
                            End If
                        End With
                    End If

                Next

            Catch ex As Exception

            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Shared between the sender and the event handlers, so only one request can be tracked at a
    ''' time.
    ''' </summary>
    Private Shared _AccountValidationBuffer As AccountValidationBuffer
    Private Shared CurrSocketCallback As New MySocketCallBack
    Private Shared OrigSocketCallback As ISocketCallback
    Private Shared CurrSocket As TELTANORSocketProxy

    Private Shared _IsProcessing As Boolean = False
    ''' <summary>
    ''' Returns the shared buffer's PassedValidation result. If any step throws, the Catch returns
    ''' nothing, so the result is False. The Finally block restores the original callback on both
    ''' paths.
    ''' </summary>
    Public Shared Function ValidAccountNumbers(ByRef SearchSocket As TELTANORSocketProxy, ByRef parms As AccountValidationBuffer) As Boolean
        Try

            _AccountValidationBuffer = parms

            Dim msg As String = parms.toString()

            _IsProcessing = True
            ' The original is saved only when the socket does not already hold the shared
            ' callback. This keeps a repeat call from recording the shared callback as the
            ' original.
            If Not SearchSocket.MyCallBack Is CurrSocketCallback Then
                OrigSocketCallback = SearchSocket.MyCallBack
            End If
            CurrSocket = SearchSocket
            RegisterSocketCallBack(CurrSocketCallback)
            SearchSocket.MyCallBack = CurrSocketCallback

            ' Records are cached so that the whole reply is available in Records when the
            ' receive-complete event fires; the reset clears any earlier reply.
            CurrSocketCallback.Caching = MySocketCallBack.CACHING_MODE.CACHE_RECORDS
            CurrSocketCallback.ResetRecords()
            CurrSocketCallback.SuppressStatus = True
            ' Handlers are added on each call and removed after the wait, so they do not pile up
            ' across calls.
            AddHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessValidAccountNumbers
            AddHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout
            Dim myTaskInfo As New ServerTaskInfo("HRE", "HRPPMN", "GENERAL")
            ' Command "15" and option "01" must match the filter in ProcessValidAccountNumbers, or
            ' the reply is ignored.
            Dim myCmdinfo As New ServerCommandInfo(myTaskInfo, "15", "01", "00", "Y", msg)
            SearchSocket.SendCommand(myTaskInfo, myCmdinfo)

            ' Blocks the caller while pumping window messages so the socket events can run. The
            ' loop ends only when a handler clears the flag.
            While _IsProcessing
                System.Windows.Forms.Application.DoEvents()
            End While

            Try
                RemoveHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessValidAccountNumbers
            Catch ex As Exception
            End Try
            Try
                RemoveHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout
            Catch ex As Exception
            End Try

            ' Hands the caller the shared buffer, which is the same object passed in, now holding
            ' ReturnData.
            parms = _AccountValidationBuffer
            Return _AccountValidationBuffer.PassedValidation
        Catch ex As Exception

        Finally
            ' Runs on success and on failure, detaching the handlers and putting the saved
            ' callback back on the socket.
            RemDatabaseEventHandles()
            RegisterSocketCallBack(OrigSocketCallback)
            CurrSocket.MyCallBack = OrigSocketCallback
        End Try
    End Function


    ''' <summary>
    ''' Acts only on command 15, option 01. Status "03" parses the cached records, and status "04"
    ''' ends the wait without parsing. Either status releases the waiting loop.
    ''' </summary>
    Private Shared Sub ProcessValidAccountNumbers(ByVal sender As Object, ByRef MH As TELTANORSocketProxy.MessageHeaderNET, ByVal strInfo As String, ByVal ServerReqStatus As TELTANORSocketProxy.ServerRequestStatus)
        If MH.strCmd = "15" And MH.strOption = "01" Then
            ' Record size and count arrive as text in the message header and are converted here.
            Dim RecLen As Integer = CInt(MH.strRec_Size)
            Dim NumRecs As Integer = CInt(MH.strNum_Recs)
            Select Case MH.strCmd
                Case "15"
                    Select Case MH.strOption
                        Case "01"
                            Select Case MH.strStatus
                                Case "03"
                                    Dim AllRecs() As String
                                    ' Slices the cached reply chunks into fixed records of the
                                    ' reported size.
                                    AllRecs = SplitRecords(CurrSocketCallback.Records, RecLen, False)

                                    If NumRecs >= 1 Then
                                        'There is no longer a Finding response back from the Socket.  The response is now an ADP Extract format.
                                        _AccountValidationBuffer.FromString(AllRecs)
                                    End If
                                    _IsProcessing = False
                                Case "04"
                                    _IsProcessing = False
                            End Select
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Cuts each chunk into reclen-sized pieces, with CInt rounding half to even. For example, with
    ''' reclen 120, a 250-character chunk gives 2 pieces. A 330-character chunk gives 3, the last
    ''' only 90 characters, which FromString then drops as short. Returns Nothing when no pieces are
    ''' produced.
    ''' </summary>
    Private Shared Function SplitRecords(ByVal A() As String, ByVal reclen As Integer, Optional ByVal IncludeEmptyRecords As Boolean = False) As String()
        Dim RecCount As Integer = 0
        Dim Y() As String = Nothing
        If A Is Nothing Then Return Nothing
        Dim P As Integer
        For I As Integer = 0 To UBound(A)
            ' With the default setting, null or empty chunks produce no records.
            If Not IncludeEmptyRecords And String.IsNullOrEmpty(A(I)) Then Continue For
            P = 1
            For J As Integer = 0 To CInt(A(I).Length / reclen) - 1
                RecCount += 1
                ReDim Preserve Y(RecCount - 1)
                Y(RecCount - 1) = Mid(A(I), P, reclen)
                P += reclen
            Next
        Next
        Return Y
    End Function

    ''' <summary>
    ''' Ends the wait without touching ReturnData, so PassedValidation reflects the buffer's earlier
    ''' state. Errors from closing the progress display are ignored.
    ''' </summary>
    Private Shared Sub HandleTimeout(ByVal sender As Object)
        RemDatabaseEventHandles()
        _IsProcessing = False
        Try
            CloseProgress()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each removal is tried on its own, so a failure on one does not stop the other.
    ''' </summary>
    Private Shared Sub RemDatabaseEventHandles()
        Try
            RemoveHandler CurrSocketCallback.NotifyReceiveComplete, AddressOf ProcessValidAccountNumbers
        Catch ex As Exception

        End Try
        Try
            RemoveHandler CurrSocketCallback.NotifyServerTimeout, AddressOf HandleTimeout
        Catch ex As Exception

        End Try
    End Sub


End Class 'AccountClassValidatorPerpay
''' <summary>
''' Persists window geometry and grid column layouts under caller-chosen names and restores them
''' later.
''' </summary>
Public Class SaveCustomSettings

    ''' <summary>
    ''' One 11-character record per column: width (5 digits), display index (5 digits) and Y or N
    ''' for visibility. For example, width 120, index 3, visible gives "0012000003Y".
    ''' </summary>
    Private Class GridLayout
        Public Width As Integer = 0
        Public [Index] As Integer = 0
        Public Visible As Boolean = True

        Public Overrides Function ToString() As String
            Dim Result As String = ""
            Try
                ' Values longer than five digits are not cut, so they shift the fields that follow
                ' in the saved string.
                Result += Me.Width.ToString.PadLeft(5, "0"c)
            Catch ex As System.Exception
                Result += "00000"
            End Try
            Try
                Result += Me.Index.ToString.PadLeft(5, "0"c)
            Catch ex As System.Exception
                Result += "00000"
            End Try
            If Me.Visible = True Then
                Result += "Y"
            Else
                Result += "N"
            End If
            Return Result
        End Function


        ''' <summary>
        ''' Fields that fail to convert fall back to 0. Anything but "N" at position 11, including a
        ''' missing character, means visible.
        ''' </summary>
        Public Sub FromString(ByVal Settings As String)
            Try
                Me.Width = CInt(Mid(Settings, 1, 5))
            Catch ex As System.Exception
                Me.Width = 0
            End Try
            Try
                Me.Index = CInt(Mid(Settings, 6, 5))
            Catch ex As System.Exception
                Me.Index = 0
            End Try
            Try
                If Mid(Settings, 11, 1) = "N" Then
                    Me.Visible = False
                Else
                    Me.Visible = True
                End If
            Catch ex As System.Exception
                Me.Visible = True
            End Try
        End Sub

    End Class


    ''' <summary>
    ''' A 24-character record holding width, height, X and Y as 6 digits each. For example, 800 by
    ''' 600 at (10, 20) gives "000800000600000010000020".
    ''' </summary>
    Private Class FormLayout
        Public Width As Integer = 300
        Public Height As Integer = 300
        Public X As Integer = 0
        Public Y As Integer = 0

        Public Overrides Function ToString() As String
            Dim Result As String = ""
            Try
                Result += Me.Width.ToString.PadLeft(6, "0"c)
            Catch ex As System.Exception
                Result += "000000"
            End Try
            Try
                Result += Me.Height.ToString.PadLeft(6, "0"c)
            Catch ex As System.Exception
                Result += "000000"
            End Try
            Try
                Result += Me.X.ToString.PadLeft(6, "0"c)
            Catch ex As System.Exception
                Result += "000000"
            End Try
            Try
                Result += Me.Y.ToString.PadLeft(6, "0"c)
            Catch ex As System.Exception
                Result += "000000"
            End Try
            Return Result
        End Function


        Public Sub FromString(ByVal Settings As String)
            Try
                Me.Width = CInt(Mid(Settings, 1, 6))
            Catch ex As System.Exception
                Me.Width = 300
            End Try
            Try
                Me.Height = CInt(Mid(Settings, 7, 6))
            Catch ex As System.Exception
                Me.Height = 300
            End Try
            Try
                ' Trimming leading zeros lets a negative position survive the round trip: "0000-8"
                ' becomes "-8", which converts to -8. An all-zero field trims to "", fails to
                ' convert and falls back to 0.
                Me.X = CInt(Mid(Settings, 13, 6).TrimStart("0"c))
            Catch ex As System.Exception
                Me.X = 0
            End Try
            Try
                Me.Y = CInt(Mid(Settings, 19, 6).TrimStart("0"c))
            Catch ex As System.Exception
                Me.Y = 0
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Nothing is stored while the form is minimized, so minimized geometry never overwrites the
    ''' saved layout. The key is "SCS" plus the form name, defaulting to form.Name.
    ''' </summary>
    Public Shared Sub SaveFormSettings(ByRef form As Windows.Forms.Form, Optional ByVal FormName As String = "")
        If form.WindowState <> Windows.Forms.FormWindowState.Minimized Then
            If FormName.Trim = "" Then FormName = form.Name.ToString

            Dim FormNumber As Integer = FormName.Length

            Dim SaveLayout As New FormLayout
            SaveLayout.Height = form.Height
            SaveLayout.Width = form.Width
            With SaveLayout
                .X = form.Location.X
                .Y = form.Location.Y
            End With

            AddSettingsUpdate("GENERAL", "SCS" & FormName, SaveLayout.ToString, "SaveCustomeSettingsForm", False)

            UpdateSettings()
        End If
    End Sub


    ''' <summary>
    ''' Resolves an empty name to form.Name and then delegates to the overload that takes the name
    ''' first.
    ''' </summary>
    Public Shared Sub LoadFormSettings(ByRef form As Windows.Forms.Form, DefaultWidth As Integer, DefaultHeight As Integer, Optional ByVal FormName As String = "")
        If FormName.Trim = "" Then FormName = form.Name.ToString
        LoadFormSettings(form, FormName, DefaultWidth, DefaultHeight)
    End Sub

    Public Shared Sub LoadFormSettings(ByRef form As Windows.Forms.Form, FormName As String, DefaultWidth As Integer, DefaultHeight As Integer)

        Dim theSettings As New FormLayout
        Dim GSS As New LargeStringSaver

        Dim Result As String = ""

        ' An empty result means nothing was saved, so the form keeps its current geometry.
        Result = SettingValue("GENERAL", "SCS" & FormName, "")
        If Result.ToString <> "" Then

            Try
                theSettings.FromString(Result)
                With form
                    Try
                        .Location = New System.Drawing.Point(theSettings.X, theSettings.Y)
                    Catch ex As Exception
                        .Location = New System.Drawing.Point(0, 0)
                    End Try
                    Try
                        .Width = theSettings.Width
                        .Height = theSettings.Height
                    Catch ex As Exception

                    End Try
                End With
            Catch ex As Exception

            End Try
        End If

        ' Runs whether or not a saved layout was applied, so restored values also pass through
        ' ValidateFormSizing.
        ValidateFormSizing(form, DefaultWidth, DefaultHeight, 0, 0, -1, -1, -1, -1)
    End Sub

    Public Shared Sub LoadGridSettings(ByRef Grid As GUI.Controls.TELTANORGridNET, ByVal LoadWidth As Boolean, LoadIndex As Boolean, LoadVisible As Boolean, GridSettingsName As String)
        Try

            Dim GridStringSaver As New LargeStringSaver
            Dim Result As String = GridStringSaver.RetrieveLargeStringSetting(GridSettingsName, "")

            Dim AllRecords() As String
            If Result Is Nothing Then Exit Sub
            If Result.Trim = "" Then Exit Sub
            ' Cuts the stored string into 11-character GridLayout records.
            AllRecords = SplitRecords(New String() {Result}, 11)
            If IsNothing(AllRecords) Then Exit Sub

            For I As Integer = 0 To UBound(AllRecords)
                Try
                    If I > Grid.ColumnCount - 1 Then Exit For
                    If AllRecords(I).Trim = "" Then Continue For


                    Dim theSetting As New GridLayout
                    theSetting.FromString(AllRecords(I))
                    If LoadWidth Then Grid.Columns(I).Width = theSetting.Width
                    If LoadIndex Then Grid.Columns(I).DisplayIndex = theSetting.Index
                    If LoadVisible Then Grid.Columns(I).Visible = theSetting.Visible
                Catch ex As System.Exception

                End Try
            Next
        Catch ex As System.Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes one 11-character record per column in column order. Attributes not selected keep
    ''' their defaults (width 0, index 0, visible). For example, 3 columns give 33 characters. A
    ''' column that throws is left out, which shifts later records onto earlier columns when loaded.
    ''' </summary>
    Public Shared Sub SaveGridSettings(ByRef Grid As GUI.Controls.TELTANORGridNET, SaveWidth As Boolean, SaveIndex As Boolean, SaveVisible As Boolean, GridSettingsName As String)

        Dim AllRecords As String = ""
        For I As Integer = 0 To Grid.ColumnCount - 1
            Try
                Dim theSetting As New GridLayout
                If SaveWidth Then theSetting.Width = Grid.Columns(I).Width
                If SaveIndex Then theSetting.Index = Grid.Columns(I).DisplayIndex
                If SaveVisible Then theSetting.Visible = Grid.Columns(I).Visible

                AllRecords += theSetting.ToString
            Catch ex As System.Exception

            End Try
        Next
        Dim GSS As New LargeStringSaver
        GSS.SaveLargeStringSetting(GridSettingsName, AllRecords)

    End Sub

    ''' <summary>
    ''' Cuts each buffer into RecordLen pieces, with CInt rounding half to even. With RecordLen 11,
    ''' 38 characters give 3 pieces and drop the last 5. 39 characters give 4 pieces, the last only
    ''' 6 long, whose missing fields GridLayout reads as defaults. Any exception returns the pieces
    ''' cut so far, or Nothing if there are none.
    ''' </summary>
    Private Shared Function SplitRecords(ByVal RecordBuffers() As String, ByVal RecordLen As Integer) As String()

        Dim TotalRecs() As String = Nothing
        Try

            Dim TotalRecsCount As Integer = 0
            Dim MidPoint As Integer


            For RecNumber As Integer = LBound(RecordBuffers) To UBound(RecordBuffers)
                MidPoint = 1 'Mid always starts at 1 in vb.net

                For HowManyRecs As Integer = 0 To CInt(RecordBuffers(RecNumber).Length / RecordLen) - 1
                    If RecordBuffers(RecNumber) Is Nothing Then Continue For
                    ' A buffer that is blank after trimming produces no records.
                    If RecordBuffers(RecNumber).Trim = "" Then Continue For

                    TotalRecsCount += 1
                    ReDim Preserve TotalRecs(TotalRecsCount - 1)
                    TotalRecs(TotalRecsCount - 1) = Mid(RecordBuffers(RecNumber), MidPoint, RecordLen)
                    MidPoint = MidPoint + RecordLen
                Next

            Next
        Catch ex As System.Exception

        End Try
        Return TotalRecs
    End Function

End Class
End Namespace
