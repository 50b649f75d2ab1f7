Public Class HtmlToRtfTests
    <Fact>
    Public Sub HTMLToTextDropsLineBreaksAndDecodesEntities()
        Dim conv As New LorroZo.clsHTMLtoRTF()
        Assert.Equal("<p>a&lt;b</p>x", conv.HTMLToText("<p>a&amp;lt;b</p>" & vbCrLf & "x"))
        Assert.Equal("1 < 2 > 0 & more", conv.HTMLToText("1 &lt; 2 &gt; 0 &amp; more"))
    End Sub
End Class
