' Drives the news list's search, paging and row actions, and loads the side panel page for the
' current symbol. Search text from the symbol and keyword boxes is pushed into oTopicNews and the
' selected tab's dictPageInfo entry, then news is requested again through CreateListView or
' GetNewsSQL. The web service reply is decompressed with UserId as passphrase and passed to
' bgWorker1, which marshals the list fill to the UI thread; its completion handler restores the
' keyword box and the row highlight. Paging by keyboard sets bGetFromFirstRowOfPage or
' bGetFromLastRowOfPage before the page changes, and SetHighlightNewsRow reads and then clears
' them once the new rows are in.
Imports System.ComponentModel
Imports OnlineAsset.Libraries.WebService
Imports System.Web
Imports System.Threading
Imports OnlineAsset.Libraries.GlobalConst
Imports OnlineAsset.Libraries.EncryptCharacter
Imports OnlineAsset.Libraries.BroadcastMsg
Imports OnlineAsset.Libraries.Compression
Imports System.Text.Encoding
Imports System.Data.OleDb
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

#Region "Click điều khiển Text Search"
    Private Sub TextBox_search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_search.Click
        Try
            RaiseEvent Activeted()
            TextBox_search.Focus()
            ' The counter makes clicks alternate: when it is even (0, 2, 4…) the whole text is
            ' selected so typing replaces it, and when it is odd the caret stays where the user
            ' clicked. For example, the first click (count 0) selects all and the second (count 1)
            ' does not.
            If m_SearchBoxClickCount Mod 2 = 0 Then
                TextBox_search.SelectionStart = 0
                TextBox_search.SelectionLength = Len(TextBox_search.Text)

            End If

            TextBox_search.Focus()
            m_SearchBoxClickCount += 1

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

