Namespace TELTANORNetBase
''' <summary>Small shared helpers used across the library.</summary>
Public Module CoreRoutines

    ''' <summary>
    ''' Pads or cuts s to length. padRight pads (and cuts) on the right; otherwise the padding goes
    ''' on the left and a longer value keeps its rightmost characters, so "007" at 2 is "07".
    ''' </summary>
    Public Function GetFixedLengthString(ByVal s As String, ByVal length As Integer, ByVal padChar As Char, ByVal padRight As Boolean) As String
        s = If(s, "")
        If padRight Then Return s.PadRight(length, padChar).Substring(0, length)
        s = s.PadLeft(length, padChar)
        Return s.Substring(s.Length - length)
    End Function

    ''' <summary>Two-digit years above 49 are 19xx, the rest 20xx; a longer year is kept.</summary>
    Public Function getFullYear(ByVal yy As String) As String
        Dim y As String = If(yy, "").Trim
        If y.Length > 2 Then Return y
        Dim n As Integer = CInt(Val(y))
        Return If(n > 49, 1900 + n, 2000 + n).ToString
    End Function

    ''' <summary>False in a designer or under a debugger (development), True in a normal run.</summary>
    Public Function IsRunMode() As Boolean
        Return System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Runtime AndAlso Not Debugger.IsAttached
    End Function

    ''' <summary>
    ''' Keeps a form usable: a size under the minimum (or not positive) becomes the default, a size
    ''' over a positive maximum becomes the maximum, and a form that is off every screen moves to
    ''' defaultX/defaultY (-1 centres it on the primary screen).
    ''' </summary>
    Public Sub ValidateFormSizing(ByVal form As Form, ByVal defaultWidth As Integer, ByVal defaultHeight As Integer,
                                  ByVal minWidth As Integer, ByVal minHeight As Integer,
                                  ByVal maxWidth As Integer, ByVal maxHeight As Integer,
                                  ByVal defaultX As Integer, ByVal defaultY As Integer)
        If form.Width <= 0 OrElse form.Width < minWidth Then form.Width = defaultWidth
        If form.Height <= 0 OrElse form.Height < minHeight Then form.Height = defaultHeight
        If maxWidth > 0 AndAlso form.Width > maxWidth Then form.Width = maxWidth
        If maxHeight > 0 AndAlso form.Height > maxHeight Then form.Height = maxHeight
        Dim onScreen As Boolean = False
        For Each scr As Screen In Screen.AllScreens
            If scr.WorkingArea.IntersectsWith(New Rectangle(form.Location, form.Size)) Then onScreen = True
        Next
        If Not onScreen Then
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            form.Location = New Point(If(defaultX < 0, area.Left + Math.Max(0, (area.Width - form.Width) \ 2), defaultX),
                                      If(defaultY < 0, area.Top + Math.Max(0, (area.Height - form.Height) \ 2), defaultY))
        End If
    End Sub

    ''' <summary>
    ''' Grid sort order: two dates compare as dates, two numbers as numbers, anything else as text
    ''' (Nothing and DBNull as empty text).
    ''' </summary>
    Public Function GridSortDateCompare(ByVal v1 As Object, ByVal v2 As Object) As Integer
        Dim s1 As String = If(v1 Is Nothing OrElse IsDBNull(v1), "", v1.ToString)
        Dim s2 As String = If(v2 Is Nothing OrElse IsDBNull(v2), "", v2.ToString)
        Dim d1, d2 As Date
        Dim n1, n2 As Double
        If Double.TryParse(s1, n1) AndAlso Double.TryParse(s2, n2) Then Return n1.CompareTo(n2)
        If Date.TryParse(s1, d1) AndAlso Date.TryParse(s2, d2) Then Return Date.Compare(d1, d2)
        Return String.Compare(s1, s2, StringComparison.CurrentCulture)
    End Function

End Module
End Namespace
