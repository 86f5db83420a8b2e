Public Class NewsTabTests
    <Fact>
    Public Sub LoadListsTodaysFirstPage()
        Dim oLog As New List(Of String)
        Dim oNews As wcNews = NewNews(oLog)
        Assert.True(WaitFor(Function() Find(Of GroupBox)(oNews, "GroupBox_option").Text.StartsWith("Page : 1/")))
        Run(Sub()
                Dim lv As ListView = Find(Of ListView)(oNews, "ListView_news")
                Assert.Equal(50, lv.Items.Count)
                Assert.Matches("^\d\d:\d\d:\d\d  \S.*  \[ .+ \]  .+", lv.Items(0).SubItems(1).Text)
            End Sub)
    End Sub
End Class