#End Region
#Region "Get News action "
    ''' <summary>
    ''' Check is the last row of listview when moving down
    ''' </summary>
    Private Function CheckIsLastRowOfPage(ByVal lv As ListView) As Boolean
        ' Nếu đi đến dòng cuối cùng của ListView thì chuyển trang
        Try
            ' Row 0's second column holds "not matched" when the search found nothing, so that row
            ' is a placeholder and no paging is signalled. An empty list throws here, and the
            ' empty catch makes the function return False.
            Dim values As String = lv.Items(0).SubItems(1).Text
            If InStr(values.ToLower, "not matched", CompareMethod.Text) > 0 Then
                Exit Function
            End If
            ' KeyDown runs before the ListView moves its focus, so the index is advanced by one to
            ' test where a Down press would land. With 20 rows and focus on row 19, 20 > 19 gives
            ' True; on row 18, 19 is not above 19. A single-row list keeps index 0 and never
            ' pages, and a missing FocusedItem throws, which also yields False.
            Dim focusIndex As Integer = lv.FocusedItem.Index
            If lv.Items.Count > 1 Then
                focusIndex += 1
            End If
            Dim lastRow As Integer = (lv.Items.Count - 1)
            If focusIndex > lastRow Then
                'Next Page
                bGetFromLastRowOfPage = True
                bGetFromFirstRowOfPage = False
                Return True
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Check is the first row of listview when moving up
    ''' </summary>
    Private Function CheckIsFirstRowOfPage(ByVal lv As ListView) As Boolean
        Try
            Dim values As String = lv.Items(0).SubItems(1).Text
            If InStr(values.ToLower, "not matched", CompareMethod.Text) > 0 Then
                Exit Function
            End If
            Dim focusIndex As Integer = lv.FocusedItem.Index

            ' Only index 0 counts as the top row. The flags then ask SetHighlightNewsRow to focus
            ' the last row of the previous page.
            If focusIndex < 1 Then
                'Prev Page
                bGetFromFirstRowOfPage = True
                bGetFromLastRowOfPage = False
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region
#Region "ListView "
    Private Sub ListView_news_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView_news.KeyDown
        RaiseEvent Activeted()
        ' Paging is ignored until FlagGetWs is True.
        If FlagGetWs = False Then Exit Sub
        ' AndAlso binds tighter than OrElse, so PageDown always pages forward, while Down pages
        ' only when the focus is already on the last row. The PageUp and Up branch below works the
        ' same way.
        If e.KeyCode = Keys.PageDown OrElse e.KeyCode = Keys.Down AndAlso CheckIsLastRowOfPage(sender) Then
            ' Next page
            Call NextPage()
        ElseIf e.KeyCode = Keys.PageUp OrElse e.KeyCode = Keys.Up AndAlso CheckIsFirstRowOfPage(sender) Then
            ' Prev Page
            Call PrevPage()
        End If
    End Sub
    Private Sub ListView_news_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListView_news.KeyPress
        Try
            ' Enter (code 13) opens the selected row. The row's own text must not be empty.
            If Asc(e.KeyChar) = 13 Then
                Dim ListV As ListView = CType(sender, ListView)
                If (Not ListV.SelectedItems Is Nothing) AndAlso ListV.SelectedItems.Count > 0 AndAlso ListV.SelectedItems(0).Text <> "" Then
                    Dim bPopup As Boolean = True

                    Dim strNewsType As String = ListV.SelectedItems(0).SubItems(2).Text
                    ' A row whose news type contains the not-read marker in brackets is raised
                    ' with bPopup set to False.
                    If strNewsType <> "" AndAlso InStr(strNewsType, "(" & strFixNotReadNews & ")", CompareMethod.Text) > 0 Then bPopup = False
                    Dim strSign As String = "", strTicker As String = "", strCode As String = ""

                    ' The tag holds ";"-separated fields. Field 0 is the symbol, field 1 the
                    ' source, and fields 2 to 4 (sign, ticker, code) are optional. A
                    ' tag with fewer than two fields throws at the raise below, and the catch
                    ' reports it.
                    Dim arrTag() As String = Split(ListV.SelectedItems(0).Tag.ToString, ";", -1, CompareMethod.Text)
                    ' Field 0 of the tag is the symbol passed on with the event.
                    Dim strSymbol As String = arrTag(0)

                    If arrTag.Length >= 3 Then
                        strSign = arrTag(2)
                    End If
                    If arrTag.Length >= 4 Then strTicker = arrTag(3)
                    If arrTag.Length >= 5 Then strCode = arrTag(4)
                    RaiseEvent ItemDoubleClick(ListV.SelectedItems(0).Text, ListV.SelectedItems(0).Tag.ToString.Split(";")(1), bPopup, strSymbol, strSign, strTicker, strCode)
                End If
            End If
            ' Any ASCII digit or letter starts a symbol search. The symbol box is shown and seeded
            ' with that character in upper case, and the caret goes after it so typing continues.
            If (Asc(e.KeyChar) >= 48 AndAlso Asc(e.KeyChar) <= 57) OrElse (Asc(e.KeyChar) >= 65 AndAlso Asc(e.KeyChar) <= 90) OrElse (Asc(e.KeyChar) >= 97 AndAlso Asc(e.KeyChar) <= 122) Then
                Box_searchsymbol.Visible = True
                Box_searchsymbol.Focus()
                Box_searchsymbol.Text = e.KeyChar.ToString.ToUpper
                Box_searchsymbol.SelectionStart = 1
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

#End Region

