Imports System.Text.RegularExpressions

''' <summary>
''' The News tab against the stand-in service: load, page, search, language, reset, open, live news.
''' </summary>
Public Class NewsTabTests
    ''' <summary>
    ''' Filled by the event recorders that NewNews attaches. Count and Reload read it under a lock
    ''' because events may be recorded from other threads.
    ''' </summary>
    Private oLog As New List(Of String)
    Private oNews As wcNews
    Private lv As ListView

    ''' <summary>
    ''' xUnit runs this before every test. It waits until the caption reads "Page : 1/3" and Next is
    ''' enabled, so each test starts on a fully loaded first page of three.
    ''' </summary>
    Public Sub New()
        oNews = NewNews(oLog)
        lv = Find(Of ListView)(oNews, "ListView_news")
        Assert.True(WaitFor(Function() Find(Of GroupBox)(oNews, "GroupBox_option").Text = "Page : 1/3" AndAlso Find(Of Button)(oNews, "Button_next").Enabled))
    End Sub

    ''' <summary>
    ''' The option group box caption is where the control reports "Page : current/total".
    ''' </summary>
    Private Function PageText() As String
        Return Run(Function() Find(Of GroupBox)(oNews, "GroupBox_option").Text)
    End Function

    <Fact>
    Public Sub LoadListsTodaysFirstPageWithPageButtonsToMatch()
        ' A default page holds 50 rows.
        Dim arrRows = Rows(lv)
        Assert.Equal(50, arrRows.Count)
        ' Each row's second column reads: time, two spaces, source, "[ SYMBOL ]" (or "[ - ]" when
        ' the news has no symbol), then the headline.
        Assert.All(arrRows, Sub(r) Assert.Matches("^\d\d:\d\d:\d\d  .+  \[ (\w+|-) \]  .+", r))
        ' The default date range is today, shown as dd/MM/yyyy.
        Assert.Equal("Date : " & Now.ToString("dd/MM/yyyy"), Run(Function() Find(Of Label)(oNews, "Label_date").Text))
        ' On page one, First is disabled while Last stays enabled.
        Assert.False(Run(Function() Find(Of Button)(oNews, "Button_first").Enabled))
        Assert.True(Run(Function() Find(Of Button)(oNews, "Button_last").Enabled))
    End Sub

    <Fact>
    Public Sub PageButtonsAndKeysLoadThatPage()
        ' The first row is kept to prove that the next page holds different rows and that First
        ' brings back this same row.
        Dim strFirst As String = Rows(lv)(0)
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_next").PerformClick())
        Assert.Equal("Page : 2/3", PageText())
        Assert.DoesNotContain(strFirst, Rows(lv))
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_last").PerformClick())
        Assert.Equal("Page : 3/3", PageText())
        ' Next is polled rather than read once; it must end up disabled on the last page.
        Assert.True(WaitFor(Function() Not Find(Of Button)(oNews, "Button_next").Enabled))
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_previous").PerformClick())
        Assert.Equal("Page : 2/3", PageText())
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_first").PerformClick())
        Assert.Equal("Page : 1/3", PageText())
        Assert.Equal(strFirst, Rows(lv)(0))
        ' Raise calls the protected OnKeyDown, so the ListView's KeyDown handlers run as they
        ' would for a real key press. PageDown moves to the next page.
        Reload(oLog, Sub() Raise(lv, "OnKeyDown", New KeyEventArgs(Keys.PageDown)))
        Assert.Equal("Page : 2/3", PageText())
        ' Item 0 is focused first because Up is tested from the top row, where it must load the
        ' previous page.
        Reload(oLog, Sub()
                         lv.Items(0).Focused = True
                         Raise(lv, "OnKeyDown", New KeyEventArgs(Keys.Up))
                     End Sub)
        Assert.Equal("Page : 1/3", PageText())
    End Sub

    <Fact>
    Public Sub SearchReloadsFromPageOneFiltered()
        ' Moving to page 2 first shows that a search always restarts from page one.
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_next").PerformClick())
        ' Enter in the symbol box starts the symbol search. The typed "ptt" becomes the upper-case
        ' filter "PTT".
        Reload(oLog, Sub()
                         Find(Of TextBox)(oNews, "Box_searchsymbol").Text = "ptt"
                         Raise(Find(Of TextBox)(oNews, "Box_searchsymbol"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     End Sub)
        Assert.Equal("Page : 1/1", PageText())
        Assert.All(Rows(lv), Sub(r) Assert.Contains("[ PTT ]", r))
        Assert.Equal("PTT", oNews.FilterSymbol)
        ' The logged web-service call carries the symbol PTT and an empty second argument.
        Assert.Contains("StartGetWs(PTT, )", oLog)

        ' A keyword search keeps the symbol filter, so every row must match both PTT and "profit".
        Reload(oLog, Sub()
                         Find(Of TextBox)(oNews, "TextBox_search").Text = "profit"
                         Find(Of Button)(oNews, "Button_search").PerformClick()
                     End Sub)
        Assert.All(Rows(lv), Sub(r) Assert.Matches("\[ PTT \].*profit", r))

        ' When nothing matches, the list holds one message row naming the symbol and the
        ' upper-cased keyword.
        Reload(oLog, Sub() oNews.SymbolList = "ZZZ")
        Assert.Equal({"Symbol : 'ZZZ' , Keyword : 'PROFIT' Not Matched ..."}, Rows(lv))
    End Sub

    <Fact>
    Public Sub LanguageButtonCyclesThaiEnglishAndReloads()
        ' The range U+0E00 to U+0E7F is the Thai Unicode block, so a row matches if it contains
        ' any Thai character.
        Dim oThai As New Regex("[\u0E00-\u0E7F]")
        ' The language starts at ThaiEng. Each click steps Eng, then Thai, then back to ThaiEng,
        ' and reloads each time.
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_language").PerformClick())
        Assert.Equal(Language.Eng, oNews.Language)
        Assert.All(Rows(lv), Sub(r) Assert.DoesNotMatch(oThai, r))
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_language").PerformClick())
        Assert.Equal(Language.Thai, oNews.Language)
        Assert.All(Rows(lv), Sub(r) Assert.Matches(oThai, r))
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_language").PerformClick())
        Assert.Equal(Language.ThaiEng, oNews.Language)
        ' Back on ThaiEng, the paging is again the three pages seen at start-up.
        Assert.Equal("Page : 1/3", PageText())
    End Sub

    <Fact>
    Public Sub ResetRestoresEveryFilterAndReloads()
        ' Language, symbol, highlight, colour table and source are all moved off their defaults,
        ' so the test can see reset clear each one.
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_language").PerformClick())
        Reload(oLog, Sub() oNews.SymbolList = "PTT")
        ' These assignments do not trigger a reload, so they use Run rather than Reload.
        Run(Sub()
                oNews.HashStock.Add("PTT", Color.Blue)
                oNews.HighLightStock = "PTT,#0000FF"
                oNews.Source = "'SET'"
            End Sub)
        Reload(oLog, Sub() Find(Of Button)(oNews, "Button_reset").PerformClick())
        Assert.Equal("", oNews.FilterSymbol)
        Assert.Equal("", oNews.Source)
        Assert.Equal("", oNews.HighLightStock)
        Assert.Equal(0, oNews.HashStock.Count)
        Assert.Equal(Language.ThaiEng, oNews.Language)
        ' The symbol box goes back to its "Symbol" prompt text.
        Assert.Equal("Symbol", Run(Function() Find(Of TextBox)(oNews, "Box_searchsymbol").Text))
        Assert.Equal("Page : 1/3", PageText())
    End Sub

    <Fact>
    Public Sub OpeningARowRaisesItsFields()
        ' Everything runs in one UI-thread call so the selection set here is still in place while
        ' each event handler runs.
        Run(Sub()
                Dim oItem As ListViewItem = lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text.Contains("[ PTT ]"))
                oItem.Selected = True
                ' Both double-click and Enter open the selected row, which is why two identical
                ' ItemDoubleClick entries are expected.
                Raise(lv, "OnDoubleClick", EventArgs.Empty)
                Raise(lv, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
                ' The 5 by 3 pixel offset places the point inside the row's bounds, so the
                ' mouse-down events hit that row.
                Dim p As Point = oItem.Bounds.Location + New Size(5, 3)
                ' A right-button press leads to OpenWith(PTT) in the log; the left-button press
                ' leads to a Drag(PTT, ...) entry.
                Raise(lv, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
                Raise(lv, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
            End Sub)
        Dim arrOpen = oLog.Where(Function(x) x.StartsWith("ItemDoubleClick(")).ToList()
        Assert.Equal(2, arrOpen.Count)
        ' The first argument packs a number, a yyyy-MM-dd date and a word, separated by
        ' semicolons. The headline, True and the symbol follow.
        Assert.Matches("^ItemDoubleClick\(\d+;\d{4}-\d\d-\d\d;\w*, [^,]+, True, PTT, ", arrOpen(0))
        Assert.Equal(arrOpen(0), arrOpen(1))
        Assert.Contains("OpenWith(PTT)", oLog)
        Assert.Contains(oLog, Function(x) x.StartsWith("Drag(PTT, "))
    End Sub

    <Fact>
    Public Sub LiveNewsPassingTheFiltersGoesOnTopColoured()
        ' DataIn receives live broadcast strings. Each message below is built so it is either kept
        ' or dropped by one filter.
        Run(Sub()
                ' Category 6700 marks hot news. This row passes every filter and ends up last of
                ' the five, coloured red.
                oNews.DataIn(NewsMsg("09:00:01", "Live hot news", "SET", "PTT", "ENERG", "6700"))
                ' The sector filter uses quoted codes such as 'BANK', so an ENERG message is
                ' dropped.
                oNews.Sector = "'BANK'"
                oNews.DataIn(NewsMsg("09:00:02", "Filtered out by sector", "SET", "PTT", "ENERG", "1001"))
                oNews.Sector = ""
                ' With FilterSymbol set to AOT, messages for PTT are dropped.
                oNews.FilterSymbol = "AOT"
                oNews.DataIn(NewsMsg("09:00:03", "Filtered out by symbol", "SET", "PTT", "ENERG", "1001"))
                ' An empty string and an "NH" message with too few fields are ignored without
                ' adding a row.
                oNews.DataIn("")
                oNews.DataIn("NH#no date")
                oNews.DataIn(NewsMsg("09:00:04", "Live AOT news", "SET", "AOT", "TRANS", "1001"))
                ' Being hot news does not bypass the symbol filter.
                oNews.DataIn(NewsMsg("09:00:05", "Hot news filtered out", "SET", "PTT", "ENERG", "6700"))
                ' An empty bullet field still gives a row.
                oNews.DataIn(NewsMsg("09:00:06", "Without a bullet", "SET", "AOT", "TRANS", "1001", ""))
                ' A category field without the ";;;;" tail is still accepted.
                oNews.DataIn(NewsMsg("09:00:07", "One category field", "SET", "AOT", "TRANS", "1001").Replace("1001;;;;", "1001"))
                ' Nothing clears the symbol filter, so any symbol passes again.
                oNews.FilterSymbol = Nothing
                oNews.DataIn(NewsMsg("09:00:08", "Any symbol again", "SET", "PTT", "ENERG", "1001"))
            End Sub)
        Dim arrRows = Rows(lv)
        ' Five live rows were added yet the list still holds 50, so rows beyond the page size are
        ' dropped.
        Assert.Equal(50, arrRows.Count)
        Assert.Equal({"09:00:08  SET  [ PTT ]  Any symbol again", "09:00:07  SET  [ AOT ]  One category field", "09:00:06  SET  [ AOT ]  Without a bullet",
                      "09:00:04  SET  [ AOT ]  Live AOT news", "09:00:01  SET  [ PTT ]  Live hot news"}, arrRows.Take(5))
        ' Items(3) is the AOT news with category 1001, not red. Items(4) is the 6700 news, red.
        Assert.NotEqual(Color.Red, Run(Function() lv.Items(3).ForeColor))
        Assert.Equal(Color.Red, Run(Function() lv.Items(4).ForeColor))
    End Sub

    <Fact>
    Public Sub APageListsEveryRecordItCanShowAndColoursItsOwnRow()
        ' The records carry today's date so they fall inside the default date range.
        Dim strDay As String = Now.ToString("yyyy-MM-dd")
        Run(Sub()
                ' Under without_multimedia, the record whose last field is 4 is left out. The
                ' blank " " record yields no row either.
                oNews.MultimediaType = Multimedia.without_multimedia
                ' Records are joined with ",,", and fields are separated by "#". The headline is
                ' the second field, date-time the third, source the fifth and category the sixth.
                ' A "|1" tail follows the last record.
                oNews.AsignNews_to_ListView(String.Join(",,", {"#Plain#" & strDay & " 09:00:00#1#SET#1001##S1#T##1", " ",
                    "#Video#" & strDay & " 09:01:00#2#SET#1001##S2#T##4", "#Hot#" & strDay & " 09:02:00#3#SET#6700##S3#T##1"}) & "|1")
            End Sub)
        Assert.Equal({"09:00:00  SET  [ - ]  Plain", "09:02:00  SET  [ - ]  Hot"}, Rows(lv))
        ' The red colour lands on the Hot row's own index 1 even though a record before it was
        ' skipped.
        Assert.Equal(Color.Red, Run(Function() lv.Items(1).ForeColor))
    End Sub

    <Fact>
    Public Sub AppearancePropertiesRecolourAndRefontTheList()
        Run(Sub()
                ' Each appearance setter is applied to the ListView at once, with no reload
                ' needed.
                oNews.BgColor = Color.Navy
                oNews.FontColor = Color.White
                oNews.FontSize = 14
                oNews.HotNewsColor = Color.Orange
            End Sub)
        Assert.Equal(Color.Navy, Run(Function() lv.BackColor))
        Assert.Equal(Color.White, Run(Function() lv.ForeColor))
        Assert.Equal(14, Run(Function() CInt(lv.Font.Size)))
        ' Rows showing image 3 take HotNewsColor instead of the red seen earlier.
        Assert.All(Run(Function() lv.Items.Cast(Of ListViewItem).Where(Function(i) i.ImageIndex = 3).ToList()), Sub(i) Assert.Equal(Color.Orange, Run(Function() i.ForeColor)))
    End Sub
End Class
