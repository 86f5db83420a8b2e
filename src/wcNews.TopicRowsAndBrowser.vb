' Fills the active news tab's list view from a delimited server reply, choosing for each record
' its time text, icon and fore colour, and stores the paging and query settings against the
' selected tab page. It also drives the embedded web browser. Script errors are marked handled, a
' page mentioning a certificate problem is retried through a timer up to a limit, and new-window
' requests are cancelled and passed to the host as an event. Resizes of several list views are
' folded into one column-width pass by a 300 ms timer whose Elapsed handler marshals back to the
' UI thread. FlagGetWs is the shared gate: TabControl1_Selecting refuses tab switches while it is
' False, and AsignNewsToListNewTab sets it True in its Finally block.
Imports Microsoft.Win32
Imports System.Threading
Imports TorneRel.Libraries.EncryptCharacter
Imports System.Reflection
Imports System.Drawing.Imaging
Imports System.Drawing
Imports TorneRel.Libraries.BroadcastMsg
Imports System.Timers.Timer
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Expects strTemp as "records|totalPages", with records separated by ",," and fields within a
    ''' record by "#". Field 0 is an encoded symbol, 1 the headline, 2 "date time", 4 a source key,
    ''' 5 status or type text, 6 a sector key, 10 an optional icon code, and 12 to 14 optional
    ''' extras. Fields 3 and 7 are passed into the row unchanged. Each record becomes one row, and
    ''' the Finally block runs whether or not parsing succeeds.
    ''' </summary>
    Private Sub AsignNewsToListNewTab(ByVal strTemp As String)
        Try

            Dim HOTNEWS_STATUS_AGENCY As String
            Dim HOTNEWS_STATUS_MASTER11 As String
            Dim HOTNEWS_STATUS_LEADER11 As String
            Dim HOTNEWS_STATUS_LEADER11_2 As String
            Dim iIconIdx As Integer
            Dim strData() As String
            Dim strPart() As String
            Dim arrNewsDateTime() As String
            Dim eachPart() As String
            Dim strDisplayTime As String
            Dim strSymbolLabel As String
            Dim source As String
            Dim lstrStockCode As String
            Dim bcolorMatch As Boolean
            HOTNEWS_STATUS_AGENCY = "6700"
            HOTNEWS_STATUS_MASTER11 = "6800"
            HOTNEWS_STATUS_LEADER11 = "6900"
            HOTNEWS_STATUS_LEADER11_2 = "7300"
            Dim strNewsInFo As String
            iIconIdx = -1
            strNewsInFo = ""
            strSymbolLabel = ""
            source = ""

            ' The list, the news count and the tab title are reset before parsing, so a reply that
            ' fails to parse leaves the tab empty rather than showing stale rows.
            PageActive.ListView.Items.Clear()


            PageActive.NewsNumber = 0
            PageActive.TabPage.Text = PageActive.TabText
            Dim pclsTabPageData As clsTabPageData

            ' A blank reply skips all parsing and falls through to the placeholder row added
            ' further down.
            If Trim(strTemp) <> "" Then
                ' strPart(1) must exist. A reply without "|" throws here, the outer Catch logs it,
                ' and the Finally block still re-enables the control.
                strPart = Split(strTemp, "|", -1, CompareMethod.Text)

                TotalPage = strPart(1)
                GroupBox_option.Text = "Page : " & Me.CurrentPage & "/" & Me.TotalPage
                ' The page entry is created on the first visit to a tab, so the lookup that
                ' follows finds it.
                If Not dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    dictPageInfo.Add(TabControl1.SelectedTab, New clsTabPageData)
                End If
                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    pclsTabPageData = dictPageInfo.Item(TabControl1.SelectedTab)
                    pclsTabPageData.TextDateTime = "Page : " & Me.CurrentPage & "/" & Me.TotalPage
                    pclsTabPageData.TotalPage = Me.TotalPage
                    pclsTabPageData.CurPageIdx = Me.CurrentPage

                    ' Stores the query settings held in oTopicNews against this tab page, together
                    ' with the page counters set just above.
                    pclsTabPageData.PrevDateType = oTopicNews.obj.strPrevtype
                    pclsTabPageData.Prevnum = oTopicNews.obj.strPrevnum
                    pclsTabPageData.WhereDate = oTopicNews.obj.intWheredate
                    pclsTabPageData.StartDate = oTopicNews.obj.strStartdate
                    pclsTabPageData.EndDate = oTopicNews.obj.strEnddate
                    pclsTabPageData.MultimediaType = oTopicNews.obj.intMultimedia
                    pclsTabPageData.DateTime = oTopicNews.GetTextDateTme
                    pclsTabPageData.TextSearch = oTopicNews.obj.strFiltersymbol
                    pclsTabPageData.TextKeyword = oTopicNews.obj.strTopic
                    ' This only clears the local reference; the object itself stays in
                    ' dictPageInfo.
                    pclsTabPageData = Nothing
                End If
                Me.SaveDateTimePage()
                If Trim(strPart(0)) <> "" Then
                    strData = Split(strPart(0), ",,", -1, CompareMethod.Text)

                    Dim retweetSymbol As String = ""
                    Dim replySymbol As String = ""
                    Dim thSymbol As String = ""
                    ' Each record has its own Try, so a malformed record, for example one with
                    ' fewer than six fields, is dropped and the loop moves on to the next.
                    For int_i = 0 To UBound(strData)
                        If Trim(strData(int_i)) <> "" Then
                            eachPart = Split(strData(int_i), "#", -1, CompareMethod.Text)

                            Try

                                ' Records with an empty field 2 produce no row.
                                If Trim(eachPart(2)) <> "" Then
                                    arrNewsDateTime = Split(eachPart(2), " ")

                                    Try


                                        ' The time text depends on how many calendar days lie
                                        ' between the news date and CurrentDate. One day or more
                                        ' gives "dd/MM/yy hh:mm", for example "05/03/24 10:30",
                                        ' while the same day gives only "10:30".
                                        Dim dtNews As Date = arrNewsDateTime(0)
                                        Dim dtCurrent As Date = CDate(Me.CurrentDate)
                                        ' Round-tripping both dates through "yyyy-MM-dd" drops the
                                        ' time of day, so news from late on the previous evening
                                        ' still counts as one day old.
                                        Dim dtNewsDay As Date = CDate(dtNews.ToString("yyyy-MM-dd"))
                                        Dim dtCurrentDay As Date = CDate(dtCurrent.ToString("yyyy-MM-dd"))
                                        Dim diffDay As Long = DateDiff(DateInterval.Day, dtNewsDay, dtCurrentDay)
                                        If diffDay > 0 Then
                                            strDisplayTime = CDate(arrNewsDateTime(0)).ToString("dd/MM/yy") & " " & arrNewsDateTime(1)
                                        Else
                                            strDisplayTime = arrNewsDateTime(1)
                                        End If

                                    Catch ex As Exception
                                        strDisplayTime = arrNewsDateTime(1)
                                    End Try
                                    ' iIconIdx is declared outside the loop, so it must be reset
                                    ' for each record before the field-10 lookup.
                                    iIconIdx = -1
                                    ' Field 10 is optional. Values 1, 2 and 3 map to icons 0,
                                    ' 1 and 2, value 4 maps to 7, and anything else keeps -1.
                                    If (UBound(eachPart) > 9) Then
                                        Select Case Val(eachPart(10))
                                            Case 1
                                                iIconIdx = 0
                                            Case 2
                                                iIconIdx = 1
                                            Case 3
                                                iIconIdx = 2
                                            Case 4
                                                If m_Multimedia <> Multimedia.without_multimedia Then
                                                    iIconIdx = 7
                                                Else
                                                    ' Only this record is skipped; the loop goes on
                                                    ' with the next one.
                                                    Continue For
                                                End If
                                        End Select
                                    End If


                                    ' A hot-news status code in field 5 overrides the field-10
                                    ' icon. The codes are tested in this order, so if several
                                    ' appear, the first match wins.
                                    If InStr(eachPart(5), HOTNEWS_STATUS_AGENCY, CompareMethod.Text) > 0 Then
                                        iIconIdx = 3

                                    ElseIf InStr(eachPart(5), HOTNEWS_STATUS_MASTER11, CompareMethod.Text) > 0 Then
                                        iIconIdx = 4

                                    ElseIf InStr(eachPart(5), HOTNEWS_STATUS_LEADER11, CompareMethod.Text) > 0 Then
                                        iIconIdx = 6

                                    ElseIf InStr(eachPart(5), HOTNEWS_STATUS_LEADER11_2, CompareMethod.Text) > 0 Then
                                        iIconIdx = 8
                                    End If

                                    ' The stock code is reset for each record so that a record
                                    ' without a symbol does not inherit the previous record's
                                    ' code.
                                    lstrStockCode = ""
                                    If eachPart(4) <> "" Then
                                        source = oSource.CheckSource(eachPart(4))
                                    End If

                                    ' The decoded symbol is used twice: as row data and inside the
                                    ' label, for example "[ ABC ]". A record without a symbol
                                    ' shows "[ - ]".
                                    If eachPart(0) <> "" Then
                                        lstrStockCode = oEncryptDecrypt.Decode(eachPart(0))
                                        strSymbolLabel = "[ " & oEncryptDecrypt.Decode(eachPart(0)) & " ]"
                                    Else
                                        strSymbolLabel = "[ - ]"
                                    End If


                                    ' Builds the visible line with two spaces between the parts,
                                    ' for example "10:30  SRC  [ ABC ]  headline".
                                    strNewsInFo = strDisplayTime & "  " & source & "  " & strSymbolLabel & "  " & eachPart(1)
                                    ' The three optional extras are cleared for each record. Only
                                    ' a record that is long enough sets them, so a 13-field record
                                    ' fills thSymbol and leaves the other two empty.
                                    thSymbol = ""
                                    replySymbol = ""
                                    retweetSymbol = ""
                                    If eachPart.Length >= 13 Then
                                        thSymbol = eachPart(12).Trim
                                    End If
                                    If eachPart.Length >= 14 Then

                                        replySymbol = eachPart(13).Trim
                                    End If
                                    If eachPart.Length >= 15 Then
                                        retweetSymbol = eachPart(14).Trim
                                    End If
                                    ' Both joined strings keep fixed positions even when parts are
                                    ' empty: "field3;date;field7" and
                                    ' "code;source;th;reply;retweet". The new row is appended
                                    ' last, which is why the colour calls below address
                                    ' Items.Count - 1.
                                    oListView.ListViewMakeRow(eachPart(5), PageActive.ListView, iIconIdx, eachPart(3) & ";" & arrNewsDateTime(0) & ";" & eachPart(7), lstrStockCode & ";" & source & ";" & thSymbol & ";" & replySymbol & ";" & retweetSymbol, New String() {strNewsInFo})

                                    bcolorMatch = False
                                    ' Hot agency news (icon 3) always takes m_HotNewsColor and
                                    ' skips sector, stock and type colouring.
                                    If iIconIdx = 3 Then
                                        oListView.ListViewMakeForeColor(PageActive.ListView, PageActive.ListView.Items.Count - 1, m_HotNewsColor)
                                    Else
                                        ' Sector and stock colours apply only while the highlight
                                        ' option is checked. Stock is applied after sector, so a
                                        ' record matching both ends up in the stock colour.
                                        If eachPart(6) <> "" Then
                                            If frmOptionsNews.CheckBox_highlight.Checked Then
                                                If HashSector.Contains(eachPart(6)) Then
                                                    oListView.ListViewMakeForeColor(PageActive.ListView, PageActive.ListView.Items.Count - 1, HashSector(eachPart(6)))
                                                    bcolorMatch = True
                                                End If

                                            End If
                                        End If
                                        If eachPart(0) <> "" Then
                                            If frmOptionsNews.CheckBox_highlight.Checked Then
                                                ' HashStock is looked up with the still-encoded
                                                ' field 0, not with the decoded stock code.
                                                If HashStock.Contains(eachPart(0)) Then
                                                    oListView.ListViewMakeForeColor(PageActive.ListView, PageActive.ListView.Items.Count - 1, HashStock(eachPart(0)))
                                                    bcolorMatch = True
                                                End If

                                            End If

                                        End If

                                        ' Type colouring is the fallback when neither the sector
                                        ' nor the stock matched. The first dictionary key found
                                        ' anywhere inside field 5 wins, in the dictionary's own
                                        ' enumeration order.
                                        If Not (bcolorMatch) Then
                                            If Not dictNewsTypeColor Is Nothing AndAlso dictNewsTypeColor.Count > 0 Then
                                                Dim tempNewsType As String = eachPart(5)
                                                If tempNewsType <> "" Then
                                                    Try
                                                        For Each itemNewsType As String In dictNewsTypeColor.Keys
                                                            If InStr(tempNewsType, itemNewsType, CompareMethod.Text) > 0 Then
                                                                ' ColorTranslator.FromHtml throws on a colour string
                                                                ' it cannot parse; the Catch then leaves the row in
                                                                ' its default colour.
                                                                oListView.ListViewMakeForeColor(PageActive.ListView, PageActive.ListView.Items.Count - 1, ColorTranslator.FromHtml(dictNewsTypeColor(itemNewsType)))
                                                                Exit For
                                                            End If
                                                        Next
                                                    Catch ex As Exception


                                                    End Try

                                                End If

                                            End If

                                        End If
                                    End If

                                End If

                            Catch

                            End Try

                        End If

                    Next
                End If
            End If

            ' No rows, whether from an empty reply or because every record was dropped, gives a
            ' single placeholder row with the search message. TotalPage is then forced to 1,
            ' overriding the count taken from the reply.
            If PageActive.ListView.Items.Count = 0 Then


                oListView.ListViewMakeRow("", PageActive.ListView, -1, "", "", New String() {GetTextResultSearch()})

                Me.TotalPage = 1
            End If
            SendSourceNameToMain()
        Catch ex As Exception

            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' These steps run even after an error, so tab switching and the reset button are
            ' re-enabled and the loading indicator is cleared on every path out.
            FlagGetWs = True
            Me.Button_reset.Enabled = True
            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()
            PageActive.ListView.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the empty-result message. The placeholder words "Symbol" and "Keyword" are removed
    ''' from the box texts first. With both boxes empty the result is "Not Found...". With symbol
    ''' ABC and keyword gold it is "Symbol : 'ABC' , Keyword : 'gold' Not Matched ...".
    ''' </summary>
    Private Function GetTextResultSearch()

        Dim txtSearch As String
        Dim txtSymbol As String
        Dim message As String = ""
        Try
            txtSymbol = Me.Box_searchsymbol.Text.Replace("Symbol", "")
            txtSearch = Me.TextBox_search.Text.Replace("Keyword", "")
            message = ""
            If txtSymbol = "" AndAlso txtSearch = "" Then
                message = "Not Found..."
                Return message
            End If
            If txtSymbol <> "" Then
                message = message & "Symbol : '" & txtSymbol & "'"
            End If
            If txtSearch <> "" Then

                If txtSymbol <> "" Then
                    message = message & " , "
                End If
                message = message & "Keyword : '" & txtSearch & "'"

            End If
            message = message & " Not Matched ..."
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return message
    End Function

    ''' <summary>
    ''' After each page load the loading panel is hidden and the browser fills its area. A page
    ''' whose lower-cased text contains both "problem" and "certificate" is treated as a failed
    ''' load.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        Dim strPageText As String
        Try

            WebBrowser1.ScriptErrorsSuppressed = True
            Me.pnlLoading.Visible = False
            WebBrowser1.Dock = DockStyle.Fill
            strPageText = WebBrowser1.DocumentText.Trim().ToLower

            If InStr(strPageText, "problem", CompareMethod.Text) > 0 AndAlso InStr(strPageText, "certificate", CompareMethod.Text) > 0 Then

                ' The retry timer is started again while the counter is 5 or less. Once the
                ' counter passes 5, the timer stops and the manual refresh button appears instead.
                If intReloadStockInsightNumber <= 5 Then
                    intReloadStockInsightNumber += 1
                    tmRetryLoadStockInsight.Start()
                Else
                    Me.btnRefreshStockInsight.Visible = True
                    tmRetryLoadStockInsight.Stop()
                End If
            Else

                ' A normal page stops any pending retry and hides the refresh button.
                tmRetryLoadStockInsight.Stop()
                Me.btnRefreshStockInsight.Visible = False
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")

        End Try
    End Sub

    ''' <summary>
    ''' Focus entering and leaving the browser raise a matching pair of events, so the host
    ''' registers the spacebar only while the browser has focus.
    ''' </summary>
    Private Sub WebBrowser1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser1.GotFocus
        RaiseEvent RegisSpacebar()
    End Sub

    Private Sub WebBrowser1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser1.LostFocus
        RaiseEvent UnRegisSpacebar()
    End Sub

    ''' <summary>
    ''' Setting Handled on the window's Error event stops the browser from showing its own script
    ''' error dialog.
    ''' </summary>
    Private Sub Script_Error(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementErrorEventArgs)
        Try
            e.Handled = True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The handler is attached again on navigation, navigating and progress, because the document
    ''' window can change between loads. Repeated attachments each just set Handled again. Each of
    ''' these handlers casts sender to clsExtendedWebBrowser.
    ''' </summary>
    Private Sub webBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        Try
            If sender IsNot Nothing AndAlso CType(sender, clsExtendedWebBrowser).Document IsNot Nothing AndAlso CType(sender, clsExtendedWebBrowser).Document.Window IsNot Nothing Then
                AddHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub webBrowser1_NavigatingExtended(ByVal sender As Object, ByVal e As clsWebBrowserNavigator) Handles WebBrowser1.NavigatingExtended
        If sender IsNot Nothing AndAlso CType(sender, clsExtendedWebBrowser).Document IsNot Nothing AndAlso CType(sender, clsExtendedWebBrowser).Document.Window IsNot Nothing Then
            AddHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
        End If
    End Sub

    ''' <summary>
    ''' Pop-ups never open inside the browser. The request is cancelled and its URL and context are
    ''' raised for the host to open.
    ''' </summary>
    Private Sub webBrowser1_NewWindowExtended(ByVal sender As Object, ByVal e As clsWebBrowserNewWindow) Handles WebBrowser1.NewWindowExtended
        e.Cancel = True
        RaiseEvent OpenNewWindowWithUrl(e.Url, e.UrlContext)
    End Sub

    Private Sub webBrowser1_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs) Handles WebBrowser1.ProgressChanged
        If sender IsNot Nothing AndAlso CType(sender, clsExtendedWebBrowser).Document IsNot Nothing AndAlso CType(sender, clsExtendedWebBrowser).Document.Window IsNot Nothing Then
            AddHandler CType(sender, clsExtendedWebBrowser).Document.Window.Error, New HtmlElementErrorEventHandler(AddressOf Script_Error)
        End If
    End Sub

    Private Sub webBrowser1_WBWantsToClose() Handles WebBrowser1.WBWantsToClose
    End Sub


    ''' <summary>
    ''' Shared by four list views. The timer is created on the first resize and, because the field
    ''' is WithEvents with a Handles clause, assigning it attaches the Elapsed handler. Resizes are
    ''' ignored until bloaded is set.
    ''' </summary>
    Private Sub ListView_news_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_news.Resize, ListViewRSS.Resize, lvBCSNews.Resize, lvTradeLineOrderLog.Resize
        Try
            If tmResizeNewsColumn Is Nothing Then
                tmResizeNewsColumn = New System.Timers.Timer
                tmResizeNewsColumn.Interval = 300
                tmResizeNewsColumn.Enabled = True
            End If
            If bloaded Then
                ' Starting an already running System.Timers.Timer does not restart its interval,
                ' so resizes arriving within 300 ms are folded into a single width pass.
                tmResizeNewsColumn.Start()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub
    Private Delegate Sub ResizeNewsColumnHandler()
    ''' <summary>
    ''' A System.Timers.Timer without a SynchronizingObject raises Elapsed on a pool thread, so the
    ''' column work is marshalled to the UI thread with Invoke.
    ''' </summary>
    Private Sub ResizeNewsColumn()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New ResizeNewsColumnHandler(AddressOf ResizeNewsColumnProcess))
            Else
                ResizeNewsColumnProcess()

            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Column 0 is fixed at 20 pixels and column 1 gets the list width minus 50, so a list 600
    ''' pixels wide gives a second column of 550. ListView_news only has its second column set, and
    ''' the RSS list is touched only when RSS is available.
    ''' </summary>
    Private Sub ResizeNewsColumnProcess()
        Try
            If Me.ListView_news.Columns.Count >= 2 Then

                Me.ListView_news.Columns(1).Width = Me.ListView_news.Width - 50
            End If
            If lvBCSNews.Columns.Count >= 1 Then
                lvBCSNews.Columns(0).Width = 20
            End If
            If lvBCSNews.Columns.Count >= 2 Then
                lvBCSNews.Columns(1).Width = lvBCSNews.Width - 50
            End If
            If lvTradeLineOrderLog.Columns.Count >= 1 Then
                lvTradeLineOrderLog.Columns(0).Width = 20
            End If
            If lvTradeLineOrderLog.Columns.Count >= 2 Then
                lvTradeLineOrderLog.Columns(1).Width = lvTradeLineOrderLog.Width - 50
            End If
            If ListOfNewTab IsNot Nothing AndAlso ListOfNewTab.Count > 0 Then
                For Each tab As clsNewTab In ListOfNewTab
                    If tab.ListView.Columns.Count >= 1 Then
                        tab.ListView.Columns(0).Width = 20
                    End If
                    If tab.ListView.Columns.Count >= 2 Then
                        tab.ListView.Columns(1).Width = tab.ListView.Width - 50
                    End If
                Next

            End If
            If CanUseRSS Then
                If ListViewRSS.Columns.Count >= 1 Then
                    ListViewRSS.Columns(0).Width = 20
                End If
                If ListViewRSS.Columns.Count >= 2 Then
                    ListViewRSS.Columns(1).Width = ListViewRSS.Width - 50
                End If
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub
    Private Sub tmResizeNewsColumn_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmResizeNewsColumn.Elapsed
        Try
            ' The timer is stopped first so one burst of resizes leads to exactly one pass.
            tmResizeNewsColumn.Stop()
            If bloaded Then
                ResizeNewsColumn()
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the stock insight panel between collapsed, which is as wide as its button panel, and
    ''' expanded to StockInsightWidth. The button image is swapped to match. bDoHideStockInsight
    ''' blocks re-entry while a toggle is in progress.
    ''' </summary>
    Private Sub SetHideButton()
        Try
            If bDoHideStockInsight Then Exit Sub
            bDoHideStockInsight = True
            If CanUseInsightNews Then
                If DisplayStockInsight Then
                    DisplayStockInsight = False
                    pnlRealStockInsight.Visible = False
                    btnHideStockInsight.BackgroundImage = My.Resources.show
                    pnlStockInsight.Width = pnlButtonHide.Width
                Else
                    DisplayStockInsight = True

                    pnlRealStockInsight.Visible = True
                    btnHideStockInsight.BackgroundImage = My.Resources.hide
                    pnlStockInsight.Width = CInt(Me.StockInsightWidth)

                End If
            End If
            ' Focus returns to the symbol box whether or not insight news is available.
            Me.Box_searchsymbol.Focus()
            bDoHideStockInsight = False
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub btnHideStockInsight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideStockInsight.Click
        SetHideButton()
    End Sub

    ''' <summary>
    ''' A tab switch is refused while FlagGetWs is False, that is, until the current list fill
    ''' reaches its Finally block.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Try
            If FlagGetWs = False Then
                e.Cancel = True
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub pnlColumnistContent_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlColumnistContent.Resize
        Try
            ' Centres the progress bar and the error label in the panel. A 400 by 300 panel with a
            ' 200 by 20 bar puts the bar at (100, 140). Half-pixel results are rounded when
            ' converted to Integer.
            ProgressBarColumnist.Location = New Point(pnlColumnistContent.Width / 2 - ProgressBarColumnist.Width / 2, pnlColumnistContent.Height / 2 - ProgressBarColumnist.Height / 2)
            If lblErrorColumnist IsNot Nothing Then
                lblErrorColumnist.Location = New Point(pnlColumnistContent.Width / 2 - lblErrorColumnist.Width / 2, pnlColumnistContent.Height / 2 - lblErrorColumnist.Height / 2)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' oNewsColumnist is indexed by tab position, so its order must match the tab order. A
    ''' columnist whose Tag is Nothing has not been loaded yet and is fetched now. Otherwise only
    ''' the cached browser title is shown, or an empty title if the browser is not in
    ''' dictWebBrowser.
    ''' </summary>
    Private Sub tcColumnist_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tcColumnist.Selected
        Try
            If e.TabPageIndex >= 0 Then

                Dim pclsColumnist As clsColumnist
                pclsColumnist = oNewsColumnist.Item(e.TabPageIndex)
                If pclsColumnist.Tag Is Nothing Then
                    LoadNewsColumnist(e.TabPageIndex)
                Else
                    Dim strTitle As String = ""
                    If dictWebBrowser.ContainsKey(pclsColumnist.webBrowser) Then

                        strTitle = dictWebBrowser.Item(pclsColumnist.webBrowser).Title
                    End If

                    lblColumnistTop.Text = strTitle

                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads only the selected columnist, and does nothing while the columnist list is empty.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            If oNewsColumnist IsNot Nothing AndAlso oNewsColumnist.Count > 0 Then
                LoadNewsColumnist(tcColumnist.SelectedIndex)
            End If

        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the columnist list again from the service, whereas refresh only reloads the current
    ''' tab.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        GetWebServiceColumnist()

    End Sub
    ''' <summary>
    ''' Rebuilds the right-hand menu, which is how the stock insight page is reloaded after its
    ''' retries run out.
    ''' </summary>
    Private Sub btnRefreshStockInsight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshStockInsight.Click
        LoadRightMenu()

    End Sub
End Class
