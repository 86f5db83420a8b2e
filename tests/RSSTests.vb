''' <summary>
''' The RSS Feeds tab with feeds served by the stand-in server.
''' </summary>
Public Class RSSTests
    Private oLog As New List(Of String)
    Private oNews As wcNews
    Private tv As TreeView
    Private lv As ListView

    ''' <summary>
    ''' Feeds are written as "group,title;url" joined by "|". The third feed points at a file the
    ''' server does not have, so it can fail.
    ''' </summary>
    Public Sub New()
        oNews = NewNews(oLog, Sub(n)
                                  n.strGroup = "Markets;World"
                                  n.strRSS = "Markets,Market News;" & strUrl & "rss/market.xml|World,World Markets;" & strUrl & "rss/world.xml|World,Missing;" & strUrl & "rss/missing.xml"
                                  n.strInterValRSS = "5-Minute"
                              End Sub)
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
        tv = Find(Of TreeView)(oNews, "TreeViewRSS")
        lv = Find(Of ListView)(oNews, "ListViewRSS")
        ' The RSSFeeds page is selected so its tree and list are the ones in view.
        Run(Sub() Find(Of TabControl)(oNews, "TabControl1").SelectedTab = Find(Of TabPage)(oNews, "RSSFeeds"))
    End Sub

    Private Function FeedTexts() As String()
        ' Group nodes are flattened to their feed nodes, whose captions read "Title (unread
        ' count)".
        Return Run(Function() tv.Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)).Select(Function(f) f.Text).ToArray())
    End Function

    Private Sub ToolStripClick(ByVal strItem As String)
        ' The click is posted with BeginInvoke so Run returns even when the item opens a dialog
        ' that blocks.
        Run(Sub() oNews.BeginInvoke(Sub() Find(Of ToolStrip)(oNews, "ToolStripRSS").Items(strItem).PerformClick()))
    End Sub

    ''' <summary>
    ''' In the open Manage RSS dialog, removes the feed with that title and closes the dialog.
    ''' </summary>
    Private Sub RemoveInManageRSS(ByVal strTitle As String)
        ' The feed's title is matched in the second column of ListView1. The form is closed
        ' afterwards so later lookups of open forms find no leftover dialog.
        Run(Sub()
                Dim oForm As frmRSSSetting = Application.OpenForms.OfType(Of frmRSSSetting).First()
                CType(oForm.Controls.Find("ListView1", True)(0), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = strTitle).Selected = True
                CType(oForm.Controls.Find("btnRemove", True)(0), Button).PerformClick()
                oForm.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedFeedsAppearWithTheirUnreadCountsAndAFailingOneIsReported()
        ' The failing feed still appears with 0 unread, and its failure is reported through
        ' SendErrorMsg with the feed URL.
        Assert.True(WaitFor(Function() FeedTexts().SequenceEqual({"Market News (3)", "World Markets (3)", "Missing (0)"})), String.Join("|", FeedTexts()))
        Assert.Equal({"Markets", "World"}, Run(Function() tv.Nodes.Cast(Of TreeNode).Select(Function(g) g.Name).ToArray()))
        Assert.Contains(oLog, Function(x) x.StartsWith("SendErrorMsg(") AndAlso x.Contains("RSS Feed - ") AndAlso x.Contains("missing.xml"))
        ' GetGroupRSS returns the group list as it was configured.
        Assert.Equal("Markets;World", oNews.GetGroupRSS())
        Assert.Equal("5-Minute", Run(Function() CType(Find(Of ToolStrip)(oNews, "ToolStripRSS").Items("ToolStripComboBox1"), ToolStripComboBox).Text))
    End Sub

    <Fact>
    Public Sub SelectingAFeedListsItsItemsAndOpeningOneMarksItRead()
        ' Waiting for the feed counts ensures the feed's items have been fetched before it is
        ' selected.
        Assert.True(WaitFor(Function() FeedTexts()(1) = "World Markets (3)"))
        ' Group nodes are keyed by group name and feed nodes by title.
        Run(Sub() tv.SelectedNode = tv.Nodes("World").Nodes("World Markets"))
        Assert.True(WaitFor(Function() lv.Items.Count = 3))
        ' Double-clicking the first item opens it. Its second-column text is the key later used to
        ' mark it read.
        Dim strKey As String = Run(Function()
                                       lv.Items(0).Selected = True
                                       Raise(lv, "OnDoubleClick", EventArgs.Empty)
                                       Return lv.Items(0).SubItems(1).Text
                                   End Function)
        ' The key is a yyyy-MM-dd HH:mm:ss stamp, " - ", then the item title.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d - .+", strKey)
        Assert.Contains(oLog, Function(x) x.StartsWith("OpenRSS(http"))
        ' Image 10 marks a read item.
        Assert.Equal(10, Run(Function() lv.Items(0).ImageIndex))
        ' GetRevieveReaded returns the key of the item just read.
        Assert.Equal(strKey, oNews.GetRevieveReaded())
        ' The feed's unread count falls from 3 to 2.
        Assert.True(WaitFor(Function() FeedTexts()(1) = "World Markets (2)"))
    End Sub

    <Fact>
    Public Sub TheDialogsAddAGroupAndAFeedAndRemoveIt()
        ToolStripClick("ToolStripManageGroup")
        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of frmFolderSetting).Any()))
        Run(Sub()
                Dim oForm As frmFolderSetting = Application.OpenForms.OfType(Of frmFolderSetting).First()
                oForm.Controls.Find("txtGroup", True)(0).Text = "Thai"
                CType(oForm.Controls.Find("btnAdd", True)(0), Button).PerformClick()
                oForm.Close()
            End Sub)
        ' The new group appears as a tree node keyed by its name.
        Assert.True(WaitFor(Function() tv.Nodes.ContainsKey("Thai")))

        ToolStripClick("tsSettingRSS")
        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of frmRSSSetting).Any()))
        Run(Sub()
                Dim oForm As frmRSSSetting = Application.OpenForms.OfType(Of frmRSSSetting).First()
                ' ComboBox2 picks the group the new feed goes into.
                oForm.Controls.Find("ComboBox2", True)(0).Text = "Thai"
                oForm.Controls.Find("txtTitle", True)(0).Text = "Economy"
                oForm.Controls.Find("txtURL", True)(0).Text = strUrl & "rss/economy.xml"
                CType(oForm.Controls.Find("btnAdd", True)(0), Button).PerformClick()
            End Sub)
        ' The new feed is fetched at once and shows two unread items.
        Assert.True(WaitFor(Function() tv.Nodes("Thai").Nodes.Count = 1 AndAlso tv.Nodes("Thai").Nodes(0).Text = "Economy (2)"))
        ' GetRSS holds the new feed in the same "group,title;url" form used by strRSS.
        Assert.Contains("Thai,Economy;" & strUrl & "rss/economy.xml", oNews.GetRSS())
        RemoveInManageRSS("Economy")
        Assert.True(WaitFor(Function() tv.Nodes("Thai").Nodes.Count = 0))
    End Sub

    <Fact>
    Public Sub RemovingAFeedInTheDialogLowersTheUnreadTotalAtOnce()
        Dim tp As TabPage = Find(Of TabPage)(oNews, "RSSFeeds")
        ' The tab caption totals unread items across feeds: 3 + 3 + 0 = 6.
        Assert.True(WaitFor(Function() tp.Text = "RSSFeeds (6)"))
        ToolStripClick("tsSettingRSS")
        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of frmRSSSetting).Any()))
        RemoveInManageRSS("World Markets")
        ' Removing World Markets drops its 3 unread items from the total, 6 - 3 = 3. A 5 s limit
        ' checks that the change is prompt.
        Assert.True(WaitFor(Function() tp.Text = "RSSFeeds (3)", 5000), Run(Function() tp.Text))
    End Sub

    <Fact>
    Public Sub TheIntervalBoxChangesTheRefreshPeriod()
        ' Choosing an interval raises SaveIntervalRSS and updates strInterValRSS.
        Run(Sub() CType(Find(Of ToolStrip)(oNews, "ToolStripRSS").Items("ToolStripComboBox1"), ToolStripComboBox).SelectedItem = "30-Second")
        Assert.Contains("SaveIntervalRSS(30-Second)", oLog)
        Assert.Equal("30-Second", oNews.strInterValRSS)
        ' oRSS is a non-public property, read through reflection. Its timer takes 30000 ms for
        ' "30-Second".
        Dim oRSS As clsRSS = GetType(wcNews).GetProperty("oRSS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oNews)
        Assert.Equal(30000, Run(Function() oRSS.oTimerRSS.Interval))
    End Sub
End Class
