' Fills and drives the wcNews news list. AsignNews_to_ListView parses a '|'-separated reply into
' rows of ListView_news, picks each row's icon and colour, and saves the selected tab's page and
' filter state in dictPageInfo. It raises LoadComplete and Disableloading whether or not parsing
' succeeded. The search and reset handlers set the shared filter state in oTopicNews and the
' control's fields, then request news through CreateListView or GetNewsSQL. Double-clicking a row
' reads back the ';'-joined tag written when the row was built and raises ItemDoubleClick;
' AddHighlightSymbol gathers per-symbol colours in TempHashStock, while row colouring reads
' HashStock and HashSector.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Expects strTmp as "records|totalPages", where records are joined by ",," and each record's
    ''' fields by "#". The list is cleared first, so a failed parse leaves it empty, apart from rows
    ''' already added.
    ''' </summary>
    Public Sub AsignNews_to_ListView(ByVal strTmp As String)
        Try
            ' These codes are matched as substrings of field 5, so a field holding several codes
            ' still matches. They are local, so the Sector and Category members set in
            ' Button_reset_Click are unaffected here.
            Const Stock As String = "6700"
            Const Sector As String = "6800"
            Const Category As String = "6900"
            Const Country As String = "7300"

            Dim strNewsType As String

            Dim iIconIdx As Integer = -1
            Dim arrRecords As String()
            Dim arrFields As String()
            Dim arrReply As String()
            Dim strSubItem As String = ""
            Dim strTmpDate As String
            Dim strSourceName As String = ""
            Dim strSymbolText As String = ""
            Dim strSymbol As String
            Dim objColor As Color
            Dim bHighlighted As Boolean


            ' Clearing before parsing matters because every colour call below addresses the last
            ' row by Items.Count - 1.
            ListView_news.Items.Clear()
            NotYetReadEFT = 0
            TabPageNews.Text = "ALL News"


            If Trim(strTmp) <> "" Then

                arrReply = Split(strTmp, "|", -1, CompareMethod.Text)
                ' A reply without a '|' throws here. The outer Catch reports it, and the
                ' placeholder row at the end is then not added, but the Finally block still runs.
                TotalPage = arrReply(1)
                Me.GroupBox_option.Text = "Page : " & CurrentPage & "/" & TotalPage
                ' Saves paging and the current oTopicNews filter values for the selected tab only
                ' when that tab already has an entry. The tab can later be restored from
                ' dictPageInfo.
                If dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                    With dictPageInfo(TabControl1.SelectedTab)
                        .TextDateTime = "Page : " & CurrentPage & "/" & TotalPage
                        .TotalPage = TotalPage
                        .CurPageIdx = CurrentPage
                        .PrevDateType = oTopicNews.obj.strPrevtype
                        .Prevnum = oTopicNews.obj.strPrevnum
                        .WhereDate = oTopicNews.obj.intWheredate
                        .MultimediaType = oTopicNews.obj.intMultimedia
                        .StartDate = oTopicNews.obj.strStartdate
                        .EndDate = oTopicNews.obj.strEnddate
                        .TextKeyword = oTopicNews.obj.strTopic
                        .TextSearch = oTopicNews.obj.strFiltersymbol
                        .DateTime = oTopicNews.GetTextDateTme()
                    End With

                End If


                If Trim(arrReply(0)) <> "" Then

                    arrRecords = Split(arrReply(0), ",,", -1, CompareMethod.Text)
                    Dim strTicker As String = ""
                    Dim strSign As String = ""
                    Dim strCode As String = ""

                    ' Blank records, such as the tail after a trailing ",,", are skipped by the
                    ' Trim test. Any exception inside one record drops only that record.
                    For int_i = 0 To UBound(arrRecords)

                        If Trim(arrRecords(int_i)) <> "" Then
                            arrFields = Split(arrRecords(int_i), "#", -1, CompareMethod.Text)
                            Try

                                ' Field 2 must hold a date part and a time part separated by a
                                ' space. If there is no space, arrDateTime(1) throws, even inside
                                ' the Catch, and the record is dropped.
                                If Trim(arrFields(2)) <> "" Then
                                    Dim arrDateTime() As String = Split(arrFields(2), " ")
                                    Try
                                        Dim dateNews As DateTime = arrDateTime(0)
                                        Dim strDateNews As String = dateNews.ToString("yyyy-MM-dd")

                                        Dim oDate As DateTime = CurrentDate
                                        Dim strDateCur As String = oDate.ToString("yyyy-MM-dd")

                                        ' News dated one or more days before CurrentDate is shown
                                        ' as "dd/MM/yy" plus the time. Same-day or later news
                                        ' shows only the time part, for example "10:15".
                                        If DateDiff(DateInterval.Day, CDate(strDateNews), CDate(strDateCur)) > 0 Then
                                            strTmpDate = dateNews.ToString("dd/MM/yy") & " " & arrDateTime(1)
                                        Else
                                            strTmpDate = arrDateTime(1)
                                        End If
                                    Catch ex As Exception
                                        strTmpDate = arrDateTime(1)
                                    End Try

                                    ' Reset for every record so an icon from the previous record
                                    ' cannot carry over. It stays -1 when field 10 is missing or
                                    ' holds a value other than 1 to 4.
                                    iIconIdx = -1
                                    ' Field 10 exists only when the record has at least 11 fields.
                                    If UBound(arrFields) > 9 Then
                                        Select Case Val(arrFields(10))
                                            Case 1
                                                iIconIdx = 0 'เว็บไซต์ต่าง ประเทศ	
                                            Case 2
                                                iIconIdx = 1 'เว็บไซต์ประเทศไทย	
                                            Case 3
                                                iIconIdx = 2 'กระดานไทยฟอรั่ม	
                                            Case 4
                                                If (m_Multimedia <> Multimedia.without_multimedia) Then
                                                    iIconIdx = 7
                                                Else
                                                    ' A type-4 record while multimedia is excluded is
                                                    ' skipped; the loop goes on with the next one.
                                                    Continue For
                                                End If
                                        End Select
                                    End If
                                    ' The code tests below override the field 10 icon, and the
                                    ' first match wins in this order. For example, field 5
                                    ' containing both "6700" and "6800" gets icon 3.
                                    If InStr(arrFields(5), Stock, CompareMethod.Text) > 0 Then 'Stock
                                        iIconIdx = 3
                                    ElseIf InStr(arrFields(5), Sector, CompareMethod.Text) > 0 Then 'Sector    
                                        iIconIdx = 4
                                    ElseIf InStr(arrFields(5), Category, CompareMethod.Text) > 0 Then 'Category
                                        iIconIdx = 6
                                    ElseIf InStr(arrFields(5), Country, CompareMethod.Text) > 0 Then 'Country							
                                        iIconIdx = 8
                                    End If


                                    strSymbol = ""
                                    ' When field 4 is empty, strSourceName keeps the value from
                                    ' the previous record, because it is not reset per record.
                                    If arrFields(4) <> "" Then
                                        strSourceName = oSource.CheckSource(arrFields(4))
                                    End If

                                    ' Field 0 holds the symbol in encoded form. An empty field
                                    ' shows "[ - ]" and leaves strSymbol empty, so the tag then
                                    ' starts with ";".
                                    If arrFields(0) <> "" Then

                                        strSymbol = oEncryptDecrypt.Decode(arrFields(0))

                                        strSymbolText = "[ " & oEncryptDecrypt.Decode(arrFields(0)) & " ]"

                                    Else
                                        strSymbolText = "[ - ]"
                                    End If

                                    ' The shown text is time, source, bracketed symbol and field
                                    ' 1, separated by double spaces.
                                    strSubItem = strTmpDate & "  " & strSourceName & "  " & strSymbolText & "  " & arrFields(1)
                                    strSign = ""
                                    strTicker = ""
                                    strCode = ""
                                    ' Fields 12 to 14 are optional, so shorter records still
                                    ' produce a row with empty sign, ticker and code.
                                    If arrFields.Length >= 13 Then
                                        strSign = arrFields(12).Trim
                                    End If
                                    If arrFields.Length >= 14 Then
                                        strTicker = arrFields(13).Trim
                                    End If
                                    If arrFields.Length >= 15 Then
                                        strCode = arrFields(14).Trim
                                    End If
                                    ' Each record's row is built before it is coloured, and the
                                    ' colour calls address it as the last row of the list.
                                    oListView.ListViewMakeRow(arrFields(5), ListView_news, iIconIdx, arrFields(3) & ";" & arrDateTime(0) & ";" & arrFields(7), strSymbol & ";" & strSourceName & ";" & strSign & ";" & strTicker & ";" & strCode, strSubItem)

                                    ' Icon-3 rows get only m_HotNewsColor and skip sector, stock
                                    ' and type colouring.
                                    If iIconIdx = 3 Then
                                        oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, m_HotNewsColor)

                                    Else
                                        ' Tracks whether a highlight colour was applied, so that
                                        ' news-type colouring is used only as a fallback.
                                        bHighlighted = False
                                        If arrFields(6) <> "" Then
                                            ' Sector and stock highlighting both depend on the
                                            ' CheckBox_highlight option. Button_reset_Click turns
                                            ' that option back on.
                                            If ModuleNews.frmOptionsNews.CheckBox_highlight.Checked Then
                                                If HashSector.Contains(arrFields(6)) Then
                                                    oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, HashSector(arrFields(6)))
                                                    bHighlighted = True
                                                End If
                                            End If
                                        End If
                                        ' The stock colour call comes after the sector one. When a
                                        ' row matches both HashSector and HashStock, the stock
                                        ' colour is the last one applied.
                                        If oEncryptDecrypt.Decode(arrFields(0)) <> "" Then
                                            If ModuleNews.frmOptionsNews.CheckBox_highlight.Checked Then
                                                If HashStock.Contains(oEncryptDecrypt.Decode(arrFields(0))) Then
                                                    oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, HashStock(oEncryptDecrypt.Decode(arrFields(0))))
                                                    bHighlighted = True
                                                End If
                                            End If
                                        End If

                                        If Not bHighlighted Then
                                            ' Fallback colour comes from the first
                                            ' dictNewsTypeColor key found inside the news type, so
                                            ' the dictionary's key order decides between several
                                            ' matching keys.
                                            If dictNewsTypeColor IsNot Nothing AndAlso dictNewsTypeColor.Count > 0 Then

                                                strNewsType = arrFields(5)
                                                If strNewsType <> "" Then
                                                    Try
                                                        For Each key As String In dictNewsTypeColor.Keys
                                                            If InStr(strNewsType, key, CompareMethod.Text) > 0 Then
                                                                ' The value is parsed as an HTML colour string. An
                                                                ' unparseable value throws, which ends the key loop
                                                                ' and leaves the row uncoloured.
                                                                objColor = ColorTranslator.FromHtml(dictNewsTypeColor.Item(key))
                                                                oListView.ListViewMakeForeColor(ListView_news, ListView_news.Items.Count - 1, objColor)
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
                            Catch ex As Exception
                            End Try

                        End If
                    Next
                End If

            End If

            ' With no rows, a single placeholder row carrying GetTextResultSearch is shown and the
            ' page count forced to 1.
            If ListView_news.Items.Count = 0 Then
                oListView.ListViewMakeRow("", ListView_news, -1, "", "", GetTextResultSearch)
                TotalPage = 1
            End If
            SendSourceNameToMain()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' The Finally block always re-enables Button_reset. Until this runs,
            ' Button_reset_Click returns at its Enabled check.
            FlagGetWs = True
            Button_reset.Enabled = True
            '-----------------------------------
            RaiseEvent LoadComplete("", "SET")
            RaiseEvent Disableloading()
        End Try
    End Sub
    ''' <summary>
    ''' A Nothing sender marks a call made from code rather than a click. In that case the stored
    ''' temp values are reloaded and the date range narrowed to the start date alone.
    ''' </summary>
    Public Sub Button_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_search.Click

        Try
            bResetFixbugSearch = True
            ' Removes the "Keyword" hint that Button_reset_Click places in the box, so it is not
            ' searched for.
            TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "")
            CurrentPage = 1
            Dim strDataSQL As String
            If sender Is Nothing Then
                oTopicNews.SetValueStrTemp()
                oTopicNews.obj.strEnddate = oTopicNews.obj.strStartdate
            End If

            ' SetSearch runs before the filter symbol and topic are copied below, so dictPageInfo
            ' and strSearch/strKeyword receive the new search values.
            oTopicNews.SetSearch()

            ' This indexes dictPageInfo directly by the selected tab without a ContainsKey test. A
            ' missing tab throws and is reported by the Catch.
            dictPageInfo(TabControl1.SelectedTab).TextSearch = oTopicNews.obj.strFiltersymbol
            strSearch = oTopicNews.obj.strFiltersymbol
            dictPageInfo(TabControl1.SelectedTab).TextKeyword = oTopicNews.obj.strTopic
            strKeyword = oTopicNews.obj.strTopic


            ' A new active tab is rebuilt through CreateListView. Otherwise the query string from
            ' oTopicNews is passed to GetNewsSQL.
            If PageActive IsNot Nothing AndAlso bNewTabActive Then
                CreateListView(PageActive)
            Else
                If PageActive IsNot Nothing AndAlso bNewTabActive Then
                    strDataSQL = oTopicNews.GetParam
                Else
                    strDataSQL = oTopicNews.GetStrtemp
                End If
                GetNewsSQL(strDataSQL)
            End If

            RaiseEvent ItemChanged()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try


    End Sub

    Public Sub Button_reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_reset.Click
        Try
            ' Returns at once while Button_reset is disabled, which also stops direct calls to
            ' this public method.
            If Not Button_reset.Enabled Then Exit Sub
            ' bIsReset stays True while the defaults are applied and is cleared only at the end of
            ' a successful reset.
            bIsReset = True
            frmOptionsNews.RefNews = Me


            Const INT_PREVNUM_DEFAULT As Integer = 3
            Dim strCurrentDate As String

            Source = oSource.ClearArr()
            Sector = oSector.ClearArr()
            Category = oCategory.ClearArr()
            HighLightSector = oSectorHighlight.ClearArr()
            frmOptionsNews.CheckBox_highlight.Checked = True
            CheckBoxHighlight = True

            '-----Init Date--------
            Topic = ""
            FilterSymbol = ""

            ' A selected active custom tab, one that is not the first tab, resets to a previous
            ' window of 3 with type "M". Every other tab resets to CurrentDate as both start and
            ' end.
            If (PageActive IsNot Nothing) AndAlso TabControl1.SelectedTab Is PageActive.TabPage AndAlso TabControl1.SelectedIndex <> 0 Then
                WhereDate = TypeDate.Previous
                PrevTypeDate = "M"
                PrevNum = INT_PREVNUM_DEFAULT
                oTopicNews.obj.intWheredate = WhereDate
                oTopicNews.obj.strPrevnum = PrevNum
                oTopicNews.obj.strPrevtype = PrevTypeDate
            Else
                StartDate = CurrentDate
                EndDate = CurrentDate
                WhereDate = TypeDate.Current
                PrevNum = 1
                oTopicNews.obj.intWheredate = WhereDate
            End If
            ' Without the Buddhist-date option, the pickers take CurrentDate directly. With it,
            ' CurrentDate's string is parsed with an invariant-culture format chosen by its
            ' separators.
            If Not _booBudistDate Then
                frmOptionsNews.DateTimePicker_start.Value = CurrentDate
                frmOptionsNews.DateTimePicker_end.Value = CurrentDate
            Else
                strCurrentDate = CurrentDate
                Dim Current As DateTime
                Dim format As String = ""
                ' A value with both '-' and ':' uses "yyyy-MM-dd HH:mm:ss", a value with only '-'
                ' uses "yyyy-MM-dd", and anything else uses "HH:mm:ss". If parsing fails, the
                ' pickers keep their previous values.
                If InStr(strCurrentDate, "-", CompareMethod.Text) > 0 AndAlso InStr(strCurrentDate, ":", CompareMethod.Text) > 0 Then
                    format = "yyyy-MM-dd HH:mm:ss"
                ElseIf InStr(strCurrentDate, "-", CompareMethod.Text) > 0 AndAlso InStr(strCurrentDate, ":", CompareMethod.Text) = 0 Then
                    format = "yyyy-MM-dd"
                Else
                    format = "HH:mm:ss"
                End If
                If DateTime.TryParseExact(strCurrentDate,
            format,
            System.Globalization.CultureInfo.InvariantCulture,
            System.Globalization.DateTimeStyles.None, Current) Then

                    frmOptionsNews.DateTimePicker_start.Value = Current
                    frmOptionsNews.DateTimePicker_end.Value = Current
                End If


            End If
            '-----Init Search--------

            strSearch = ""
            strKeyword = ""

            SymbolList = ""
            '-----Init Page--------
            CurrentPage = 1
            Language = Language.Thai
            TotalPage = 1
            ' Unlike Button_search_Click, this checks for the tab's entry before writing, so a tab
            ' without page info is simply skipped.
            If dictPageInfo IsNot Nothing AndAlso dictPageInfo.ContainsKey(TabControl1.SelectedTab) Then
                dictPageInfo(TabControl1.SelectedTab).CurPageIdx = 1
                dictPageInfo(TabControl1.SelectedTab).TotalPage = 1
                dictPageInfo(TabControl1.SelectedTab).TextSearch = ""
                dictPageInfo(TabControl1.SelectedTab).TextKeyword = ""
            End If

            '-----Init Time--------
            frmOptionsNews.NumericUpDown_number.Value = 1
            frmOptionsNews.NumericUpDown_number.Enabled = False
            SetButtonLanguage(False)

            '==============================
            frmOptionsNews.RadioButton_date_between.Checked = True
            frmOptionsNews.RadioButton_with_multimedia.Checked = True
            MultimediaType = Multimedia.with_multimedia

            ' Sets the time combo to index 2 alongside PrevTypeDate "M" and disables it, to match
            ' the date-between option checked above.
            frmOptionsNews.ComboBox_time.SelectedIndex = 2
            frmOptionsNews.ComboBox_time.Enabled = False
            PrevTypeDate = "M"
            '================================
            HashStock.Clear()
            HashSector.Clear()
            HighLightStock = ""
            HighLightSector = ""
            frmOptionsNews.TextBoxstock.Text = ""
            Box_searchsymbol.Text = "Symbol"

            '------------------------------
            oTopicNews.SetValueStrTemp()
            Dim strDataSQL As String
            ' The active custom tab is rebuilt through CreateListView. Any other tab fetches with
            ' the temp query string.
            If PageActive IsNot Nothing AndAlso TabControl1.SelectedTab Is PageActive.TabPage Then
                CreateListView(PageActive)
            Else
                strDataSQL = oTopicNews.GetStrtemp
                GetNewsSQL(strDataSQL)
            End If
            frmOptionsNews.TabControl_option.SelectedIndex = 0
            frmOptionsNews.ListView_stock.Items.Clear()
            TextBox_search.Text = "Keyword"

            ' The highlight trees are reset at the top level only, with the check cleared and the
            ' colour restored to m_FontColor. The sector and category trees below also clear one
            ' level of child nodes.
            For Each parentNode As TreeNode In frmOptionsNews.TreeView_highlight_eng.Nodes
                parentNode.Checked = False
                parentNode.ForeColor = m_FontColor
            Next
            For Each parentNode As TreeNode In frmOptionsNews.TreeView_highlight_th.Nodes
                parentNode.Checked = False
                parentNode.ForeColor = m_FontColor
            Next
            For Each parentNode As TreeNode In frmOptionsNews.TreeView_sector_eng.Nodes
                If parentNode.Nodes.Count > 0 Then
                    For Each ChildNode As TreeNode In parentNode.Nodes
                        ChildNode.Checked = False
                    Next
                End If
                parentNode.Checked = False
            Next

            For Each parentNode As TreeNode In frmOptionsNews.TreeView_sector_th.Nodes
                If parentNode.Nodes.Count > 0 Then
                    For Each ChildNode As TreeNode In parentNode.Nodes
                        ChildNode.Checked = False
                    Next
                End If
                parentNode.Checked = False
            Next
            For Each parentNode As TreeNode In frmOptionsNews.TreeView_category_eng.Nodes
                If parentNode.Nodes.Count > 0 Then
                    For Each ChildNode As TreeNode In parentNode.Nodes
                        ChildNode.Checked = False
                    Next
                End If
                parentNode.Checked = False
            Next
            For Each parentNode As TreeNode In frmOptionsNews.TreeView_category_th.Nodes
                If parentNode.Nodes.Count > 0 Then
                    For Each ChildNode As TreeNode In parentNode.Nodes
                        ChildNode.Checked = False
                    Next
                End If
                parentNode.Checked = False
            Next
            RaiseEvent ItemChanged()
            bIsReset = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' An empty symbol, a symbol already in TempHashStock after upper-casing, or a cancelled colour
    ''' dialog adds nothing. For example, "abc" is stored and shown as "ABC".
    ''' </summary>
    Public Sub AddHighlightSymbol(ByVal strSymbol As String)
        Try

            Dim strSymbol_tmp As String = ""
            Dim objcolor As Color
            objcolor = Nothing
            If Not strSymbol = "" Then
                If Not TempHashStock.Contains(strSymbol.ToUpper) Then
                    strSymbol_tmp = strSymbol.ToUpper
                    If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then ' show dialog form
                        objcolor = ColorDialog1.Color
                        ' The row is added first so that the colour call can address it as the
                        ' last item of ListView_stock.
                        oListView.ListViewMakeRow("", frmOptionsNews.ListView_stock, 0, strSymbol_tmp, strSymbol_tmp)
                        oListView.ListViewMakeForeColor(frmOptionsNews.ListView_stock, frmOptionsNews.ListView_stock.Items.Count - 1, objcolor)
                        TempHashStock.Add(strSymbol_tmp, objcolor)
                        ' The input box is cleared only after a colour was chosen, so a cancelled
                        ' dialog keeps the typed symbol.
                        frmOptionsNews.TextBoxstock.Text = ""
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ListView_news_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_news.DoubleClick
        Try
            RaiseEvent Activeted()
            Dim TmpListView As ListView


            If (TypeOf (sender) Is ListView) Then

                TmpListView = CType(sender, ListView)
                ' Throws when nothing is selected, and the Catch reports it. A row with empty text
                ' is ignored.
                If TmpListView.SelectedItems(0).Text <> "" Then
                    Dim bPopup As Boolean = True
                    Dim strSymbol As String = ""
                    Dim strNewsType As String = ""
                    Dim strSign As String = ""
                    Dim strTicker As String = ""
                    Dim strCode As String = ""

                    strNewsType = TmpListView.SelectedItems(0).SubItems(2).Text

                    If strNewsType <> "" Then
                        ' A news type containing the not-read marker in brackets is opened without a
                        ' popup.
                        If InStr(strNewsType, "(" & strFixNotReadNews & ")", CompareMethod.Text) > 0 Then
                            bPopup = False
                        End If
                    End If

                    ' The tag positions read here follow the fifth argument built in
                    ' AsignNews_to_ListView: symbol, source, sign, ticker and code, with the last
                    ' three optional.
                    Dim arrTag() As String = Split(TmpListView.SelectedItems(0).Tag.ToString, ";", -1, CompareMethod.Text)
                    strSymbol = arrTag(0)
                    If arrTag.Length >= 3 Then
                        strSign = arrTag(2)
                    End If
                    If arrTag.Length >= 4 Then
                        strTicker = arrTag(3)
                    End If
                    If arrTag.Length >= 5 Then
                        strCode = arrTag(4)
                    End If

                    ' Takes the tag's second element again by splitting on ';'. A tag with a
                    ' single element throws here and is reported.
                    RaiseEvent ItemDoubleClick(TmpListView.SelectedItems(0).Text, TmpListView.SelectedItems(0).Tag.ToString.Split(";"c)(1), bPopup, strSymbol, strSign, strTicker, strCode)

                End If

            End If


        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Moves keyboard focus to the news list. A failure is reported through DetectErrorMsg instead
    ''' of being thrown.
    ''' </summary>
    Public Sub SetFocusListView()
        Try


            ListView_news.Focus()


        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub


    Private Sub Box_searchsymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Box_searchsymbol.Click
        Try
            RaiseEvent Activeted()
            ' Alternates on each click: an even count, such as the first click at count 0, selects
            ' all text; the next click leaves the caret where it lands.
            If m_SymbolBoxClickCount Mod 2 = 0 Then
                Box_searchsymbol.SelectionStart = 0
                Box_searchsymbol.SelectionLength = Len(Box_searchsymbol.Text)
            End If
            Box_searchsymbol.Focus()
            ' The count is increased after focusing, so the parity for the next click flips even
            ' when the selection was not changed.
            m_SymbolBoxClickCount += 1
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try

    End Sub

End Class
