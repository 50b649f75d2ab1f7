Imports LorroZo.TELTANORNetBase

''' <summary>
''' Stores a string of any length in the GENERAL section by splitting it into pieces. The bare key
''' holds the piece count, and the keys "key.1" to "key.N" hold the pieces in order, each wrapped in
''' MARKER_CHAR. RetrieveLargeStringSetting reads them back and strips the markers.
''' </summary>
Public Class LargeStringSaver

    ''' <summary>
    ''' This is the piece length for both save methods. A 300-character value becomes
    ''' ceiling(300/126) = 3 pieces of 126, 126 and 48 characters.
    ''' </summary>
    Private Const MAXSIZE As Integer = 126
    Private Const MARKER_CHAR As String = "@"
    Private Const GENERALSECTION As String = "GENERAL"

    Private _appID As String
    Private _modID As String
    Private _value As String
    Private _userDefinedKey As String
    Private _description As String
    Private _clearPrevious As Boolean
    Private _theArrayofValues() As String
    Private _noOfSubStrings As Integer
    Private _defaultReturnValue As String
    Private _returnString As String = Nothing

    ''' <summary>
    ''' A Nothing string gives Nothing. A size of 0, or a size that covers the whole string, gives a
    ''' one-element array, so an empty string yields {""}. Otherwise every slot gets theSize
    ''' characters and the last slot gets the remainder.
    ''' </summary>
    Private Function SplitStringIntoFixedSizeStringArray(ByVal theString As String,
                                                         ByVal theSize As Integer) As String()
        If theString Is Nothing Then
            Return Nothing
        End If
        If theSize = 0 Then
            Return {theString}
        End If
        If theSize >= theString.Length Then
            Return {theString}
        End If

        Dim retStrings() As String = Nothing
        Dim noOfStrings As Integer = 0
        Dim lenCovered As Integer = 0

        ' The division is rounded up so that a short remainder gets its own slot, and the Double
        ' result is converted to Integer on assignment.
        noOfStrings = Math.Ceiling(theString.Length / theSize)

        Dim strLength As Integer = theString.Length

        ReDim retStrings(0 To (noOfStrings - 1))

        lenCovered = 0

        For indx As Integer = 0 To noOfStrings - 1
            ' Only the final slot can be shorter than theSize, so Substring(lenCovered) takes what
            ' is left instead of reading past the end.
            If strLength - lenCovered >= theSize Then
                retStrings(indx) = theString.Substring(lenCovered, theSize)
            Else
                retStrings(indx) = theString.Substring(lenCovered)
            End If
            lenCovered += theSize
        Next

        Return retStrings

    End Function

    ''' <summary>
    ''' The array is changed in place through a separate index, because assigning to the For Each
    ''' variable would not write back into the array.
    ''' </summary>
    Private Sub CapEntries(ByVal theArray() As String)

        If theArray Is Nothing Then
            Return
        End If
        Dim i As Integer = 0
        For Each strg As String In theArray

            theArray(i) = MARKER_CHAR & strg & MARKER_CHAR
            i += 1
        Next
    End Sub

    Private Function UnCapEntry(ByVal theEntry As String) As String
        If theEntry Is Nothing Then
            Return Nothing
        End If
        If theEntry.Length <= 2 Then
            Return Nothing
        End If
        Return theEntry.Substring(1, theEntry.Length - 2)

    End Function

    Public Function SaveLargeStringSetting(ByVal theKey As String,
                               ByVal theValue As String) As Boolean
        _userDefinedKey = theKey
        _value = theValue
        _description = "LongStringSaver"
        Dim actualKey As String = Nothing

        If _userDefinedKey Is Nothing Then
            Throw New ApplicationException("Settings can't be saved without a Key")
        End If
        ' RetrieveLargeStringSetting checks the same 27-character limit.
        If _userDefinedKey.Length() > 27 Then
            Throw New ApplicationException("Key length can't be more than 27 characters")
        End If

        _theArrayofValues = SplitStringIntoFixedSizeStringArray(_value,
                                                              MAXSIZE)
        ' Only a Nothing value reaches this branch. It records a count of 1 and stores the value
        ' under "key.1" without markers.
        If _theArrayofValues Is Nothing Then
            _noOfSubStrings = 1
            QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, _userDefinedKey, _noOfSubStrings.ToString, _description, True)
            QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, _userDefinedKey & "." & _noOfSubStrings.ToString, theValue, _description & "_" & "1", False)
            QSSXDSProxy.UpdateSettings()
            Return True
        Else
            _noOfSubStrings = _theArrayofValues.Length()
        End If
        ' Capping comes after the count is taken, and retrieval strips exactly one character from
        ' each end of each piece.
        CapEntries(_theArrayofValues)

        ' The count goes under the bare key first. Each piece i then goes to "key.i" with
        ' description "LongStringSaver_i", and a single UpdateSettings call follows the whole
        ' batch.
        QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, _userDefinedKey, _noOfSubStrings.ToString(), _description, _clearPrevious)
        Dim i As Integer = 0

        For Each value As String In _theArrayofValues

            i += 1
            actualKey = _userDefinedKey & "." & i.ToString()
            QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, actualKey, value, _description & "_" & i.ToString(), _clearPrevious)
        Next

        QSSXDSProxy.UpdateSettings()
        Return True


    End Function

    ''' <summary>
    ''' The default value is returned only for a Nothing key or one longer than 27 characters. Every
    ''' other failure returns an empty string or Nothing.
    ''' </summary>
    Public Function RetrieveLargeStringSetting(ByVal theKey As String,
                                               ByVal theDefaultValue As String) As String
        Dim sb As New System.Text.StringBuilder
        Try
            _userDefinedKey = theKey
            _defaultReturnValue = theDefaultValue


            If _userDefinedKey Is Nothing Then
                Return _defaultReturnValue
            End If
            If _userDefinedKey.Length() > 27 Then
                Return _defaultReturnValue
            End If

            ' Resetting here means an exception caught by the outer Try makes the method return
            ' Nothing rather than an earlier call's result.
            _returnString = Nothing
            Dim noOfSubStrings As String = QSSXDSProxy.SettingValue(GENERALSECTION, _userDefinedKey, "0")

            Dim subStringCount As Integer = 0


            sb = New System.Text.StringBuilder

            ' A count that CInt can't convert leaves subStringCount at 0, so the loop is skipped
            ' and an empty string is returned. An absent key reads as "0" and gives the same
            ' result.
            Try
                subStringCount = CInt(noOfSubStrings)
            Catch ex As Exception
                _returnString = Nothing
            End Try

            Dim entry As String = Nothing
            Dim strrKey As String = Nothing

            For i As Integer = 1 To subStringCount

                strrKey = _userDefinedKey & "." & i.ToString()
                entry = UnCapEntry(QSSXDSProxy.SettingValue(GENERALSECTION, strrKey, Nothing))
                sb.Append(entry)
            Next

            _returnString = sb.ToString()
        Catch ex As Exception
            'string is not present so pass
        End Try

        Return _returnString


    End Function


    ''' <summary>
    ''' Uses the same layout and piece size as SaveLargeStringSetting, but limits the key to 26
    ''' characters instead of 27.
    ''' </summary>
    Public Function SaveExtraLargeStringSetting(ByVal theKey As String,
                               ByVal theValue As String) As Boolean
        _userDefinedKey = theKey
        _value = theValue
        _description = "LongStringSaver"
        Dim actualKey As String = Nothing

        If _userDefinedKey Is Nothing Then
            Throw New ApplicationException("Settings can't be saved without a Key")
        End If
        If _userDefinedKey.Length() > 26 Then
            Throw New ApplicationException("Key length can't be more than 26 characters")
        End If

        _theArrayofValues = SplitStringIntoFixedSizeStringArray(_value,
                                                              MAXSIZE)
        If _theArrayofValues Is Nothing Then
            _noOfSubStrings = 1
            QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, _userDefinedKey, _noOfSubStrings.ToString, _description, True)
            QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, _userDefinedKey & "." & _noOfSubStrings.ToString, theValue, _description & "_" & "1", False)
            QSSXDSProxy.UpdateSettings()
            Return True
        Else
            _noOfSubStrings = _theArrayofValues.Length()
        End If
        CapEntries(_theArrayofValues)

        QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, _userDefinedKey, _noOfSubStrings.ToString(), _description, _clearPrevious)
        Dim i As Integer = 0

        For Each value As String In _theArrayofValues

            i += 1
            actualKey = _userDefinedKey & "." & i.ToString()
            QSSXDSProxy.AddSettingsUpdate(GENERALSECTION, actualKey, value, _description & "_" & i.ToString(), _clearPrevious)
        Next

        QSSXDSProxy.UpdateSettings()
        Return True


    End Function


End Class