#Region "webservice của các button "

    Function UnCompressData(ByVal Text As String) As String
        Dim Result As String = ""
        Try
            ' The reply is expected to be UTF-8 text compressed with the logged-in user's id as
            ' passphrase. On any failure the error is reported and the function returns an empty
            ' string.
            Dim textCompress As New CompressString(GetEncoding("utf-8"))
            textCompress.Passphrase = UserId
            textCompress.Compressed = Text
            Result = textCompress.UnCompressed

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' handles event return value of webservice. This function will callback to return news from server  
    ''' </summary>
    Private Sub ws_of_wcNews_ReturnValueCompleted(ByVal sender As Object, ByVal e As wsRef.ReturnValueCompletedEventArgs) Handles ws_of_wcNews.ReturnValueCompleted
        Try
            ' The buttons and search boxes are enabled again as soon as the reply arrives, before
            ' it is decompressed.
            Button_option.Enabled = True
            Button_language.Enabled = True
            Button_search.Enabled = True
            Box_searchsymbol.Enabled = True
            TextBox_search.Enabled = True

            Dim decompressData As String = UnCompressData(e.Result)
            ' While bgWorker1 is still filling the list from an earlier reply, this reply is not
            ' handed to it.
            If Not bgWorker1.IsBusy() Then
                bgWorker1.RunWorkerAsync(decompressData) 'start event bgWorker1_DoWork
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        Finally

            PanelTop.Visible = True ' Hiển thị lên để người dùng có thể tiếp tục khác

            ' The side panel is reloaded only when it has not been loaded yet (bLoadAction False)
            ' or the filter symbol, trimmed and upper-cased, differs from strStockInsightSymbol.
            If CanUseInsightNews Then
                Dim strStockInsightSymbolTmp As String = oTopicNews.obj.strFiltersymbol
                strStockInsightSymbolTmp = strStockInsightSymbolTmp.Trim.ToUpper
                If bLoadAction = False OrElse strStockInsightSymbol <> strStockInsightSymbolTmp Then
                    ' The progress bar is centred on pnlLoading and moved 10 pixels left. For
                    ' example, a 400-pixel panel and a 200-pixel bar give x = 200 - 100 - 10 = 90.
                    pnlProgressBar.Location = New Point(pnlLoading.Width / 2 - pnlProgressBar.Width / 2 - 10, pnlProgressBar.Top)
                    pnlProgressBar.Visible = True
                    Call LoadRightMenu()
                End If
            End If
            SetButtonPosition()

        End Try
    End Sub

#End Region
    Private Sub LoadRightMenu()
        Try
            btnRefreshStockInsight.Visible = False

            ' The timer and its Tick handler are created once, so repeated calls do not add more
            ' handlers.
            If tmRetryLoadStockInsight Is Nothing Then
                tmRetryLoadStockInsight = New System.Windows.Forms.Timer
                tmRetryLoadStockInsight.Stop()
                tmRetryLoadStockInsight.Interval = 1000
                AddHandler tmRetryLoadStockInsight.Tick, AddressOf tmRetryLoadStockInsight_Tick
            End If

            ' The page load is delayed by one second through the timer, not done inside the reply
            ' handler.
            tmRetryLoadStockInsight.Start()
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub tmRetryLoadStockInsight_Tick(sender As Object, e As EventArgs)
        Try
            ' Stopping the timer first makes each Start produce a single load.
            CType(sender, System.Windows.Forms.Timer).Stop()
            LoadNewsInsightWithWebBrowser()

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub LoadNewsInsightWithWebBrowser()
        Dim StrSearchStock As String = "", StrUrlPage As String = "", strKeyword As String = ""

        Try
            StrSearchStock = oTopicNews.obj.strFiltersymbol
            strKeyword = oTopicNews.obj.strTopic
            WebBrowser1.ScriptErrorsSuppressed = ScriptErrorsSuppressed

            ' The symbol is upper-cased and trimmed before the URL is built. For example, " fpt "
            ' becomes "FPT".
            StrSearchStock = StrSearchStock.ToUpper


            StrSearchStock = StrSearchStock.Trim
            ' "&" would split the query string, so it is replaced in both the symbol and the
            ' keyword, which are then escaped in the URL.
            StrSearchStock = StrSearchStock.Replace("&", "'and'")
            strKeyword = strKeyword.Replace("&", "'and'")
            ' The URL joins MainWebUrl and strStockInsightPath with the escaped symbol and
            ' keyword, plus StockInsightLimit and UserId as query values.
            StrUrlPage = MainWebUrl & Me.strStockInsightPath & "?symbol=" & Uri.EscapeDataString(StrSearchStock) & "&title=" & Uri.EscapeDataString(strKeyword) & "&limited=" & StockInsightLimit & "&user_id=" & UserId

            ' Any page still loading is stopped before the new navigation.
            WebBrowser1.Stop()
            ' Marks the panel as loaded so the reply handler skips reloading until the symbol
            ' changes.
            bLoadAction = True
            StockInsightSymbol = oTopicNews.obj.strFiltersymbol
            ' strWebBrowserHeader is sent as the extra request headers.
            WebBrowser1.Navigate(StrUrlPage, Nothing, Nothing, strWebBrowserHeader)
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Public Sub SetFixBugSearchNews()
        If oTopicNews.obj.strFiltersymbol <> "" Then
            oTopicNews.obj.strFiltersymbol = oTopicNews.obj.strFiltersymbol.ToUpper()
        End If
        ' This runs only after Enter in a search box set bResetFixbugSearch, and the flag is
        ' cleared at the end whatever happens. Without a symbol or keyword nothing changes.
        If bResetFixbugSearch Then
            If (oTopicNews.obj.strFiltersymbol <> "" OrElse oTopicNews.obj.strTopic <> "") Then
                ' Outside Between mode the search is forced to a look-back of PrevNum units of
                ' type "M". From Current mode the count is strLimitData, or 3 when that is 0. From
                ' any other mode it is the old PrevNum raised to at least 3, so 1 becomes 3 and 6
                ' stays 6.
                If WhereDate <> TypeDate.Between Then
                    Dim newPrevNum As Integer = 3
                    If strLimitData <> 0 Then newPrevNum = strLimitData
                    If WhereDate <> TypeDate.Current Then
                        Dim oldPrevnum As Integer = PrevNum
                        If oldPrevnum < 3 Then newPrevNum = 3 Else newPrevNum = oldPrevnum
                    End If
                    PrevNum = newPrevNum
                    WhereDate = TypeDate.Previous
                    PrevTypeDate = "M"
                    oTopicNews.obj.strPrevtype = PrevTypeDate
                    oTopicNews.obj.strPrevnum = PrevNum
                    oTopicNews.obj.intWheredate = WhereDate
                End If
                ' The selected tab's saved settings take the same values, if the tab has an entry.
                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    With dictPageInfo(TabControl1.SelectedTab)
                        .WhereDate = WhereDate
                        .PrevDateType = PrevTypeDate
                        .Prevnum = PrevNum
                    End With
                End If
                ' Every tab's entry is then reset the same way, whatever its own mode, including
                ' Between. Tabs in Current mode get 3 here, not strLimitData.
                For Each obj As clsTabPageData In dictPageInfo.Values
                    Dim newPrevNum As Integer = 3
                    If obj.WhereDate <> TypeDate.Current Then
                        Dim oldPrevnum As Integer = obj.Prevnum
                        If oldPrevnum < 3 Then newPrevNum = 3 Else newPrevNum = oldPrevnum
                    End If
                    obj.Prevnum = newPrevNum
                    obj.WhereDate = TypeDate.Previous
                    obj.PrevDateType = "M"
                Next
            End If
        End If
        bResetFixbugSearch = False
    End Sub

    Private Sub Box_searchsymbol_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Box_searchsymbol.KeyDown
        If e.KeyCode = Keys.Enter Then 'neu phim enter
            ' Lets the next SetFixBugSearchNews call widen the date range for this search.
            bResetFixbugSearch = True
            ' Both spellings of the placeholder are removed, so a box left showing the hint
            ' searches with no symbol.
            Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("Symbol", "")
            Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("SYMBOL", "")
            TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "")
            Dim strtemp As String = ""
            ' A new search always starts from page 1.
            CurrentPage = 1
            oTopicNews.SetSearch()
            ' The values read back from oTopicNews after SetSearch are kept per tab and in
            ' strSearch and strKeyword. The indexer assumes the selected tab already has an entry
            ' in dictPageInfo, and no Try guards it here.
            dictPageInfo(TabControl1.SelectedTab).TextSearch = oTopicNews.obj.strFiltersymbol
            strSearch = oTopicNews.obj.strFiltersymbol
            dictPageInfo(TabControl1.SelectedTab).TextKeyword = oTopicNews.obj.strTopic
            strKeyword = oTopicNews.obj.strTopic


            ' A newly activated tab rebuilds its list through CreateListView. Otherwise the
            ' request text from GetStrtemp is sent with GetNewsSQL.
            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                strtemp = oTopicNews.GetParam()
                CreateListView(PageActive)
            Else
                strtemp = oTopicNews.GetStrtemp()
                GetNewsSQL(strtemp)
            End If

            If Box_searchsymbol.Text = "SYMBOL" OrElse Box_searchsymbol.Text = "Symbol" Then
                Box_searchsymbol.Text = "Symbol"
            Else
                Box_searchsymbol.Text = Box_searchsymbol.Text.ToUpper
            End If


        End If

        ' Tab moves on to the keyword box.
        If e.KeyCode = Keys.Tab Then
            TextBox_search.Focus()
        End If
    End Sub

    Private Sub Box_searchsymbol_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Box_searchsymbol.TextChanged
        ' A comma ends symbol entry. The placeholder followed by a comma resets the box to
        ' "Symbol" and clears the keyword box; otherwise the last character is dropped and the
        ' rest upper-cased, so "fpt," becomes "FPT". Setting Text raises this handler again, but
        ' once the comma is gone it does nothing.
        If InStr(Box_searchsymbol.Text, ",", CompareMethod.Text) > 0 Then
            If Box_searchsymbol.Text.ToUpper = "SYMBOL," Then
                Box_searchsymbol.Text = "Symbol"
                TextBox_search.Clear()
                TextBox_search.Focus()
            Else
                Box_searchsymbol.Text = Box_searchsymbol.Text.Substring(0, Box_searchsymbol.Text.Length - 1).ToUpper
                TextBox_search.Text = Trim(TextBox_search.Text.Replace("Keyword", ""))
                TextBox_search.Focus()
            End If

        End If
    End Sub
    Private Sub TextBox_search_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_search.GotFocus
        ' UnRegisSpacebar is raised while the keyword box has focus, and RegisSpacebar is raised
        ' when it loses focus.
        RaiseEvent UnRegisSpacebar()
    End Sub
    Private Sub TextBox_search_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_search.LostFocus
        RaiseEvent RegisSpacebar()
    End Sub
    ''' <summary>
    ''' Same search flow as the symbol box on Enter. It only strips the "Symbol" spelling of the
    ''' placeholder and has no Tab handling.
    ''' </summary>
    Private Sub TextBox_search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox_search.KeyDown
        If e.KeyCode = Keys.Enter Then 'neu phim enter
            bResetFixbugSearch = True
            Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("Symbol", "")
            TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "")
            Dim strtemp As String = ""
            CurrentPage = 1
            oTopicNews.SetSearch()
            dictPageInfo(TabControl1.SelectedTab).TextSearch = oTopicNews.obj.strFiltersymbol
            strSearch = oTopicNews.obj.strFiltersymbol
            dictPageInfo(TabControl1.SelectedTab).TextKeyword = oTopicNews.obj.strTopic
            strKeyword = oTopicNews.obj.strTopic

            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                strtemp = oTopicNews.GetParam()
                CreateListView(PageActive)
            Else
                strtemp = oTopicNews.GetStrtemp()
                GetNewsSQL(strtemp)
            End If

            If Box_searchsymbol.Text = "SYMBOL" OrElse Box_searchsymbol.Text = "Symbol" Then
                Box_searchsymbol.Text = "Symbol"
            Else
                Box_searchsymbol.Text = Box_searchsymbol.Text.ToUpper
            End If

        End If

    End Sub

    Private Sub Button_language_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_language.Click
        Try
            SetButtonLanguage(False)
            Dim strTemp As String = ""
            ' A language change resets both the local and the oTopicNews page to 1. Unlike the
            ' search handlers, both branches end in GetNewsSQL.
            m_CurrentPage = 1
            oTopicNews.Setpage(1)
            ' 20120619 neu page dang active 
            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                strTemp = oTopicNews.GetParam()
            Else
                strTemp = oTopicNews.GetStrtemp()
            End If
            GetNewsSQL(strTemp)

            RaiseEvent ItemChanged()

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub SendSourceNameToMain()
        Try
            Dim strCheckSourceName As String
            ' An empty Source sends an empty name.
            If Source = "" Then
                RaiseEvent SendSourceName("")
                Exit Sub
            End If
            strCheckSourceName = ""
            Dim Arr_source() As String
            ' Source is a comma-separated list whose items may be quoted. Quotes are removed
            ' before each lookup, and each result is appended after a space, so "'A','B'" gives "
            ' " & name(A) & " " & name(B).
            Arr_source = Source.Split(",")
            Dim i As Integer
            For i = 0 To Arr_source.Length - 1
                strCheckSourceName += " " & oSource.CheckSource(Replace(Arr_source(i), "'", ""))
            Next
            RaiseEvent SendSourceName(strCheckSourceName)
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub bgWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker1.DoWork

        Try
            ' Lay gia tri cua cac rowew 
            Invoke(New SetListViewhandler(AddressOf AsignNews_to_ListView), e.Argument)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub bgWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker1.RunWorkerCompleted
        Try

            ' Runs after the fill, so the page buttons and highlight see the new rows.
            CheckPageBotton()


            If PanelTop.Visible = False Then PanelTop.Visible = True


            ' An empty Topic puts the "Keyword" placeholder back into the box.
            If Topic = "" Then
                TextBox_search.Text = "Keyword"
            Else
                TextBox_search.Text = Topic
            End If

            SetHighlightNewsRow(ListView_news)

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

    Private Sub SetHighlightNewsRow(ByVal lv As ListView)
        Try
            ' A "not matched" placeholder row skips the highlight. Exit Try jumps past the Catch,
            ' so the flags below are still cleared.
            Dim values As String = lv.Items(0).SubItems(1).Text
            If InStr(values.ToLower, "not matched", CompareMethod.Text) > 0 Then
                Exit Try
            End If
            ' Arriving by Up from the first row focuses the last row of the new page, and arriving
            ' by Down from the last row focuses the first.
            If bGetFromFirstRowOfPage Then
                lv.Items(lv.Items.Count - 1).Selected = True
                lv.FocusedItem = lv.Items(lv.Items.Count - 1)
                lv.Items(lv.Items.Count - 1).EnsureVisible()
            End If

            If bGetFromLastRowOfPage Then
                lv.Items(0).Selected = True
                lv.FocusedItem = lv.Items(0)
                lv.Items(0).EnsureVisible()
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try

        ' The flags are cleared after every fill, even on error, so a later reload does not reuse
        ' a stale paging direction.
        bGetFromLastRowOfPage = False
        bGetFromFirstRowOfPage = False
    End Sub

    ''' <summary>
    ''' Clicks on any of these controls raise Activeted.
    ''' </summary>
    Private Sub GroupBox_option_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_search.Click, Button_reset.Click, Button_first.Click, Button_next.Click, Button_last.Click, GroupBox_option.Click, GroupBox_option2.Click, ListView_news.Click, ToolStripRSS.Click, TreeViewRSS.Click, ListViewRSS.Click, TabControl1.Click, Button_language.Click, lvTradeLineOrderLog.Click, Panel1.Click, lvBCSNews.Click
        RaiseEvent Activeted() ' active tin
    End Sub

    Private Sub ListView_news_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_news.MouseDown
        Try
            RaiseEvent Activeted()
            Dim ListD As ListView = CType(sender, ListView)
            ' A right-click finds the row under the pointer whose tag contains ";" and raises
            ' OpenWith with tag field 0. When no row matches, the current FilterSymbol in upper
            ' case is used if it is set.
            If e.Button = MouseButtons.Right Then
                For Each itemRight As ListViewItem In ListD.Items
                    Dim newsrect As Rectangle = itemRight.Bounds
                    If newsrect.Contains(e.X, e.Y) AndAlso InStr(itemRight.Tag.ToString, ";", CompareMethod.Text) > 0 Then
                        RaiseEvent OpenWith(itemRight.Tag.ToString.Split(";")(0))
                        Exit Sub
                    End If
                Next

                If FilterSymbol <> "" Then
                    RaiseEvent OpenWith(FilterSymbol.ToUpper)
                    Exit Sub
                End If

            ElseIf e.Button = MouseButtons.Left Then
                ' A left press starts a drag with the row's tag field 0 and FontColor, but only
                ' when that field is not empty. Otherwise it falls back to FilterSymbol. A row
                ' whose Tag is Nothing throws, and the catch reports it.
                For Each itemdrag As ListViewItem In ListD.Items ' khoi tao each dracrop
                    Dim newsrect As Rectangle = itemdrag.Bounds
                    If newsrect.Contains(e.X, e.Y) AndAlso InStr(itemdrag.Tag.ToString, ";", CompareMethod.Text) > 0 Then 'lay element
                        If itemdrag.Tag.ToString.Split(";")(0) <> "" Then
                            ' D&D tin trên ListV viết như này để data = datatext = .tag 23/10/2006
                            RaiseEvent Drag(itemdrag.Tag.ToString.Split(";")(0), FontColor)
                            Exit Sub
                        End If
                    End If
                Next

                If FilterSymbol <> "" Then
                    RaiseEvent Drag(FilterSymbol.ToUpper, FontColor)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub


End Class
