Public Class HtmlToRtfTests
    <Fact>
    Public Sub HTMLToTextDropsLineBreaksAndDecodesEntities()
        Dim conv As New LorroZo.clsHTMLtoRTF()
        Assert.Equal("Totals 1<b> a&lt;b", conv.HTMLToText("<html><head><title>T</title></head>Totals <b>1</b>" & vbCrLf & "&lt;b&gt; a&amp;lt;b</html>"))
        Assert.Equal("1 < 2 > 0 & more", conv.HTMLToText("1 &lt; 2 &gt; 0 &amp; more"))
    End Sub
End Class
