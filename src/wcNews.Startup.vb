' Sets up the news user control. LoadControl either lays out a trade-line order-log view or the
' tabbed news view. For the news view it copies saved filter, highlight and date settings into the
' shared options dialog held in ModuleNews.frmOptionsNews, runs the first news query, then applies
' colours and fonts. The Load handler may move the news panel out of the tab control when none of
' the optional tabs is enabled. Helpers parse the ';'-separated highlight strings into HashSector
' and HashStock, enable the date controls that match the chosen date mode, and set the paging
' buttons from the page info of the selected tab. Loaded and bloaded limit LoadControl and the
' Load handler to one full run each.
Imports TorneRel.Libraries.WebService.eXchange
Imports TorneRel.Libraries.BroadcastMsg.wcBroadcastMsg
Imports System.Web.HttpUtility
Imports System.ComponentModel


Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs its body only while Loaded is False, and both branches set Loaded, so later calls do
    ''' nothing. The trade-line branch (IsSupportTradLineOrderLog) removes the news tabs and sizes
    ''' lvTradeLineOrderLog. The other branch sets up the news tabs, the optional stock-insight side
    ''' panel and the options dialog, then fetches news. Any exception goes to DetectErrorMsg. A
    ''' failure before Loaded is set leaves the control to be loaded again on the next call.
    ''' </summary>
    Public Sub LoadControl()
        Dim strTmp As String

        Try
            If Not Loaded Then

                strTmp = ""
                If IsSupportTradLineOrderLog Then
                    ' Width 0 together with Visible False collapses the stock-insight area, so the
                    ' order log can use the whole width.
                    pnlStockInsight.Width = 0
                    pnlStockInsight.Visible = False
                    pnlButtonHide.Visible = False
                    TabControl1.TabPages.Remove(RSSFeeds)
                    TabControl1.TabPages.Remove(tpBCSNews)
                    TabControl1.TabPages.Remove(tpColumnist)
                    TabControl1.TabPages.Remove(TabPageNews)

                    ToolTipFirst.SetToolTip(Button_first, "First Page")
                    ToolTipPrev.SetToolTip(Button_previous, "Previous Page")
                    ToolTipNext.SetToolTip(Button_next, "Next Page")
                    ToolTipLast.SetToolTip(Button_last, "Last Page")
                    ToolTipReset.SetToolTip(Button_reset, "Reset all settings")
                    ToolTipOptions.SetToolTip(Button_option, "Setting all news options such as filter by news category or source or sector," & vbNewLine & "highlight news color and setting news date historical")
                    ToolTipLanguage.SetToolTip(Button_language, "Filter news by language such as Thai or English")

                    btnRefreshStockInsight.Visible = False
                    pnlProgressBar.Visible = False
                    pnlRealStockInsight.Visible = False

                    lvTradeLineOrderLog.Left = 0
                    lvTradeLineOrderLog.Width = Me.Width

                    ' Makes two columns: a 20-pixel image column and a detail column 50 pixels
                    ' narrower than ListView_news.
                    oListView.ListViewMakeColumnHeaders(lvTradeLineOrderLog, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, ListView_news.Width - 50)

                    ' The order log sits under the option group box and fills the rest of the
                    ' height. With a 400-pixel-high control and a 60-pixel box it gets Top 60 and
                    ' Height 340.
                    lvTradeLineOrderLog.Top = GroupBox_option.Height
                    lvTradeLineOrderLog.Height = Me.Height - GroupBox_option.Height

                    ' SetGroupBoxPosition already calls SetButtonPosition. The call is repeated
                    ' after GroupBox_option2 gets its final width, so the buttons follow that
                    ' width. The Left assigned next replaces the one-pixel-offset value set inside
                    ' SetGroupBoxPosition.
                    SetGroupBoxPosition()

                    GroupBox_option2.Left = GroupBox_option.Width
                    GroupBox_option2.Width = Me.Width - GroupBox_option.Width
                    SetButtonPosition()

                    ' ColorDialog1 is primed with FontColor, so the dialog opens on the current
                    ' font colour.
                    lvTradeLineOrderLog.ForeColor = m_FontColor
                    SetBgColor()
                    SetFontSize()
                    SetFontColor()
                    lvTradeLineOrderLog.Focus()

                    ColorDialog1.Color = FontColor

                    Loaded = True

                Else
                    ' Only the trade-line branch uses tpTradeLineOrderLog, so this branch always
                    ' removes it. The RSS tab is kept only when CanUseRSS is set.
                    If Not CanUseRSS Then
                        TabControl1.TabPages.Remove(RSSFeeds)
                    End If
                    TabControl1.TabPages.Remove(tpTradeLineOrderLog)

                    ToolTipFirst.SetToolTip(Button_first, "First Page")
                    ToolTipPrev.SetToolTip(Button_previous, "Previous Page")
                    ToolTipNext.SetToolTip(Button_next, "Next Page")
                    ToolTipLast.SetToolTip(Button_last, "Last Page")
                    ToolTipReset.SetToolTip(Button_reset, "Reset all settings")
                    ToolTipOptions.SetToolTip(Button_option, "Setting all news options such as filter by news category or source or sector," & vbNewLine & "highlight news color and setting news date historical")
                    ToolTipLanguage.SetToolTip(Button_language, "Filter news by language such as Thai or English")

                    SetNewTab()
                    btnRefreshStockInsight.Visible = False

                    ' The side panel is shown only when insight news is allowed, a non-zero width
                    ' is configured and a path is set. Otherwise it is collapsed the same way as
                    ' in the trade-line branch.
                    If CanUseInsightNews AndAlso StockInsightWidth <> 0 AndAlso strStockInsightPath <> "" Then
                        ' Centres the progress bar horizontally in pnlLoading, shifted 10 pixels
                        ' left, and keeps its Top. With pnlLoading 300 wide and the bar 200 wide,
                        ' X = 150 - 100 - 10 = 40.
                        pnlProgressBar.Location = New Point(CInt((pnlLoading.Width / 2) - (pnlProgressBar.Width / 2) - 10), pnlProgressBar.Top)
                        pnlProgressBar.Visible = True
                        pnlButtonHide.Visible = True
                        If DisplayStockInsight Then
                            pnlRealStockInsight.Visible = True
                            btnHideStockInsight.BackgroundImage = My.Resources.Resources.hide
                            pnlStockInsight.Width = CInt(StockInsightWidth)
                        Else
                            pnlRealStockInsight.Visible = False
                            btnHideStockInsight.BackgroundImage = My.Resources.Resources.show
                            ' When hidden, the panel keeps only the width of pnlButtonHide, so the
                            ' show button stays visible.
                            pnlStockInsight.Width = pnlButtonHide.Width
                        End If
                        WebBrowser1.Width = 0
                        WebBrowser1.Height = 0
                    Else
                        pnlStockInsight.Width = 0
                        pnlStockInsight.Visible = False
                        pnlButtonHide.Visible = False
                    End If


                    SetListViewSizeAndPosition()


                    SetGroupBoxPosition()

                    GroupBox_option2.Left = GroupBox_option.Width
                    GroupBox_option2.Width = Me.Width - GroupBox_option.Width
                    SetButtonPosition()

                    ' The options dialog is shared through ModuleNews and created here on first
                    ' need. Every following step reads or writes its controls, so it must exist
                    ' first.
                    If ModuleNews.frmOptionsNews Is Nothing Then
                        ModuleNews.frmOptionsNews = New DialogOptions
                    End If

                    ' Copies the saved source, sector and category selections into the dialog's
                    ' tree views. Sector and category each have a Thai and an English tree, and
                    ' both trees receive the same saved value.
                    oSource.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_source_Customize, m_Source)
                    oSector.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_sector_th, m_Sector)
                    oSector.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_sector_eng, m_Sector)
                    oCategory.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_category_th, m_Category)
                    oCategory.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_category_eng, m_Category)

                    ' Highlight strings are parsed only when non-empty. An empty string leaves
                    ' HashStock, HashSector and the dialog lists as they are.
                    If m_HighLightStock <> "" Then
                        Call SetHighlightStock()
                    End If

                    If m_HighLightSector <> "" Then
                        Call SetHighlightSector()
                    End If

                    If m_CheckBoxHighlight Then
                        ModuleNews.frmOptionsNews.CheckBox_highlight.Checked = True
                    End If

                    ' CheckingTypeDate runs before the date values are copied, so the dialog's
                    ' date controls are enabled to match the selected date mode.
                    Call CheckingTypeDate()
                    ' CDate throws on a StartDate or EndDate that is not a date, and a
                    ' DateTimePicker rejects a value outside its range. Either error is swallowed,
                    ' and the pickers keep their current values.
                    Try
                        ModuleNews.frmOptionsNews.DateTimePicker_start.Value = CDate(StartDate)
                        ModuleNews.frmOptionsNews.DateTimePicker_end.Value = CDate(EndDate)
                    Catch ex As Exception

                    End Try

                    ' PrevTypeDate maps H, D and M to combo indexes 0, 1 and 2; any other value
                    ' leaves the selection unchanged. A later step in this method sets index 2
                    ' regardless.
                    ModuleNews.frmOptionsNews.NumericUpDown_number.Value = PrevNum
                    If PrevTypeDate = "H" Then
                        ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 0
                    ElseIf PrevTypeDate = "D" Then
                        ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 1
                    ElseIf PrevTypeDate = "M" Then
                        ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 2
                    End If
                    SetButtonLanguage(True)

                    ' The string built by oTopicNews is what GetNewsSQL receives. SaveDateTimePage
                    ' runs between building the string and the query.
                    oTopicNews.SetValueStrTemp()
                    strTmp = oTopicNews.GetStrtemp

                    Call SaveDateTimePage()

                    '*** 2013-10-28 Application Request : change to paging ***
                    GetNewsSQL(strTmp)

                    ListView_news.ForeColor = m_FontColor
                    ListViewRSS.ForeColor = m_FontColor

                    ' Sets the paging buttons from dictPageInfo for the selected tab once the
                    ' first query has been issued.
                    CheckPageBotton()
                    CheckWhereDate()
                    ' Replaces whatever index the PrevTypeDate mapping chose above, leaving index
                    ' 2 selected.
                    ModuleNews.frmOptionsNews.ComboBox_time.SelectedIndex = 2

                    SetBgColor()
                    SetFontSize()
                    SetFontColor()
                    ListView_news.Focus()

                    FlagHighLight = True

                    ' An empty FilterSymbol shows the placeholder words Symbol and Keyword.
                    ' Otherwise the symbol is shown upper-cased, with Topic as the keyword.
                    If FilterSymbol = "" Then
                        Box_searchsymbol.Text = "Symbol"
                        TextBox_search.Text = "Keyword"
                    Else
                        Box_searchsymbol.Text = FilterSymbol.ToUpper
                        TextBox_search.Text = Topic
                    End If

                    initialAutoComplete()

                    ' Loaded is set before the remaining tree-view and colour steps. An exception
                    ' in those steps still leaves the control marked as loaded, so they are not
                    ' retried.
                    Loaded = True

                    oSource.CheckShowTreeviewSource(ModuleNews.frmOptionsNews.TreeView_source_Customize, NewsSource)

                    ColorDialog1.Color = FontColor

                    SetBgToolStripColor()
                    SetFontToolStripColor()

                    'new color news option
                    SetBgTextBoxColor()
                    SetFontTextBoxColor()

                End If
            End If

        Catch ex As Exception
            ' Passes the declaring type and method signature, with the exception, to
            ' DetectErrorMsg. The other methods below that report errors use the same call.
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables the date controls of the shared options dialog to match the checked date radio
    ''' button. Today disables all four and returns. Between enables only the two date pickers, and
    ''' previous enables only the number and the time unit. If no radio button is checked, nothing
    ''' changes. If ModuleNews.frmOptionsNews has not been created, the resulting
    ''' NullReferenceException goes to DetectErrorMsg.
    ''' </summary>
    Public Sub CheckingTypeDate()
        Try
            If ModuleNews.frmOptionsNews.RadioButton_date_Today.Checked Then
                ModuleNews.frmOptionsNews.DateTimePicker_start.Enabled = False
                ModuleNews.frmOptionsNews.DateTimePicker_end.Enabled = False
                ModuleNews.frmOptionsNews.NumericUpDown_number.Enabled = False
                ModuleNews.frmOptionsNews.ComboBox_time.Enabled = False

                Return
            End If

            If ModuleNews.frmOptionsNews.RadioButton_date_between.Checked Then
                ModuleNews.frmOptionsNews.DateTimePicker_start.Enabled = True
                ModuleNews.frmOptionsNews.DateTimePicker_end.Enabled = True
                ModuleNews.frmOptionsNews.NumericUpDown_number.Enabled = False
                ModuleNews.frmOptionsNews.ComboBox_time.Enabled = False
            End If

            If ModuleNews.frmOptionsNews.RadioButton_date_previous.Checked Then
                ModuleNews.frmOptionsNews.DateTimePicker_start.Enabled = False
                ModuleNews.frmOptionsNews.DateTimePicker_end.Enabled = False
                ModuleNews.frmOptionsNews.NumericUpDown_number.Enabled = True
                ModuleNews.frmOptionsNews.ComboBox_time.Enabled = True
            End If


        Catch ex As Exception

            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the listed numeric and named codes with their characters and returns the result.
    ''' For example, "A&amp;44B&amp;58C" becomes "A,B:C". Because Value is ByRef, a non-blank input
    ''' is also rewritten in the caller's variable. Matching is binary, so it is case-sensitive and
    ''' "&amp;GT;" is left alone. Blank or whitespace-only input is returned unchanged. Nothing
    ''' makes Trim throw; that error is reported and Nothing is returned.
    ''' </summary>
    Private Function Decode(ByRef Value As String)

        Dim Ret As String = ""

        Try
            If Not Value.Trim = "" Then
                ' Steps run in sequence on the previous result, so a ';' produced by "&59" can
                ' complete a later entity: "&gt&59" first becomes "&gt;" and then ">".
                Ret = Replace(Value, "&166", "|", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&59", ";", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&44", ",", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&34", """", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&39", "'", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&58", ":", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&35", "#", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&nbsp;", " ", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&gt;", ">", 1, -1, CompareMethod.Binary)
                Ret = Replace(Ret, "&lt;", "<", 1, -1, CompareMethod.Binary)

                Value = Ret
            End If

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try

        Return Value
    End Function

    Private Function SubStringErrorMsg(ByVal strRet As String) As String
        Dim strError As String = ""

        Try

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try

        Return strError
    End Function

    ''' <summary>
    ''' Reads TabeFinColumnist as "flag;title". For example, "Y;Columns" enables the columnist tab
    ''' and titles it Columns. The flag is trimmed and compared upper-case, so " y " also enables
    ''' it. An empty value or a lone N leaves CanUseeFinColumnist False and the title unchanged. Any
    ''' other flag leaves it False, but a second field still renames the tab.
    ''' </summary>
    Private Sub InitialeFinColumnistAuth()
        Try
            CanUseeFinColumnist = False
            If TabeFinColumnist <> "" AndAlso TabeFinColumnist.Trim.ToUpper <> "N" Then
                Dim funcs() As String = Split(TabeFinColumnist, ";")
                If funcs(0).Trim.ToUpper = "Y" Then
                    CanUseeFinColumnist = True
                End If

                If funcs.Length >= 2 Then
                    tpColumnist.Text = funcs(1).Trim
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs once, guarded by bloaded, which the Finally block sets even when an error occurs.
    ''' Columnist access is decided first because both the tab removal and the layout choice below
    ''' depend on CanUseeFinColumnist.
    ''' </summary>
    Private Sub wcNews_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If Not bloaded Then

                InitialeFinColumnistAuth()

                If Not CanUseeFinColumnist Then
                    TabControl1.TabPages.Remove(tpColumnist)
                End If

                ' When none of RSS, the new tab, the sector highlight tab or the columnist tab is
                ' enabled, PanelNews is moved out of TabPageNews to fill the control directly, and
                ' the tab control is hidden.
                If Not CanUseRSS Then
                    If strNewTab = "" OrElse strNewTab.ToUpper = "N" Then
                        If TabSectorHighlight = "" OrElse TabSectorHighlight.Trim.ToUpper = "N" Then
                            If Not CanUseeFinColumnist Then
                                ' Docking is cleared before the panel changes parent and set to
                                ' Fill only after it is added to the control. Horizontal scrolling
                                ' is turned off for the new layout.
                                PanelNews.Dock = DockStyle.None
                                TabPageNews.Controls.Remove(PanelNews)
                                TabControl1.Visible = False

                                Me.Controls.Add(PanelNews)
                                PanelNews.Dock = DockStyle.Fill
                                Me.HorizontalScroll.Enabled = False

                                ' Errors while moving the insight panel are ignored; the news
                                ' panel has already been moved by then.
                                Try
                                    If CanUseInsightNews Then
                                        pnlTopStockInsight.Visible = False
                                        pnlStockInsight.Dock = DockStyle.None
                                        ' Removing and re-adding places pnlStockInsight after
                                        ' PanelNews in Controls. WinForms docks later controls
                                        ' first, so the panel takes the right edge and PanelNews
                                        ' fills what remains.
                                        Me.Controls.Remove(pnlStockInsight)
                                        Me.Controls.Add(pnlStockInsight)
                                        pnlStockInsight.Dock = DockStyle.Right

                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        Finally
            bloaded = True
        End Try
    End Sub


    ''' <summary>
    ''' Fills Category from the NewsForeign zone only when no category is set yet. Each zone gives a
    ''' quoted, comma-separated list of codes. A zone not listed here leaves Category empty.
    ''' </summary>
    Public Sub SetIndexZone()
        If Category <> "" Then Exit Sub

        Select Case NewsForeign
            Case IndexZone.AsiaZone
                Category = "'4704','4706','4707','4709','4710','4711','4713','4714','4715','4716','4717'"
            Case IndexZone.AustraliaZone
                Category = "'4701','4718'"
            Case IndexZone.AmericaZone
                Category = "'4708'"
            Case IndexZone.EuropeZone
                Category = "'4702','4703','4705'"
            Case IndexZone.TradingHour
                Category = "'4798','4799'"
        End Select
    End Sub

    ''' <summary>
    ''' Places both option group boxes side by side on the top row with a one-pixel margin.
    ''' Label_date goes 10 pixels right of Button_last: with Button_last at Left 200 and 30 wide,
    ''' the label lands at 240. It then repositions the buttons.
    ''' </summary>
    Private Sub SetGroupBoxPosition()
        Try
            GroupBox_option.Left = 1
            GroupBox_option.Top = 1

            GroupBox_option2.Left = GroupBox_option.Width + 1
            GroupBox_option2.Top = 1

            Label_date.Left = Button_last.Left + Button_last.Width + 10

            SetButtonPosition()
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies m_HighLightSector, a ';'-separated list of "code,colour" entries, to HashSector and
    ''' to the Thai and English highlight trees of the options dialog. It then checks the listed
    ''' codes in both trees through oSectorHighlight.
    ''' </summary>
    Private Sub SetHighlightSector()
        Dim strHighLightSector() As String
        Dim strSectorEntry() As String
        Dim strSector As String = ""
        Dim h, i, m, n As Integer

        Try
            strHighLightSector = Nothing
            strSectorEntry = Nothing
            strSector = ""
            strHighLightSector = Split(m_HighLightSector, ";")

            ' Resets node colours first, normally to FontColor. When SupportTfexOnly is set they
            ' become Silver on a white background, no entry is applied and HashSector stays empty.
            If Not SupportTfexOnly Then
                For i = 0 To ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes.Count - 1
                    ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes(i).ForeColor = FontColor
                Next

                For m = 0 To ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes.Count - 1
                    ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes(m).ForeColor = FontColor
                Next
            Else
                For i = 0 To ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes.Count - 1
                    ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes(i).ForeColor = Color.Silver
                Next

                For h = 0 To ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes.Count - 1
                    ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes(h).ForeColor = Color.Silver
                Next
                ModuleNews.frmOptionsNews.TreeView_highlight_th.BackColor = Color.White
                ModuleNews.frmOptionsNews.TreeView_highlight_eng.BackColor = Color.White
            End If

            ' HashSector is rebuilt on each call, so codes dropped from m_HighLightSector lose
            ' their highlight.
            HashSector.Clear()

            ModuleNews.frmOptionsNews.TreeView_highlight_eng.CheckBoxes = False
            ModuleNews.frmOptionsNews.TreeView_highlight_eng.CheckBoxes = True

            ModuleNews.frmOptionsNews.TreeView_highlight_th.CheckBoxes = False
            ModuleNews.frmOptionsNews.TreeView_highlight_th.CheckBoxes = True

            If Not SupportTfexOnly Then
                For n = 0 To strHighLightSector.Length - 1
                    ' Each entry is "code,colour" with an HTML colour, e.g.
                    ' "S1,#FF0000;S2,#0000FF". An entry with no comma makes strSectorEntry(1)
                    ' throw and stops the loop. The empty entry from a trailing ";" is skipped by
                    ' the check below.
                    strSectorEntry = Split(strHighLightSector(n), ",")
                    If strSectorEntry(0) <> "" Then
                        ' For a repeated code, HashSector keeps the first colour while the tree
                        ' nodes end with the last one. Nodes are looked up by key. A code missing
                        ' from either tree gives Nothing; the resulting exception is reported and
                        ' the remaining entries are skipped.
                        If Not (HashSector.Contains(strSectorEntry(0))) Then
                            HashSector.Add(strSectorEntry(0), ColorTranslator.FromHtml(strSectorEntry(1)))
                        End If
                        ModuleNews.frmOptionsNews.TreeView_highlight_eng.Nodes(strSectorEntry(0)).ForeColor = ColorTranslator.FromHtml(strSectorEntry(1))
                        ModuleNews.frmOptionsNews.TreeView_highlight_th.Nodes(strSectorEntry(0)).ForeColor = ColorTranslator.FromHtml(strSectorEntry(1))
                    End If
                Next
            End If

            ' Joins the keys as quoted codes separated by ';': keys S1 and S2 give "'S1';'S2'".
            ' With an empty hash the string stays empty.
            For Each Key As String In HashSector.Keys
                If strSector = "" Then
                    strSector = "'" & Key & "'"
                Else
                    strSector = strSector & ";" & "'" & Key & "'"
                End If
            Next

            ModuleNews.frmOptionsNews.TreeView_highlight_th.CheckBoxes = True
            ModuleNews.frmOptionsNews.TreeView_highlight_eng.CheckBoxes = True

            oSectorHighlight.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_highlight_th, strSector)
            oSectorHighlight.CheckStartValueProperty(ModuleNews.frmOptionsNews.TreeView_highlight_eng, strSector)

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refills the dialog's stock list from m_HighLightStock, whose entries are "symbol,colour"
    ''' separated by ';'. HashStock is not cleared here, so a symbol already present keeps its
    ''' earlier colour. A row is added for each non-empty entry, even when the symbol repeats. An
    ''' entry without a comma throws only when its symbol is new to HashStock; the error is reported
    ''' and the loop stops.
    ''' </summary>
    Private Sub SetHighlightStock()
        Dim i As Integer
        Dim strStockHighlight() As String
        Dim strStockEntry() As String

        Try
            i = 0
            strStockHighlight = Split(m_HighLightStock, ";")

            ModuleNews.frmOptionsNews.ListView_stock.Items.Clear()

            For i = 0 To strStockHighlight.Length - 1
                strStockEntry = Split(strStockHighlight(i), ",")

                If Not strStockEntry(0) = "" Then
                    If Not HashStock.Contains(strStockEntry(0)) Then
                        HashStock.Add(strStockEntry(0), ColorTranslator.FromHtml(strStockEntry(1)))
                    End If

                    oListView.ListViewMakeRow("", ModuleNews.frmOptionsNews.ListView_stock, 0, strStockEntry(0), strStockEntry(0))
                End If
            Next

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables and colours the four paging buttons from the current and total page stored in
    ''' dictPageInfo for the selected tab. It defaults to page 1 of 1 when no entry exists. Enabled
    ''' buttons use #E0E0E0 and disabled ones Silver.
    ''' </summary>
    Private Sub CheckPageBotton()
        Try
            Dim totalpage As Integer = 1
            Dim curpage As Integer = 1

            If dictPageInfo IsNot Nothing Then
                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    curpage = dictPageInfo(TabControl1.SelectedTab).CurPageIdx
                    totalpage = dictPageInfo(TabControl1.SelectedTab).TotalPage
                End If
            End If

            ' A single page disables all four buttons. On the last page only First and Previous
            ' work, and on the first page only Next and Last. In between, all four work: page 3 of
            ' 5 enables every button. With more than one page, a current page below 1 or above the
            ' total matches no branch and leaves the buttons as they were.
            If totalpage = 1 Then
                Button_first.Enabled = False
                Button_first.BackColor = Color.Silver
                Button_previous.Enabled = False
                Button_previous.BackColor = Color.Silver
                Button_next.Enabled = False
                Button_next.BackColor = Color.Silver
                Button_last.Enabled = False
                Button_last.BackColor = Color.Silver

            ElseIf curpage = totalpage Then
                Button_first.Enabled = True
                Button_first.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_previous.Enabled = True
                Button_previous.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_next.Enabled = False
                Button_next.BackColor = Color.Silver
                Button_last.Enabled = False
                Button_last.BackColor = Color.Silver

            ElseIf curpage = 1 Then
                Button_first.Enabled = False
                Button_first.BackColor = Color.Silver
                Button_previous.Enabled = False
                Button_previous.BackColor = Color.Silver
                Button_next.Enabled = True
                Button_next.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_last.Enabled = True
                Button_last.BackColor = ColorTranslator.FromHtml("#E0E0E0")
            ElseIf curpage < totalpage AndAlso curpage > 1 Then
                Button_first.Enabled = True
                Button_first.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_previous.Enabled = True
                Button_previous.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_next.Enabled = True
                Button_next.BackColor = ColorTranslator.FromHtml("#E0E0E0")
                Button_last.Enabled = True
                Button_last.BackColor = ColorTranslator.FromHtml("#E0E0E0")
            End If

        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod.ToString,
                                                            ex, "")
        End Try

    End Sub

End Class
