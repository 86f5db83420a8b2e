''' <summary>
''' Topic tabs from NewTab and TabSectorHighlight with their industry.
''' </summary>
Public Class TopicTabTests
    ''' <summary>
    ''' The constructor counts "LoadComplete(" entries in oLog to wait for the first load, and the
    ''' Reload helper is handed the same list for every later load.
    ''' </summary>
    Private oLog As New List(Of String)
    Private oNews As wcNews
    Private tc As TabControl

    Public Sub New()
        ' The setup builds two category tabs from NewTab, "6700;Stock" and "7300;Foreign", and one
        ' sector tab from TabSectorHighlight, "BANKS;Banks". The Industry map ties the BANKS key
        ' to the BANK industry, which the Banks tab matches later. Flash is switched off.
        oNews = NewNews(oLog, Sub(n)
                                  n.NewTab = "6700;Stock|7300;Foreign"
                                  n.TabSectorHighlight = "BANKS;Banks"
                                  n.Industry = New Dictionary(Of String, List(Of String)) From {{"BANKS", New List(Of String) From {"BANK"}}}
                                  n.Flash = False
                              End Sub)
        tc = Find(Of TabControl)(oNews, "TabControl1")
        ' Each test starts only after at least one load has completed.
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
    End Sub

    Private Function Page(ByVal intIndex As Integer) As TabPage
        Return Run(Function() tc.TabPages(intIndex))
    End Function

    <Fact>
    Public Sub SelectingATabLoadsItsOwnNewsAndKeepsItsPage()
        ' Tab order follows the setup: ALL News comes first, then the NewTab entries in order,
        ' then the sector tab. That makes Stock index 1 and Banks index 3.
        Assert.Equal({"ALL News", "Stock", "Foreign", "Banks"}, Run(Function() tc.TabPages.Cast(Of TabPage).Take(4).Select(Function(p) p.Text).ToArray()))
        Assert.Equal({3, 8}, Run(Function() {tc.TabPages(1).ImageIndex, tc.TabPages(2).ImageIndex}))
        Reload(oLog, Sub() tc.SelectedIndex = 1)
        Dim lv As ListView = Run(Function() CType(tc.TabPages(1).Controls("ListView_news1"), ListView))
        Assert.True(Rows(lv).Count > 0)
        ' The third sub-item of every Stock row must contain the tab's category code 6700.
        Assert.All(Run(Function() lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToList()), Sub(c) Assert.Contains("6700", c))
        Assert.StartsWith("Page : 1/", Run(Function() Find(Of GroupBox)(oNews, "GroupBox_option").Text))
        Assert.False(Run(Function() Find(Of Button)(oNews, "Button_language").Enabled))
        Assert.Equal("Previous 3 Month(s)", Run(Function() Find(Of Label)(oNews, "Label_date").Text))

        ' The Stock rows and page text are saved here so they can be compared after a visit to
        ' Banks.
        Dim arrStock As List(Of String) = Rows(lv)
        Dim strPage As String = Run(Function() Find(Of GroupBox)(oNews, "GroupBox_option").Text)
        Reload(oLog, Sub() tc.SelectedIndex = 3)
        Dim lvBanks As ListView = Run(Function() CType(tc.TabPages(3).Controls("ListView_news3"), ListView))
        Assert.NotEmpty(Rows(lvBanks))
        ' Every Banks row shows KBANK, SCB, BBL or a dash as its symbol.
        Assert.All(Rows(lvBanks), Sub(r) Assert.Matches("\[ (KBANK|SCB|BBL|-) \]", r))
        ' Switching back uses Run rather than Reload, and the rows and page text must still equal
        ' the saved ones.
        Run(Sub() tc.SelectedIndex = 1)
        Assert.Equal(arrStock, Rows(lv))
        Assert.Equal(strPage, Run(Function() Find(Of GroupBox)(oNews, "GroupBox_option").Text))
        ' Both visited tabs must appear in GetNewsAllParam, keyed by category code or sector key.
        ' The text after "#" is the same for both, since both are on page 1 with the Previous 3
        ' Month(s) range.
        Assert.Contains("tp'_'6700#1;3;M;", oNews.GetNewsAllParam())
        Assert.Contains("tp'_'BANKS#1;3;M;", oNews.GetNewsAllParam())
    End Sub

    <Fact>
    Public Sub SearchAndPagingOnATabUseTheTabsQuery()
        Reload(oLog, Sub() tc.SelectedIndex = 1)
        ' Enter in Box_searchsymbol submits the search while Stock is selected, so each result
        ' must match both PTTEP and category 6700.
        Reload(oLog, Sub()
                         Find(Of TextBox)(oNews, "Box_searchsymbol").Text = "PTTEP"
                         Raise(Find(Of TextBox)(oNews, "Box_searchsymbol"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     End Sub)
        Dim lv As ListView = Run(Function() CType(tc.TabPages(1).Controls("ListView_news1"), ListView))
        Assert.All(Rows(lv), Sub(r) Assert.Contains("[ PTTEP ]", r))
        Assert.All(Run(Function() lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToList()), Sub(c) Assert.Contains("6700", c))
        ' Reset restores the 3-month label and brings back rows for other symbols on the same
        ' list.
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_reset").PerformClick())
        Assert.Equal("Previous 3 Month(s)", Run(Function() Find(Of Label)(oNews, "Label_date").Text))
        Assert.Contains(Rows(lv), Function(r) Not r.Contains("[ PTTEP ]"))
    End Sub

    <Fact>
    Public Sub ATabsPreviousSixMonthsStaysAfterASearchOnAnotherTab()
        Reload(oLog, Sub() tc.SelectedIndex = 1)
        OpenDialog(oNews)
        Reload(oLog, Sub()
                         ' Previous, 6, and ComboBox_time index 2 together give the label
                         ' "Previous 6 Month(s)".
                         Dlg(Of RadioButton)("RadioButton_date_previous").Checked = True
                         Dlg(Of NumericUpDown)("NumericUpDown_number").Value = 6
                         Dlg(Of ComboBox)("ComboBox_time").SelectedIndex = 2
                         Dlg(Of Button)("Button_OK").PerformClick()
                     End Sub)
        Assert.Equal("Previous 6 Month(s)", Run(Function() Find(Of Label)(oNews, "Label_date").Text))
        ' DELTA is searched on ALL News. The Stock tab must keep its own 6-month range afterwards.
        Run(Sub() tc.SelectedIndex = 0)
        Reload(oLog, Sub()
                         Find(Of TextBox)(oNews, "Box_searchsymbol").Text = "DELTA"
                         Raise(Find(Of TextBox)(oNews, "Box_searchsymbol"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     End Sub)
        Reload(oLog, Sub() tc.SelectedIndex = 1)
        Assert.Equal("Previous 6 Month(s)", Run(Function() Find(Of Label)(oNews, "Label_date").Text))
    End Sub

    <Fact>
    Public Sub LiveNewsIsCountedOnItsTabs()
        Reload(oLog, Sub() tc.SelectedIndex = 1)
        Run(Sub()
                ' The last argument is the category code and the fifth is the industry. ALL News
                ' counts all 4 messages. Stock counts 1, because "67001" is not taken as 6700.
                ' Banks counts the 2 BANK messages. Foreign gets no suffix.
                oNews.DataIn(NewsMsg("16:30:00", "Stock news for SCB", "SET", "SCB", "BANK", "6700"))
                oNews.DataIn(NewsMsg("16:31:00", "Bank sector news", "SET", "KBANK", "BANK", "1001"))
                oNews.DataIn(NewsMsg("16:32:00", "Energy news", "SET", "PTT", "ENERG", "1001"))
                oNews.DataIn(NewsMsg("16:33:00", "Another category", "SET", "PTT", "ENERG", "67001"))
            End Sub)
        Assert.Equal({"ALL News(4)", "Stock(1)", "Foreign", "Banks(2)"}, Run(Function() tc.TabPages.Cast(Of TabPage).Take(4).Select(Function(p) p.Text).ToArray()))
        ' The SCB message is the only Stock row. It shows the time, market, bracketed symbol and
        ' headline, separated by two spaces.
        Assert.Equal("16:30:00  SET  [ SCB ]  Stock news for SCB", Rows(Run(Function() CType(tc.TabPages(1).Controls("ListView_news1"), ListView)))(0))
    End Sub
End Class
