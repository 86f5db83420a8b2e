Imports System.IO

''' <summary>
''' The stand-in service answers from its data files as they are at each request.
''' </summary>
Public Class ServiceDataTests
    <Fact>
    Public Sub AnEditedNewsFileChangesTheNextPage()
        Dim oLog As New List(Of String)
        Dim oNews As wcNews = NewNews(oLog)
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
        File.AppendAllText(Path.Combine(strDataDir, "news.txt"), vbLf & "ZZTOP#A line added to the data file#D-0 00:00:01#99999#SET#1001#ENERG#01#E##1#" & vbLf)
        Reload(oLog, Sub() oNews.SymbolList = "ZZTOP")
        Assert.Equal({"00:00:01  SET  [ ZZTOP ]  A line added to the data file"}, Rows(Find(Of ListView)(oNews, "ListView_news")))
    End Sub
End Class
