Imports System.Net
Imports System.Net.Sockets
Imports LorroZo.TELTANORNetBase
Imports LorroZo.Databases
Imports V = LorroZo.TELTANORNetBase.AccountClassValidator.AcctClassValidationInfo.AcctClassValidations

' Jobs of the back-end client against the stand-in server (district 07 of stubs/Server/data: fields
' 3-2-4 Fund, Function, Object).
Public Class BackEndTests

    Private Shared Function District07(ByVal s As TELTANORSocketProxy) As GLDSYS.DISTRICT
        Return CType(AccountClassValidator.GetGLDSYSDistrict(s, "7", "24"), GLDSYS.DISTRICT)
    End Function

    <Fact>
    Public Sub DistrictIsReadAndAMissingOneComesBackBlank()
        Dim s = StandInServer.Socket()
        Dim d = District07(s)
        Assert.Equal({"07", "24", "Account Number"}, {d.No, d.YrNo, d.AcctTitle})
        ' AcFieldLen and the other field arrays are zero-based. Index 1 and index 2 are the second
        ' and third fields of the 3-2-4 layout.
        Assert.Equal({3, 9, 2, 4}, {d.AcNoFields, d.AcctclassLen, d.AcFieldLen(1), d.AcFieldLen(2)})
        Assert.Equal({"0002", "-", "N"}, {d.AcFieldId(1), d.AcFieldDelim(1), d.AcFieldType(1)})
        ' For a district that is not on file, the server sends a complete reply with no record,
        ' not status 04. The client turns that into a DISTRICT whose No is blank.
        Assert.Equal("", CType(AccountClassValidator.GetGLDSYSDistrict(s, "9", "24"), GLDSYS.DISTRICT).No)
        Assert.Null(s.MyCallBack) ' the socket's own (no) callback is back after the blank reply
        ' Full validation against a district that does not exist gives Nothing rather than an info
        ' object.
        Assert.Null(AccountClassValidator.GetAccountClassFullValidationInfo(s, "9", "24", "PO", "100105100"))
    End Sub

    <Fact>
    Public Sub AccountValidationGivesEachResultAndNamesTheMissingField()
        Dim s = StandInServer.Socket()
        Dim check = Function(acct As String) AccountClassValidator.GetAccountClassValidationInfo(s, "7", "24", acct)
        Assert.True(check("100105100").IsValidAccount)
        Assert.Equal(V.AccountNotOnFile, check("100205200").Info)
        Assert.Equal(V.AccountNotOpen, check("100105200").Info)
        Assert.Equal(V.AccountPseudoCodeNotDefined, check("200206300").Info)
        ' "11" is not a known value for the second field, so the server returns result 4 with the
        ' field master's name for it. The client words this as "not on file", followed by that
        ' name.
        Assert.Equal("Account not on file: no such Function", check("100115100").ToString)
        Dim garbled As New AccountClassValidator.AcctClassValidationInfo(V.AccountValid)
        ' When there is no digit at the result position, the result falls back to
        ' AccountUnknownError, whatever value the object was built with.
        garbled.Parse("-x") ' a reply with no digit at the result position
        Assert.Equal(V.AccountUnknownError, garbled.Info)

        ' With nothing listening, and with a server that accepts and never answers, each call
        ' returns its blank, invalid or empty result.
        Dim silent As New TcpListener(IPAddress.Loopback, 0), dead As New TcpListener(IPAddress.Loopback, 0)
        silent.Start() : dead.Start() : dead.Stop()
        Dim results As New List(Of String)
        ' The calls run on a background thread and are joined for at most 20 seconds. A hang then
        ' fails the assertion instead of blocking the whole run.
        Dim calls As New Threading.Thread(
            Sub()
                For Each l In {dead, silent}
                    TELTANORClass.Port = CType(l.LocalEndpoint, IPEndPoint).Port
                    Dim off As New TELTANORSocketProxy With {.TimeoutMilliseconds = 500}
                    results.Add(CType(AccountClassValidator.GetGLDSYSDistrict(off, "7", "24"), GLDSYS.DISTRICT).No)
                    results.Add(AccountClassValidator.GetAccountClassValidationInfo(off, "7", "24", "100105100").IsValidAccount.ToString)
                    results.Add((AccountClassValidator.GetAdditionalAcctClassValidationInfo(off, "7", "24", "PO", "100205100") Is Nothing).ToString)
                Next
            End Sub) With {.IsBackground = True}
        calls.Start()
        Dim ended As Boolean = calls.Join(20000)
        TELTANORClass.Port = StandInServer.Port
        silent.Stop()
        Assert.True(ended, "an account check hangs")
        ' results holds three entries for dead, then three for silent: a blank district number,
        ' "False" for the account check, and "True" because the AP check returned Nothing.
        Assert.Equal({"", "False", "True", "", "False", "True"}, results)
    End Sub

    <Fact>
    Public Sub APCheckPassesAnAllowedRecordTypeAndExplainsARefusal()
        Dim s = StandInServer.Socket()
        Assert.True(AccountClassValidator.GetAdditionalAcctClassValidationInfo(s, "7", "24", "PO", "100205100").IsValidAccount)
        Dim r = AccountClassValidator.GetAdditionalAcctClassValidationInfo(s, "7", "24", "AP", "100205100")
        Assert.False(r.IsValidAccount)
        Assert.Equal("Account not valid for AP record type AP", r.ToString)
    End Sub

    <Fact>
    Public Sub FullValidationNeedsBothChecks()
        Dim s = StandInServer.Socket()
        Assert.True(AccountClassValidator.GetAccountClassFullValidationInfo(s, "7", "24", "PO", "100205100").IsValidAccount)
        ' 100105200 fails the basic check as not open, so the full check stops with that text. The
        ' AP check is never reached.
        Assert.Equal("Account not open", AccountClassValidator.GetAccountClassFullValidationInfo(s, "7", "24", "PO", "100105200").ToString)
    End Sub

    <Fact>
    Public Sub APRequestBufferIs57Characters()
        Dim b = New AccountClassValidator.AdditionalAcctClassValidationRequestBuffer("7", "124", "EP", "100105100").ToString
        ' The year "124" keeps only its last two digits, giving "24". The account is padded to 50
        ' characters, making 2+2+2+50 places, and the 57th character is the flag. The flag is "A"
        ' for EP, and for PO it is blank.
        Assert.Equal("0724EP100105100" & Space(41) & "A", b)
        Assert.EndsWith("  ", New AccountClassValidator.AdditionalAcctClassValidationRequestBuffer("7", "24", "PO", "1").ToString)
    End Sub

    <Fact>
    Public Sub BatchValidationReportsTheBadAccount()
        Dim s = StandInServer.Socket()
        Dim buf As New AccountClassValidatorPerpay.AccountValidationBuffer(District07(s)) With {.District = "7", .Year = "24"}
        For Each a In {"100105100", "100105200", "100205100"}
            buf.AddAnAccount(a)
        Next
        Assert.Equal(137 + 3 * 46, buf.toString.Length)
        ' "0724003" is district 07, year 24 and an account count of 3.
        Assert.StartsWith("0724003", buf.toString)
        Assert.False(AccountClassValidatorPerpay.ValidAccountNumbers(s, buf))
        ' There is one reply row per account, in the order the accounts were sent. Code 2 is "not
        ' open", so a single bad account makes the whole batch invalid.
        Assert.Equal({0, 2, 0}, buf.ReturnData.Select(Function(r) r.ErrorCode).ToArray)
        Assert.Equal("100-10-5200", buf.ReturnData(1).FormattedAccount.Trim)
        Assert.Equal("Account not open", buf.ReturnData(1).ErrorText.Trim)
        ' ErrorMessage is Nothing for a row with code 0. Otherwise it ends with the four-digit
        ' code.
        Assert.Null(buf.ReturnData(0).ErrorMessage)
        Assert.EndsWith("(Err Code: 0002)", buf.ReturnData(1).ErrorMessage)
    End Sub

    <Fact>
    Public Sub FormAndGridLayoutsRoundTripThroughTheServer()
        StandInServer.Start()
        Using f As New Form With {.Name = "frmRoundTrip", .StartPosition = FormStartPosition.Manual, .Location = New Point(40, 50), .Size = New Size(420, 330)}
            SaveCustomSettings.SaveFormSettings(f)
            f.Location = New Point(0, 0)
            f.Size = New Size(200, 200)
            SaveCustomSettings.LoadFormSettings(f, 500, 400)
            Assert.Equal(New Rectangle(40, 50, 420, 330), f.Bounds)
            ' A form hanging a few pixels off the left edge must keep its place when the settings
            ' are loaded again, rather than being moved back to 0.
            f.Location = New Point(-8, 50) ' a window hanging off the left edge
            SaveCustomSettings.SaveFormSettings(f)
            f.Location = New Point(0, 0)
            SaveCustomSettings.LoadFormSettings(f, 500, 400)
            Assert.Equal(New Point(-8, 50), f.Location)
        End Using
        Dim g1 As New LorroZo.GUI.Controls.TELTANORGridNET, g2 As New LorroZo.GUI.Controls.TELTANORGridNET
        For Each g In {g1, g2}
            For i As Integer = 0 To 14
                g.Columns.Add("c" & i, "C" & i)
            Next
        Next
        g1.Columns(3).Width = 123
        g1.Columns(14).Visible = False
        SaveCustomSettings.SaveGridSettings(g1, True, True, True, "RoundTripGrid")
        ' g2 has never been changed, so the width and visibility it shows can only have come from
        ' the settings saved under "RoundTripGrid".
        SaveCustomSettings.LoadGridSettings(g2, True, True, True, "RoundTripGrid")
        Assert.Equal(123, g2.Columns(3).Width)
        Assert.False(g2.Columns(14).Visible)
    End Sub

    <Fact>
    Public Sub LargeStringsAreSavedInPiecesAndLongKeysRefused()
        StandInServer.Start()
        ' The value is 9 one-digit numbers, 71 two-digit numbers and 79 pipes, which makes 230
        ' characters. In pieces of 126, ceiling(230 / 126) = 2, so the setting "LongValue" itself
        ' holds "2".
        Dim value As String = String.Join("|", Enumerable.Range(1, 80))
        Dim saver As New LargeStringSaver
        Assert.True(saver.SaveLargeStringSetting("LongValue", value))
        Assert.Equal(value, New LargeStringSaver().RetrieveLargeStringSetting("LongValue", ""))
        Assert.Equal(CInt(Math.Ceiling(value.Length / 126)).ToString, QSSXDSProxy.SettingValue("GENERAL", "LongValue", ""))
        ' A key of 28 characters is refused with an ApplicationException.
        Assert.Throws(Of ApplicationException)(Function() saver.SaveLargeStringSetting(New String("k"c, 28), "x"))
    End Sub

    <Fact>
    Public Sub GridSortOrdersDatesNumbersAndText()
        ' Date strings compare as dates, even though "12/31/2023" sorts after "01/02/2024" as
        ' text. Numbers compare by value ("9" before "10"), text compares without case ("apple"
        ' before "Banana"), and DBNull sorts first.
        Assert.True(CoreRoutines.GridSortDateCompare("12/31/2023", "01/02/2024") < 0)
        Assert.True(CoreRoutines.GridSortDateCompare("9", "10") < 0)
        Assert.True(CoreRoutines.GridSortDateCompare("apple", "Banana") < 0)
        Assert.True(CoreRoutines.GridSortDateCompare(DBNull.Value, "a") < 0)
    End Sub
End Class
