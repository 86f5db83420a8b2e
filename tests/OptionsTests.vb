''' <summary>
''' The news options dialog: its lists from NewsOptions, filters, dates, multimedia, highlights.
''' </summary>
Public Class OptionsTests
    ''' <summary>
    ''' "|" separates sections and ";" separates entries. Each entry is "code,Thai,English", and an
    ''' optional "Group/" prefix nests the entry under a parent node named Group.
    ''' </summary>
    Private Const OPTIONS As String = "SOURCE=SET,ตลาดหลักทรัพย์,SET;IR,นักลงทุนสัมพันธ์,Investor Relations|SECTOR=Finance/BANK,ธนาคาร,Banking;Resources/ENERG,พลังงาน,Energy|CATEGORY=6700,หุ้น,Stock news;Markets/4704,เอเชีย,Asia"
    Private oLog As New List(Of String)
    Private oNews As wcNews
    Private lv As ListView

    ''' <summary>
    ''' Flashing is turned off and PTT is highlighted in #FF00FF, which equals Color.Magenta's ARGB
    ''' value as checked below.
    ''' </summary>
    Public Sub New()
        oNews = NewNews(oLog, Sub(n)
                                  n.NewsOptions = OPTIONS
                                  n.HighLightStock = "PTT,#FF00FF"
                                  n.Flash = False
                              End Sub)
        lv = Find(Of ListView)(oNews, "ListView_news")
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
    End Sub

    ''' <summary>
    ''' Reload waits for a new LoadComplete, so this helper fits only buttons that reload. Cancel is
    ''' pressed through Run instead.
    ''' </summary>
    Private Sub CloseDialog(ByVal strButton As String)
        Reload(oLog, Sub() Dlg(Of Button)(strButton).PerformClick())
    End Sub

    <Fact>
    Public Sub TheDialogOpensWithItsListsAndTheStoredSettings()
        ' OpenDialog waits until the last dialog is closed and no longer modal. It then posts the
        ' button click, because ShowDialog would otherwise block the call.
        OpenDialog(oNews)
        Run(Sub()
                ' Tree nodes are keyed by code and captioned in the tree's language; for example,
                ' IR shows as "Investor Relations" in the English customize tree.
                Assert.Equal("Investor Relations", Dlg(Of TreeView)("TreeView_source_Customize").Nodes("IR").Text)
                Assert.Equal("พลังงาน", Dlg(Of TreeView)("TreeView_sector_th").Nodes("Resources").Nodes("ENERG").Text)
                Assert.Equal(2, Dlg(Of TreeView)("TreeView_highlight_eng").Nodes.Count)
                Assert.True(Dlg(Of RadioButton)("RadioButton_all").Checked)
                Assert.True(Dlg(Of RadioButton)("RadioButton_with_multimedia").Checked)
                Assert.True(Dlg(Of TabControl)("TabControl_option").TabPages(0).Enabled)
                ' Cancel ends the modal loop. Nothing here waits for a reload.
                Dlg(Of Button)("Button_Cancel").PerformClick()
            End Sub)
        ' Rows show the source by its English name from NewsOptions rather than by its code.
        Assert.Contains(Rows(lv), Function(r) r.Contains("  Investor Relations  [ "))
    End Sub

    <Fact>
    Public Sub OKWithASourceAndSectorReloadsOnlyMatchingNewsAndFiltersLiveNews()
        OpenDialog(oNews)
        Run(Sub()
                Dlg(Of RadioButton)("RadioButton_source_customize").Checked = True
                Dlg(Of TreeView)("TreeView_source_Customize").Nodes("IR").Checked = True
                Dlg(Of RadioButton)("RadioButton_sector_customize").Checked = True
                ' BANK is ticked in both the English and the Thai sector trees.
                Dlg(Of TreeView)("TreeView_sector_eng").Nodes("Finance").Nodes("BANK").Checked = True
                Dlg(Of TreeView)("TreeView_sector_th").Nodes("Finance").Nodes("BANK").Checked = True
            End Sub)
        CloseDialog("Button_OK")
        ' The chosen codes are stored quoted, as "'IR'" and "'BANK'".
        Assert.Equal("'IR'", oNews.Source)
        Assert.Equal("'BANK'", oNews.Sector)
        ' After the reload, every row is from Investor Relations and carries a bank symbol or
        ' none.
        Assert.All(Rows(lv), Sub(r) Assert.Matches("^\d\d:\d\d:\d\d  Investor Relations  \[ (KBANK|SCB|BBL|-) \]", r))
        Run(Sub()
                ' Live news passes the same filters: the SET message is dropped and the IR one
                ' goes on top.
                oNews.DataIn(NewsMsg("09:00:01", "From SET", "SET", "KBANK", "BANK", "1001"))
                oNews.DataIn(NewsMsg("09:00:02", "From IR", "IR", "KBANK", "BANK", "1001"))
            End Sub)
        Assert.Equal("09:00:02  Investor Relations  [ KBANK ]  From IR", Rows(lv)(0))
        Assert.DoesNotContain(Rows(lv), Function(r) r.Contains("From SET"))
    End Sub

    <Fact>
    Public Sub ADateRangeAndMultimediaChoiceReloadWithThatRangeAndKind()
        OpenDialog(oNews)
        Run(Sub()
                Dlg(Of RadioButton)("RadioButton_date_previous").Checked = True
                Dlg(Of NumericUpDown)("NumericUpDown_number").Value = 7
                Dlg(Of ComboBox)("ComboBox_time").SelectedIndex = 1
                Dlg(Of RadioButton)("RadioButton_multimedia_only").Checked = True
            End Sub)
        CloseDialog("Button_OK")
        Assert.Equal(TypeDate.Previous, oNews.WhereDate)
        Assert.Equal(Multimedia.multimedia_only, oNews.MultimediaType)
        ' The date label now reads "Previous 7 Day(s)" instead of today's date.
        Assert.Equal("Previous 7 Day(s)", Run(Function() Find(Of Label)(oNews, "Label_date").Text))
        ' Apart from rows with images 3, 4, 6 or 8, every row must show image 7 under
        ' multimedia_only.
        Assert.All(Run(Function() lv.Items.Cast(Of ListViewItem).Where(Function(i) Not {3, 4, 6, 8}.Contains(i.ImageIndex)).Select(Function(i) i.ImageIndex).ToList()), Sub(i) Assert.Equal(7, i))
        ' Over a multi-day range, rows prefix the time with a dd/MM/yy date.
        Assert.Contains(Rows(lv), Function(r) Text.RegularExpressions.Regex.IsMatch(r, "^\d\d/\d\d/\d\d \d\d:\d\d:\d\d  "))
    End Sub

    <Fact>
    Public Sub AHighlightedStockColoursItsRowsWhileTheBoxIsTicked()
        ' The lambda re-reads the rows on each call. Rows with image 3 are excluded because they
        ' take the hot-news colour.
        Dim PttColours = Function() Run(Function() lv.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(1).Text.Contains("[ PTT ]") AndAlso i.ImageIndex <> 3).Select(Function(i) i.ForeColor.ToArgb()).ToList())
        Assert.NotEmpty(PttColours())
        Assert.All(PttColours(), Sub(c) Assert.Equal(Color.Magenta.ToArgb(), c))
        ' A live PTT row receives the highlight colour as soon as it arrives at the top.
        Run(Sub() oNews.DataIn(NewsMsg("09:00:01", "Live PTT", "SET", "PTT", "ENERG", "1001")))
        Assert.Equal(Color.Magenta.ToArgb(), Run(Function() lv.Items(0).ForeColor.ToArgb()))
        OpenDialog(oNews)
        Run(Sub()
                ' The dialog lists the stored highlighted stock in its own colour.
                Assert.Equal({"PTT"}, Dlg(Of ListView)("ListView_stock").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                Assert.Equal(Color.Magenta.ToArgb(), Dlg(Of ListView)("ListView_stock").Items(0).ForeColor.ToArgb())
                Assert.True(Dlg(Of CheckBox)("CheckBox_highlight").Checked)
                ' Unticking the box stops the colouring but keeps the stored HighLightStock
                ' string, as checked after OK.
                Dlg(Of CheckBox)("CheckBox_highlight").Checked = False
            End Sub)
        CloseDialog("Button_OK")
        Assert.Equal("PTT,#FF00FF", oNews.HighLightStock)
        Assert.DoesNotContain(Color.Magenta.ToArgb(), PttColours())
    End Sub

    <Fact>
    Public Sub CancelKeepsTheStoredSettingsAndAnEmptySymbolAddsNothing()
        OpenDialog(oNews)
        Run(Sub()
                Dlg(Of RadioButton)("RadioButton_source_customize").Checked = True
                Dlg(Of TreeView)("TreeView_source_Customize").Nodes("SET").Checked = True
                ' A symbol of only spaces followed by Enter must leave the stock list at one
                ' entry.
                Dlg(Of TextBox)("TextBoxstock").Text = "  "
                Raise(Dlg(Of TextBox)("TextBoxstock"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal(1, Dlg(Of ListView)("ListView_stock").Items.Count)
                Dlg(Of Button)("Button_Cancel").PerformClick()
            End Sub)
        ' Cancel discarded the source change, so Source stays empty.
        Assert.Equal("", oNews.Source)
        OpenDialog(oNews)
        Run(Sub()
                ' Reopening shows the stored settings, not the ones cancelled earlier.
                Assert.True(Dlg(Of RadioButton)("RadioButton_all").Checked)
                Assert.False(Dlg(Of TreeView)("TreeView_source_Customize").Nodes("SET").Checked)
                Dlg(Of Button)("Button_Cancel").PerformClick()
            End Sub)
    End Sub
End Class
