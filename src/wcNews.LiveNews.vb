' Turns one raw broadcast news line into rows in the news list and in any category or industry
' tabs. DataIn parses the text through the shared oMsg parser and keeps only NH messages. It then
' runs the symbol, sector, source and category filters, which decide only whether the main list
' gets the row. An excluded category, or a multimedia bullet while multimedia is off, drops the
' message everywhere. Surviving news gets a sort type from its bullet and category codes and is
' added through oListView, with an optional flash timer per row, before row 0 of each list is
' recoloured. The main list's layout is suspended around the additions, and any other failure is
' reported through DetectErrorMsg.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports OnlineAsset.Libraries.BroadcastMsg
Imports System.Timers
Imports System.ComponentModel


Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles one incoming message string and does nothing for empty text or while FlagGetWs is
    ''' False. Fields come from oMsg, so DataInMsg must run before any GetValue call. The raw text
    ''' is also split again on '#' further down for the tracking, news and sub IDs.
    ''' </summary>
    Public Sub DataIn(ByVal text As String)
        Try
            If (text = "" Or FlagGetWs = False) Then Exit Sub
            Dim DateV, TVC, PrefixV, SuffixV, SymbolV, SectorV, SymbolSuffixV, _
            NewsCat, SubItemV, newsSourceV, NewBullet As String
            PrefixV = ""
            DateV = ""
            Dim NewsSourceName As String = ""
            TVC = ""
            newsSourceV = ""
            SymbolV = ""
            SectorV = ""
            SymbolSuffixV = ""
            SubItemV = ""
            ' Category codes that, when found anywhere in NewsCat, override the sort type derived
            ' from the bullet below.
            Dim IdSymboltxt As String = "6700"
            Dim IdNewstxt As String = "6800"
            Dim IdBountytxt As String = "6900"
            Dim IdSCBtxt As String = "7300"
            ' -1 is the sort type that remains when neither the bullet nor a category code sets
            ' one.
            Dim NewsTypeSortToInt As Integer = -1
            NewBullet = ""
            SuffixV = ""
            ' ShowNewsV only decides whether the main list gets the row. Tab rows, tab colouring
            ' and the unread counter ignore it, while ExceptCatgory and the multimedia check leave
            ' the method entirely.
            Dim ShowNewsV As Boolean = True

            Dim ArrColumn() As String = Nothing
            Dim NewsId, TrackingNum, SubId As String
            TrackingNum = ""
            NewsId = ""
            SubId = ""

            ' Only NH messages are processed; any other MsgType falls through and the method ends
            ' without changing anything.
            oMsg.DataInMsg(text)
            If oMsg.MsgType = "NH" Then
                ' Reads the named NH fields of the message just parsed. NewsCat holds
                ' ';'-separated category codes and feeds every category test below.
                DateV = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.DATE_SYS)
                TVC = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.TVCH)
                newsSourceV = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.NEWS_SOURCE)
                SymbolV = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.SYMBOL)
                SectorV = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.SECTOR)
                NewsCat = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.NEWS_CAT)
                NewBullet = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.NEWS_BULLET)
                PrefixV = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.NEWS_PREFIX)
                SuffixV = oMsg.GetValue(OnlineAsset.Libraries.BroadcastMsg.Message.NEWS_NH.NEWS_SUFFIX)

                ' Exact, case-insensitive symbol filter: with FilterSymbol 'abc', symbol 'ABC'
                ' passes and 'ABCD' is hidden from the main list. An empty FilterSymbol lets
                ' everything through.
                If FilterSymbol <> "" Then
                    If FilterSymbol.ToUpper <> SymbolV.ToUpper Then
                        ShowNewsV = False
                    End If
                End If
                ' When the prefix is applied, the prefixed symbol is used from here on: in the
                ' bracketed label, in the key string handed to the lists and in the HashStock
                ' colour lookup.
                If SymbolV <> "" Then
                    Dim CatList() As String = NewsCat.Split(";")
                    'test a prefix
                    If SymbolV <> "" Then
                        ' Only a NewsCat with at least five ";"-separated fields can mark a
                        ' foreign index. The prefix is added after the symbol filter above, so
                        ' FilterSymbol is compared with the bare symbol.
                        If CatList.Length >= 5 AndAlso CheckNewsCatIsForeignIndexNews(CatList(0), CatList(1), CatList(2), CatList(3), CatList(4)) AndAlso _
                            CheckNewsSymbolIsForeignIndexNews(SymbolV) = True Then
                            If SymbolPrefixForeignIndex <> "" Then
                                SymbolV = SymbolPrefixForeignIndex & SymbolV
                            End If
                        End If
                    End If
                End If

                ' Each ';'-separated code is checked against ExceptCatgory, and one hit drops the
                ' message before any list or tab is touched. For example, NewsCat 'A;B' with B
                ' excluded ends here.
                If ExceptCatgory.Count > 0 Then
                    Dim CatList() As String = NewsCat.Split(";")
                    For i As Integer = 0 To CatList.Length - 1
                        If ExceptCatgory.Contains(CatList(i)) Then
                            Exit Sub
                        End If
                    Next
                End If

                ' Sector is searched with InStr, ignoring case, and the news passes if its sector
                ' text appears anywhere in it. An empty SectorV makes InStr return 1, so news
                ' without a sector passes.
                If ShowNewsV = True Then
                    If Sector <> "" Then
                        If InStr(Sector, SectorV, CompareMethod.Text) = 0 Then ShowNewsV = False
                    End If
                End If

                ' The same substring test, applied to the source code against Source; an empty
                ' source code passes.
                If ShowNewsV = True Then
                    If Source <> "" Then
                        If InStr(Source, newsSourceV, CompareMethod.Text) = 0 Then ShowNewsV = False
                    End If
                End If

                ' Each code is wrapped in single quotes before the search, so the allowed list is
                ' expected as quoted codes. For example, "'1200','1300'" matches code 1200 but not
                ' 120. The first matching code jumps to PassCheckCat, and if none matches the news
                ' is hidden from the main list.
                If Not SupportTfexOnly Then
                    If Category <> "" Then
                        Try
                            Dim ArrNewCat() As String = Nothing
                            If NewsCat <> "" Then
                                ArrNewCat = NewsCat.Split(";")
                            End If
                            For i = 0 To ArrNewCat.Length - 1
                                If InStr(Category, "'" & ArrNewCat(i) & "'", CompareMethod.Text) > 0 Then
                                    GoTo PassCheckCat
                                End If
                            Next
                            ShowNewsV = False
                        Catch ex As Exception

                        End Try
                    End If

                Else
                    ' In TFEX-only mode the allowed codes come from
                    ' oTopicNews.InitialNewsCategory() on every message instead of from Category,
                    ' and the check runs even when Category is empty.
                    Try
                        Dim ArrNewCat() As String = Nothing
                        If NewsCat <> "" Then
                            ArrNewCat = NewsCat.Split(";")
                        End If
                        Dim TFEXCat As String = oTopicNews.InitialNewsCategory()
                        For i = 0 To ArrNewCat.Length - 1
                            If InStr(TFEXCat, "'" & ArrNewCat(i) & "'", CompareMethod.Text) > 0 Then
                                GoTo PassCheckCat
                            End If
                        Next
                        ShowNewsV = False
                    Catch ex As Exception

                    End Try
                End If
' Control reaches this label either by a category match or by falling through after the check, in
' which case ShowNewsV may now be False.
PassCheckCat:

                ' Rows are built only when the date field is non-empty. DateV is split on a space:
                ' part 1 becomes the time shown in the sub item and part 0 goes into the prefix
                ' string. A value with no space throws here, before SuspendLayout, and the outer
                ' handler reports it.
                If Trim(DateV) <> "" Then
                    Dim ArrDateTime() As String = Split(DateV, " ")
                    DateV = ArrDateTime(1)
                    NewsSourceName = ""
                    If newsSourceV <> "" Then
                        ' oSource.CheckSource maps the source code to the name shown; with no
                        ' source code the name stays empty.
                        NewsSourceName = oSource.CheckSource(newsSourceV)
                    End If
                    If SymbolV <> "" Then
                        SymbolSuffixV = "[ " + SymbolV + " ]"
                    Else
                        SymbolSuffixV = "[ - ]"
                    End If


                    ' Bullets 1, 2 and 3 map to sort types 0, 1 and 2. Bullet 4 maps to 7 only
                    ' while multimedia is shown; otherwise the whole message is dropped. Any other
                    ' value keeps -1. Val reads a leading number, so both '2' and '2x' give sort
                    ' type 1.
                    NewsTypeSortToInt = -1
                    Try
                        Dim bullet As Double
                        If Val(NewBullet) <> 0 Then
                            bullet = Val(NewBullet)
                            If bullet = 1 Then
                                NewsTypeSortToInt = 0
                            ElseIf bullet = 2 Then
                                NewsTypeSortToInt = 1
                            ElseIf bullet = 3 Then
                                NewsTypeSortToInt = 2
                            ElseIf bullet = 4 Then
                                If m_Multimedia <> Multimedia.without_multimedia Then
                                    NewsTypeSortToInt = 7
                                Else
                                    Exit Sub
                                End If
                            End If
                        End If

                        TrackingNum = ""
                        NewsId = ""
                        SubId = ""
                        ' The raw text is '#'-separated: field 12 is the tracking number, 13 the
                        ' news ID and 16 the sub ID. Each stays empty when the message has fewer
                        ' fields, so a 14-field message yields the first two IDs but no sub ID.
                        ArrColumn = Split(text.Trim, "#", , CompareMethod.Text)
                        If Not ArrColumn Is Nothing AndAlso ArrColumn.Length >= 13 Then TrackingNum = ArrColumn(12).Trim()
                        If Not ArrColumn Is Nothing AndAlso ArrColumn.Length >= 14 Then NewsId = ArrColumn(13).Trim()
                        If Not ArrColumn Is Nothing AndAlso ArrColumn.Length >= 17 Then SubId = ArrColumn(16).Trim()

                        ' Category codes override the bullet type. They are tried in this order,
                        ' the first hit wins, and each is a substring test on NewsCat, so
                        ' '6700;6800' gives 3 and any longer code containing 6700 also counts.
                        If InStr(NewsCat, IdSymboltxt, CompareMethod.Text) > 0 Then
                            NewsTypeSortToInt = 3
                        ElseIf InStr(NewsCat, IdNewstxt, CompareMethod.Text) > 0 Then
                            NewsTypeSortToInt = 4
                        ElseIf InStr(NewsCat, IdBountytxt, CompareMethod.Text) > 0 Then
                            NewsTypeSortToInt = 6
                        ElseIf InStr(NewsCat, IdSCBtxt, CompareMethod.Text) > 0 Then
                            NewsTypeSortToInt = 8
                        End If

                        ' The second text of the row: time, source name, the bracketed symbol ('[
                        ' - ]' when there is none) and TVC, joined by two spaces.
                        SubItemV = DateV + "  " + NewsSourceName + "  " + SymbolSuffixV + "  " + TVC

                        ' Resumed only after the inner Try ends, so the main list's layout is
                        ' restored even if adding or colouring fails part way.
                        ListView_news.SuspendLayout()

                        Dim lst As ListViewItem = Nothing
                        ' The main list and every matching tab receive the same arguments: the
                        ' prefix;date;suffix string, the sub item, and the
                        ' symbol;source;tracking;news ID;sub ID key string. The flash branch
                        ' differs from the plain one only in starting timers.
                        If m_Flash Then
                            If ShowNewsV = True Then
                                lst = oListView.ListViewDataIn(NewsCat, Me.ListView_news, NewsTypeSortToInt,
                                        PrefixV + ";" + ArrDateTime(0) + ";" + SuffixV, SubItemV, oPage, SymbolV & ";" & NewsSourceName & ";" & TrackingNum & ";" & NewsId & ";" & SubId)

                                ' Each new row gets its own System.Timers.Timer, firing every
                                ' m_Interval milliseconds into clsFlash.ActiveFlash, which holds
                                ' the row and both colours.
                                lst.BackColor = m_BgColor
                                Dim objtm As New System.Timers.Timer
                                Dim oFlash As New clsFlash(lst, m_BgColor, m_FlashColor)
                                objtm.Enabled = True
                                objtm.Interval = m_Interval
                                AddHandler objtm.Elapsed, AddressOf oFlash.ActiveFlash
                            End If

                            ' Builds the sector key used by industry tabs. SectorPrefix is trimmed
                            ' and prepended unless the sector already contains it: SectorV 'BANK'
                            ' with prefix 'S_' becomes 'S_BANK', while 'S_BANK' stays as it is.
                            Dim sectNews As String = SectorV
                            If Not SectorPrefix Is Nothing AndAlso Not sectNews Is Nothing AndAlso (sectNews <> "") AndAlso (InStr(sectNews, SectorPrefix, CompareMethod.Text) <= 0) Then
                                sectNews = SectorPrefix.Trim() & sectNews.Trim()
                            End If
                            ' Tabs receive the item even when ShowNewsV is False, because the
                            ' symbol, sector, source and category filters only govern the main
                            ' list. A numeric tab ID is a category code matched against the
                            ' ";"-separated codes of NewsCat. Any other ID is looked up in
                            ' dictIndustry.
                            If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                                For Each oNewTab As clsNewTab In ListOfNewTab
                                    Dim myKey As String = oNewTab.ID
                                    If myKey <> "" Then
                                        If IsNumeric(myKey) Then
                                            ' InStr's position is used as a Boolean, so any
                                            ' position above zero counts as a match. Padding both
                                            ' sides with ';' makes it a whole-code match, so tab
                                            ' 120 does not match NewsCat '1200;6700'.
                                            If InStr(";" & NewsCat & ";", ";" & myKey & ";", CompareMethod.Text) Then
                                                ' Category tabs receive rows only once their Create
                                                ' flag is set.
                                                If oNewTab.Create Then
                                                    Dim lst2 As ListViewItem = Nothing
                                                    lst2 = oListView.ListViewDataIn(NewsCat, oNewTab.ListView, NewsTypeSortToInt,
                                                         PrefixV + ";" + ArrDateTime(0) + ";" + SuffixV, SubItemV, oPage, SymbolV & ";" & NewsSourceName & ";" & TrackingNum & ";" & NewsId & ";" & SubId)
                                                    Dim objtm2 As New System.Timers.Timer
                                                    Dim oFlash2 As New clsFlash(lst2, m_BgColor, m_FlashColor)
                                                    objtm2.Enabled = True
                                                    objtm2.Interval = m_Interval
                                                    AddHandler objtm2.Elapsed, AddressOf oFlash2.ActiveFlash

                                                    Try
                                                        ' The tab caption shows a running count, such as
                                                        ' 'Bank(1,234)'. A failure here is ignored, and the
                                                        ' row stays added.
                                                        oNewTab.NewsNumber += 1
                                                        oNewTab.TabPage.Text = oNewTab.TabText + "(" + oNewTab.NewsNumber.ToString("#,##0") + ")"
                                                    Catch ex As Exception
                                                    End Try
                                                End If
                                            End If
                                        ElseIf dictIndustry.ContainsKey(myKey) Then
                                            ' Industry tabs are not gated by Create. They take the
                                            ' row when their dictIndustry entry contains the
                                            ' prefixed sector key.
                                            If sectNews <> "" AndAlso dictIndustry(myKey).Contains(sectNews) Then
                                                Dim lst2 As ListViewItem = Nothing
                                                lst2 = oListView.ListViewDataIn(NewsCat, oNewTab.ListView, NewsTypeSortToInt,
                                                     PrefixV + ";" + ArrDateTime(0) + ";" + SuffixV, SubItemV, oPage, SymbolV & ";" & NewsSourceName & ";" & TrackingNum & ";" & NewsId & ";" & SubId)
                                                Dim objtm2 As New System.Timers.Timer
                                                Dim oFlash2 As New clsFlash(lst2, m_BgColor, m_FlashColor)
                                                objtm2.Enabled = True
                                                objtm2.Interval = m_Interval
                                                AddHandler objtm2.Elapsed, AddressOf oFlash2.ActiveFlash

                                                Try
                                                    oNewTab.NewsNumber += 1
                                                    oNewTab.TabPage.Text = oNewTab.TabText + "(" + oNewTab.NewsNumber.ToString("#,##0") + ")"
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        End If
                                        myKey = ""
                                    End If
                                Next
                            End If
                        Else
                            ' Without flash, rows are added the same way but no timers start, and
                            ' lst is reused for each tab's row.
                            If ShowNewsV = True Then
                                lst = oListView.ListViewDataIn(NewsCat, Me.ListView_news, NewsTypeSortToInt,
                                    PrefixV + ";" + ArrDateTime(0) + ";" + SuffixV, SubItemV, oPage, SymbolV & ";" & NewsSourceName & ";" & TrackingNum & ";" & NewsId & ";" & SubId)

                            End If
                            Dim sectNews As String = SectorV
                            If Not SectorPrefix Is Nothing AndAlso Not sectNews Is Nothing AndAlso (sectNews <> "") AndAlso (InStr(sectNews, SectorPrefix, CompareMethod.Text) <= 0) Then
                                sectNews = SectorPrefix.Trim() & sectNews.Trim()
                            End If
                            If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                                For Each oNewTab As clsNewTab In ListOfNewTab
                                    Dim myKey As String = oNewTab.ID
                                    If myKey <> "" Then
                                        If IsNumeric(myKey) Then
                                            If InStr(";" & NewsCat & ";", ";" & oNewTab.ID & ";", CompareMethod.Text) Then
                                                If oNewTab.Create Then
                                                    lst = oListView.ListViewDataIn(NewsCat, oNewTab.ListView, NewsTypeSortToInt,
                                                        PrefixV + ";" + ArrDateTime(0) + ";" + SuffixV, SubItemV, oPage, SymbolV & ";" & NewsSourceName & ";" & TrackingNum & ";" & NewsId & ";" & SubId)
                                                    Try
                                                        oNewTab.NewsNumber += 1
                                                        oNewTab.TabPage.Text = oNewTab.TabText + "(" + oNewTab.NewsNumber.ToString("#,##0") + ")"
                                                    Catch ex As Exception

                                                    End Try
                                                End If
                                            End If
                                        ElseIf dictIndustry.ContainsKey(myKey) Then
                                            If sectNews <> "" AndAlso dictIndustry(myKey).Contains(sectNews) Then
                                                lst = oListView.ListViewDataIn(NewsCat, oNewTab.ListView, NewsTypeSortToInt,
                                                     PrefixV + ";" + ArrDateTime(0) + ";" + SuffixV, SubItemV, oPage, SymbolV & ";" & NewsSourceName & ";" & TrackingNum & ";" & NewsId & ";" & SubId)
                                                Try
                                                    oNewTab.NewsNumber += 1
                                                    oNewTab.TabPage.Text = oNewTab.TabText + "(" + oNewTab.NewsNumber.ToString("#,##0") + ")"
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        End If
                                    End If
                                    myKey = ""
                                Next
                            End If
                        End If

                        ' Colouring targets row 0 of each list. The main list is recoloured only
                        ' when ShowNewsV is True, since nothing was added to it otherwise. Sort
                        ' type 3 comes only from the 6700 code.
                        If NewsTypeSortToInt = 3 Then 'hot
                            If ShowNewsV Then oListView.ListViewMakeForeColor(Me.ListView_news, 0, m_HotNewsColor)
                            If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                                For Each oNewTab As clsNewTab In ListOfNewTab
                                    ' Tabs are recoloured only when their ID is one of the codes
                                    ' in NewsCat. Industry tabs whose ID is not a category code
                                    ' are therefore left uncoloured.
                                    If InStr(";" & NewsCat & ";", ";" & oNewTab.ID & ";", CompareMethod.Text) Then
                                        If oNewTab.Create Then
                                            oListView.ListViewMakeForeColor(oNewTab.ListView, 0, m_HotNewsColor)
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            ' Without the hot code, sector and symbol colours apply only while the
                            ' highlight box in frmOptionsNews is checked. Both write row 0, so
                            ' when both match, the symbol colour, applied second, is the one that
                            ' remains.
                            Dim hasChanged As Boolean
                            If SectorV <> "" Then
                                If frmOptionsNews.CheckBox_highlight.Checked Then
                                    If HashSector.Contains(SectorV) = True Then
                                        If ShowNewsV Then oListView.ListViewMakeForeColor(Me.ListView_news, 0,
                                                                        CType(HashSector(SectorV), Color))

                                        If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                                            For Each oNewTab As clsNewTab In ListOfNewTab
                                                If InStr(";" & NewsCat & ";", ";" & oNewTab.ID & ";", CompareMethod.Text) Then
                                                    If oNewTab.Create Then
                                                        oListView.ListViewMakeForeColor(oNewTab.ListView, 0, CType(HashSector(SectorV), Color))
                                                    End If
                                                End If
                                            Next
                                        End If
                                        hasChanged = True
                                    End If
                                End If
                            End If

                            ' HashStock is looked up with SymbolV after any foreign-index prefix,
                            ' so prefixed symbols need prefixed keys.
                            If SymbolV <> "" Then
                                If frmOptionsNews.CheckBox_highlight.Checked Then
                                    If HashStock.Contains(SymbolV) = True Then
                                        If ShowNewsV Then oListView.ListViewMakeForeColor(Me.ListView_news, 0, CType(HashStock(SymbolV), Color))
                                        If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                                            For Each oNewTab As clsNewTab In ListOfNewTab
                                                If InStr(";" & NewsCat & ";", ";" & oNewTab.ID & ";", CompareMethod.Text) Then
                                                    If oNewTab.Create Then
                                                        oListView.ListViewMakeForeColor(oNewTab.ListView, 0, CType(HashStock(SymbolV), Color))
                                                    End If
                                                End If
                                            Next
                                        End If
                                        hasChanged = True
                                    End If
                                End If
                            End If

                            ' News-type colours are a fallback used when neither the sector nor
                            ' the symbol coloured the row. Keys are substring-matched against
                            ' NewsCat, and the first hit in the dictionary's enumeration order
                            ' wins. Its value is parsed as an HTML colour such as '#FF0000', and a
                            ' bad colour string is swallowed by the Try.
                            If hasChanged = False Then
                                If dictNewsTypeColor.Count > 0 Then
                                    If NewsCat <> "" Then
                                        Try
                                            For Each keyID As String In dictNewsTypeColor.Keys
                                                If InStr(NewsCat, keyID, CompareMethod.Text) > 0 Then
                                                    Dim theColor As Color = ColorTranslator.FromHtml(dictNewsTypeColor(keyID))
                                                    If ShowNewsV Then oListView.ListViewMakeForeColor(Me.ListView_news, 0, theColor)
                                                    If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                                                        For Each oNewTab As clsNewTab In ListOfNewTab
                                                            If InStr(";" & NewsCat & ";", ";" & oNewTab.ID & ";", CompareMethod.Text) Then
                                                                If oNewTab.Create Then
                                                                    oListView.ListViewMakeForeColor(oNewTab.ListView, 0, theColor)
                                                                End If
                                                            End If
                                                        Next
                                                    End If
                                                    Exit For
                                                End If
                                            Next
                                        Catch ex As Exception

                                        End Try
                                    End If

                                End If
                            End If
                        End If

                        ' While a tab other than the first is selected, every processed message
                        ' raises the unread counter shown on the first tab, such as 'ALL
                        ' News(12)', including messages hidden from the main list.
                        If TabControl1.SelectedIndex <> 0 Then
                            NotYetReadEFT += 1
                            TabPageNews.Text = "ALL News(" + NotYetReadEFT.ToString("#,##0") + ")"
                        End If

                    Catch ex As Exception

                    End Try
                    ListView_news.ResumeLayout(True)

                    ' Only created tabs whose ID is one of the codes in NewsCat are resumed, the
                    ' same match used when adding to them.
                    If Not ListOfNewTab Is Nothing AndAlso ListOfNewTab.Count > 0 Then
                        For Each oNewTab As clsNewTab In ListOfNewTab
                            If InStr(";" & NewsCat & ";", ";" & oNewTab.ID & ";", CompareMethod.Text) Then
                                If oNewTab.Create Then
                                    oNewTab.ListView.ResumeLayout(True)
                                End If
                            End If
                        Next
                    End If

                End If

            End If


        Catch ex As Exception
            ' Any other failure, such as a date without a time part or a parser error, stops
            ' processing of this message and is reported with the declaring type and the method
            ' name.
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString + ", " + System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

End Class
