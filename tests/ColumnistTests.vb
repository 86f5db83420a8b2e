Imports System.IO

''' <summary>
''' The Columns tab and the stock insight panel.
''' </summary>
Public Class ColumnistTests
    ''' <summary>
    ''' Each public wcNews event is appended here as "Name(arg1, arg2, ...)" by the recorders that
    ''' NewNews attaches. xUnit creates a new class instance for each test, so every test starts
    ''' with an empty log.
    ''' </summary>
    Private oLog As New List(Of String)

    ''' <summary>
    ''' Builds and loads a control with the Columns tab turned on by the "Y;Columns" setting. It
    ''' waits for the first LoadComplete event, then selects the tpColumnist page on the UI thread,
    ''' so each test starts on that tab.
    ''' </summary>
    Private Function NewColumnist() As wcNews
        Dim oNews As wcNews = NewNews(oLog, Sub(n) n.TabeFinColumnist = "Y;Columns")
        ' WaitFor polls the condition on the UI thread every 100 ms for up to 20 seconds. A False
        ' result fails the test at this point.
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
        Run(Sub() Find(Of TabControl)(oNews, "TabControl1").SelectedTab = Find(Of TabPage)(oNews, "tpColumnist"))
        Return oNews
    End Function

    <Fact>
    Public Sub TheColumnsTabListsTheColumnistsAndLoadsTheOneSelected()
        Dim oNews As wcNews = NewColumnist()
        Dim tc As TabControl = Find(Of TabControl)(oNews, "tcColumnist")
        Assert.Equal("Columns", Run(Function() Find(Of TabPage)(oNews, "tpColumnist").Text))
        ' The columnist pages arrive asynchronously, so the count is polled rather than read once.
        ' Three pages is the number the server's columnists.txt yields, as the failure test below
        ' also relies on.
        Assert.True(WaitFor(Function() tc.TabPages.Count = 3 AndAlso tc.Visible))
        ' The top label shows the title of the column on the selected page, starting with the
        ' first page.
        Assert.Equal("Market Outlook with Somchai", Run(Function() Find(Of Label)(oNews, "lblColumnistTop").Text))
        ' Index 2 is the third page. The next assertion reads the label without waiting, so the
        ' label must change during this same UI-thread call.
        Run(Sub() tc.SelectedIndex = 2)
        Assert.Equal("Bank Watch", Run(Function() Find(Of Label)(oNews, "lblColumnistTop").Text))
    End Sub

    <Fact>
    Public Sub AFailedListShowsTheErrorAndAsksAgain()
        ' strDataDir is a temporary copy of the server data made once per test run, so renaming a
        ' file there leaves the checked-in data untouched.
        Dim strFile As String = Path.Combine(strDataDir, "columnists.txt")
        ' With the list file renamed, the request for the columnist list cannot succeed, which
        ' drives the error path.
        File.Move(strFile, strFile & ".off")
        Dim oNews As wcNews
        ' The Finally restores the file even when the assertion fails. Later tests share the same
        ' data folder and need the file back.
        Try
            oNews = NewColumnist()
            ' The error is shown as a visible Label inside the content panel, so any visible label
            ' there counts as the error text.
            Assert.True(WaitFor(Function() Find(Of Panel)(oNews, "pnlColumnistContent").Controls.OfType(Of Label).Any(Function(l) l.Visible)))
        Finally
            File.Move(strFile & ".off", strFile)
        End Try
        ' The file is back by now, so pressing btnReset must fetch the list again and rebuild the
        ' three pages.
        Run(Sub() CType(Find(Of Panel)(oNews, "pnlColumnistTop").Controls("btnReset"), Button).PerformClick())
        Assert.True(WaitFor(Function() Find(Of TabControl)(oNews, "tcColumnist").TabPages.Count = 3))
    End Sub

    ''' <summary>
    ''' NewNews applies these settings before the control is added to the form and loaded, so the
    ''' insight panel starts shown at 300 px against the server's page.
    ''' </summary>
    Private Function NewInsightNews() As wcNews
        Return NewNews(oLog, Sub(n)
                                 n.CanUseInsightNews = True
                                 n.MainWebUrl = strUrl
                                 n.StockInsightPath = "insight/index.html"
                                 n.StockInsightWidth = 300
                                 n.DisplayStockInsight = True
                             End Sub)
    End Function

    <Fact>
    Public Sub TheInsightPanelFollowsTheSearchedSymbolAndHides()
        Dim oNews As wcNews = NewInsightNews()
        Dim pnl As Panel = Find(Of Panel)(oNews, "pnlStockInsight")
        ' The configured width is in place before any load completes, so it is read without
        ' waiting.
        Assert.Equal(300, Run(Function() pnl.Width))
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
        ' Reload runs the change and waits for a new LoadComplete. The lower-case "ptt" must come
        ' back upper-cased as "PTT".
        Reload(oLog, Sub() oNews.SymbolList = "ptt")
        Assert.True(WaitFor(Function() oNews.StockInsightSymbol = "PTT"))
        ' Hiding shrinks the panel to the width of pnlButtonHide, which holds the toggle button,
        ' instead of removing the panel.
        Run(Sub() Find(Of Button)(oNews, "btnHideStockInsight").PerformClick())
        Assert.Equal(Run(Function() Find(Of Panel)(oNews, "pnlButtonHide").Width), Run(Function() pnl.Width))
        Assert.False(oNews.DisplayStockInsight)
        ' The same button toggles back, restoring the configured 300 px.
        Run(Sub() Find(Of Button)(oNews, "btnHideStockInsight").PerformClick())
        Assert.Equal(300, Run(Function() pnl.Width))
        ' Each of the two clicks raised DisplayStockInsightChange once, so there are two entries.
        Assert.Equal(2, Count(oLog, "DisplayStockInsightChange("))
    End Sub

    <Fact>
    Public Sub TheHostHidesAndShowsTheInsightPanelThroughDisplayStockInsight()
        Dim oNews As wcNews = NewInsightNews()
        Dim pnl As Panel = Find(Of Panel)(oNews, "pnlStockInsight")
        ' Setting the property from the host acts like the button and also raises the change
        ' event: 1 entry after hiding, 2 after showing again.
        Run(Sub() oNews.DisplayStockInsight = False)
        Assert.False(oNews.DisplayStockInsight)
        Assert.Equal(Run(Function() Find(Of Panel)(oNews, "pnlButtonHide").Width), Run(Function() pnl.Width))
        Assert.Equal(1, Count(oLog, "DisplayStockInsightChange("))
        Run(Sub() oNews.DisplayStockInsight = True)
        Assert.True(oNews.DisplayStockInsight)
        Assert.Equal(300, Run(Function() pnl.Width))
        Assert.Equal(2, Count(oLog, "DisplayStockInsightChange("))
    End Sub
End Class
