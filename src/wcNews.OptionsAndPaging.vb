' Options, language and paging handling for the wcNews user control, which loads news pages
' through asynchronous web-service calls. Each page button sets m_CurrentPage and passes it to
' oTopicNews. It then reads a parameter string from oTopicNews, using GetParam when a page tab is
' active and bNewTabActive is set, or GetStrtemp otherwise, and hands it to GetNewsSQL. GetNewsSQL
' sends the request and disables the controls. Button_Option_Click copies the control's stored
' filter state into the shared frmOptionsNews dialog and shows it modally. CheckRadioMultiMeDia
' and CheckWhereDate do the reverse, reading the dialog's selections back into fields. FlagGetWs
' gates sending: GetNewsSQL sends only while it is True and then clears it.
Imports OnlineAsset.Libraries.EncryptCharacter
Imports OnlineAsset.Libraries.WebService
Imports System.Media
Imports System.Web.Services.Protocols
Imports System.ComponentModel

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

#Region "News.xslt"
    ''' <summary>
    ''' Sends one news request for the given parameter string. The string gets "|TRUE" appended, so
    ''' "abc" goes out as "abc|TRUE". The request goes to ws_tab when a page tab is active and
    ''' bNewTabActive is set, and to ws_of_wcNews otherwise, in both cases with the "#003COMMA" key.
    ''' </summary>
    Sub GetNewsSQL(ByVal strTmp As String)
        Try

            ' Because FlagGetWs is cleared right after a request is sent, further calls do nothing
            ' but raise ItemChanged until FlagGetWs is set True again.
            If Me.FlagGetWs = True Then

                ' strTmp is passed ByVal, so this append never changes the caller's string.
                strTmp += "|TRUE"

                If Not (PageActive Is Nothing) AndAlso bNewTabActive Then
                    ws_tab.ReturnValueAsync(Me.UserId, "#003COMMA", strTmp)
                Else
                    ws_of_wcNews.ReturnValueAsync(Me.UserId, "#003COMMA", strTmp)
                End If
                RaiseEvent EnableLoading() 'reset EstimeProgresseBar's value
                Me.FlagGetWs = False

                ' The option, language and search controls are disabled once the request is sent,
                ' so the query cannot be edited while the asynchronous call is pending.
                Me.Button_option.Enabled = False
                Me.Button_language.Enabled = False
                Me.Button_search.Enabled = False
                Me.Box_searchsymbol.Enabled = False
                Me.TextBox_search.Enabled = False
                Me.Button_reset.Enabled = False

                ' The paging buttons are disabled too, so a second click cannot start another
                ' request for a different page.
                Me.Button_first.Enabled = False
                Me.Button_previous.Enabled = False
                Me.Button_next.Enabled = False
                Me.Button_last.Enabled = False
            End If

            ' ItemChanged is raised on every call, including calls that sent nothing because
            ' FlagGetWs was False.
            RaiseEvent ItemChanged()

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "Change Language"
    ''' <summary>
    ''' With Flag False, the language cycles Eng to Thai to ThaiEng to Eng, and the button image
    ''' follows the new value. With Flag True, the current language is assigned again and only the
    ''' image is refreshed. Tree visibility is chosen from the language held before the change.
    ''' </summary>
    Sub SetButtonLanguage(Optional ByVal Flag As Boolean = False)
        Try
            ' m_Language is tested once through an ElseIf chain. If the Language setter updates
            ' m_Language, separate If blocks would cascade, for example Eng to Thai to ThaiEng in
            ' a single call. The chain limits each call to one step.
            If Me.m_Language = Language.Eng Then
                If Flag = False Then
                    Me.Language = Language.Thai
                    Me.Button_language.Image = My.Resources.thai
                Else
                    Me.Language = Language.Eng
                    Me.Button_language.Image = My.Resources.ENG
                End If

                'frmoption
                frmOptionsNews.TreeView_sector_eng.Visible = False
                frmOptionsNews.TreeView_sector_th.Visible = True
                frmOptionsNews.TreeView_category_eng.Visible = False
                frmOptionsNews.TreeView_category_th.Visible = True
                frmOptionsNews.TreeView_highlight_eng.Visible = False
                frmOptionsNews.TreeView_highlight_th.Visible = True

            ElseIf Me.m_Language = Language.Thai Then

                If Flag = False Then
                    Me.Language = Language.ThaiEng
                    Me.Button_language.Image = My.Resources.thai_eng
                Else
                    Me.Language = Language.Thai
                    Me.Button_language.Image = My.Resources.thai

                End If
                'frmoption
                frmOptionsNews.TreeView_sector_eng.Visible = True
                frmOptionsNews.TreeView_sector_th.Visible = False
                frmOptionsNews.TreeView_category_eng.Visible = True
                frmOptionsNews.TreeView_category_th.Visible = False
                frmOptionsNews.TreeView_highlight_eng.Visible = True
                frmOptionsNews.TreeView_highlight_th.Visible = False

            ElseIf Me.m_Language = Language.ThaiEng Then
                If Flag = False Then
                    Me.Language = Language.Eng
                    Me.Button_language.Image = My.Resources.ENG
                Else
                    Me.Language = Language.ThaiEng
                    Me.Button_language.Image = My.Resources.thai_eng
                End If
                'frmoption
                frmOptionsNews.TreeView_sector_eng.Visible = True
                frmOptionsNews.TreeView_sector_th.Visible = False
                frmOptionsNews.TreeView_category_eng.Visible = True
                frmOptionsNews.TreeView_category_th.Visible = False
                frmOptionsNews.TreeView_highlight_eng.Visible = True
                frmOptionsNews.TreeView_highlight_th.Visible = False

            End If
            ' SetLanguage on oTopicNews runs after whichever branch ran, so it sees the language
            ' just assigned.
            oTopicNews.SetLanguage()

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try

    End Sub
#End Region

#Region "Button Option"
    ''' <summary>
    ''' Loads the shared frmOptionsNews dialog from this control's state and then shows it modally.
    ''' The steps are: clear every tree check, copy the highlight tables, choose the trees for the
    ''' language, set radios, dates and counts from stored fields, re-check tree nodes from the
    ''' stored selections, and color the stock list.
    ''' </summary>
    Private Sub Button_Option_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_option.Click
        Try
            RaiseEvent Activeted()
            ' RefNews gives the dialog a reference back to this control.
            frmOptionsNews.RefNews = Me
            ' Only top-level highlight nodes are unchecked and recolored to m_FontColor.
            For Each oNode As TreeNode In frmOptionsNews.TreeView_highlight_eng.Nodes
                oNode.Checked = False 'frmoption.treeview
                oNode.ForeColor = Me.m_FontColor
            Next
            For Each oNode As TreeNode In frmOptionsNews.TreeView_highlight_th.Nodes
                oNode.Checked = False 'frmoption.treeview
                oNode.ForeColor = Me.m_FontColor
            Next
            'sector
            For Each oNode As TreeNode In frmOptionsNews.TreeView_sector_eng.Nodes
                If oNode.Nodes.Count > 0 Then
                    For Each oChildNode As TreeNode In oNode.Nodes
                        oChildNode.Checked = False
                    Next
                End If
                oNode.Checked = False
            Next
            For Each oNode As TreeNode In frmOptionsNews.TreeView_sector_th.Nodes
                If oNode.Nodes.Count > 0 Then
                    For Each oChildNode As TreeNode In oNode.Nodes
                        oChildNode.Checked = False
                    Next
                End If
                oNode.Checked = False
            Next
            'Category
            For Each oNode As TreeNode In frmOptionsNews.TreeView_category_eng.Nodes
                If oNode.Nodes.Count > 0 Then
                    For Each oChildNode As TreeNode In oNode.Nodes
                        oChildNode.Checked = False
                    Next
                End If
                oNode.Checked = False
            Next
            For Each oNode As TreeNode In frmOptionsNews.TreeView_category_th.Nodes
                If oNode.Nodes.Count > 0 Then
                    For Each oChildNode As TreeNode In oNode.Nodes
                        oChildNode.Checked = False
                    Next
                End If
                oNode.Checked = False
            Next


            For Each oNode As TreeNode In frmOptionsNews.TreeView_highlight_eng.Nodes
                oNode.Checked = False
            Next
            For Each oNode As TreeNode In frmOptionsNews.TreeView_highlight_th.Nodes
                oNode.Checked = False
            Next
            ' The temp tables are cleared before copying because Add fails on a duplicate key.
            ' Afterwards TempHashStock and TempHashSector hold the same key/value pairs as
            ' HashStock and HashSector.
            Me.TempHashStock.Clear()
            Me.TempHashSector.Clear()
            For Each strKey As String In HashStock.Keys
                TempHashStock.Add(strKey, HashStock.Item(strKey))
            Next
            For Each strKey As String In HashSector.Keys
                TempHashSector.Add(strKey, HashSector.Item(strKey))
            Next
            Me.SetHighlightStock()
            Me.SetHighlightSector()
            ' Eng and ThaiEng both show the English trees, and only Thai shows the Thai trees.
            If Me.m_Language = Language.Eng OrElse Me.m_Language = Language.ThaiEng Then
                frmOptionsNews.TreeView_sector_eng.Visible = True
                frmOptionsNews.TreeView_sector_th.Visible = False
                frmOptionsNews.TreeView_category_eng.Visible = True
                frmOptionsNews.TreeView_category_th.Visible = False
                frmOptionsNews.TreeView_highlight_eng.Visible = True
                frmOptionsNews.TreeView_highlight_th.Visible = False
            ElseIf Me.m_Language = Language.Thai Then
                frmOptionsNews.TreeView_sector_eng.Visible = False
                frmOptionsNews.TreeView_sector_th.Visible = True
                frmOptionsNews.TreeView_category_eng.Visible = False
                frmOptionsNews.TreeView_category_th.Visible = True
                frmOptionsNews.TreeView_highlight_eng.Visible = False
                frmOptionsNews.TreeView_highlight_th.Visible = True
            End If

            frmOptionsNews.TextBoxstock.Text = ""

            'Where date
            If WhereDate = TypeDate.Between Then
                frmOptionsNews.RadioButton_date_between.Checked = True
            ElseIf WhereDate = TypeDate.Previous Then
                frmOptionsNews.RadioButton_date_previous.Checked = True
            ElseIf WhereDate = TypeDate.Current Then
                frmOptionsNews.RadioButton_date_Today.Checked = True
            End If

            'Highlight News after set Radio
            Me.FlagHighLight = False ' for set value each radiobtn

            'source
            If Source = "" Then
                ' An empty Source string selects the "all" radio; any other value selects the
                ' customize radio.
                frmOptionsNews.RadioButton_all.Checked = True
            Else
                frmOptionsNews.RadioButton_source_customize.Checked = True
            End If

            'sector
            If oSector.CheckAllRadioButton Then
                frmOptionsNews.RadioButton_sector_all.Checked = True
            Else
                frmOptionsNews.RadioButton_sector_customize.Checked = True
            End If

            'category
            If oCategory.CheckAllRadioButton Then
                frmOptionsNews.RadioButton_category_all.Checked = True
            Else
                frmOptionsNews.RadioButton_category_customize.Checked = True
            End If

            ' CheckingTypeDate runs before the date pickers are loaded from StartDate and EndDate.
            CheckingTypeDate()
            ' The inner Try absorbs a failed date assignment, for example a value outside the
            ' picker's MinDate/MaxDate or one that does not convert to a date. The pickers then
            ' keep their previous values and the rest of the setup continues.
            Try
                frmOptionsNews.DateTimePicker_start.Value = StartDate
                frmOptionsNews.DateTimePicker_end.Value = EndDate
            Catch ex As Exception
            End Try

            ' NumericUpDown.Value rejects a value outside Minimum..Maximum. That exception reaches
            ' the outer Catch, and the dialog is then not shown.
            frmOptionsNews.NumericUpDown_number.Value = PrevNum

            ' The codes H, D and M map to combo indices 0, 1 and 2, the inverse of the mapping in
            ' CheckWhereDate. Any other code leaves the current selection as it is.
            If PrevTypeDate = "H" Then
                frmOptionsNews.ComboBox_time.SelectedIndex = 0
            ElseIf PrevTypeDate = "D" Then
                frmOptionsNews.ComboBox_time.SelectedIndex = 1
            ElseIf PrevTypeDate = "M" Then
                frmOptionsNews.ComboBox_time.SelectedIndex = 2
            End If

            'Multi media
            If MultimediaType = Multimedia.multimedia_only Then
                frmOptionsNews.RadioButton_multimedia_only.Checked = True
            ElseIf MultimediaType = Multimedia.with_multimedia Then
                frmOptionsNews.RadioButton_with_multimedia.Checked = True
            ElseIf MultimediaType = Multimedia.without_multimedia Then
                frmOptionsNews.RadioButton_without_multimedia.Checked = True
            End If

            ' Both the Thai and English trees get the stored selection, so whichever tree is
            ' visible shows the same checks.
            oSource.CheckStartValueProperty(frmOptionsNews.TreeView_source_Customize, Me.m_Source)
            oSector.CheckStartValueProperty(frmOptionsNews.TreeView_sector_th, Me.m_Sector)
            oSector.CheckStartValueProperty(frmOptionsNews.TreeView_sector_eng, Me.m_Sector)
            oCategory.CheckStartValueProperty(frmOptionsNews.TreeView_category_th, Me.m_Category)
            oCategory.CheckStartValueProperty(frmOptionsNews.TreeView_category_eng, Me.m_Category)

            frmOptionsNews.TreeView_highlight_th.CheckBoxes = True
            frmOptionsNews.TreeView_highlight_eng.CheckBoxes = True
            frmOptionsNews.CheckBox_highlight.Checked = Me.CheckBoxHighlight

            ' FlagHighLight stays False while the radios above are set and becomes True only here,
            ' after all the Checked assignments.
            FlagHighLight = True
            Dim strStockEntry() As String
            Dim strStockHighlight() As String
            ' m_HighLightStock holds ";"-separated entries of "name,htmlcolor". For
            ' "AAA,#FF0000;BBB,#00FF00", row 0 of ListView_stock turns red and row 1 green. The
            ' entry position is used as the row index, so entry order must match row order. An
            ' empty entry, such as one after a trailing ";", is skipped.
            strStockHighlight = Split(m_HighLightStock, ";")
            For i As Integer = 0 To strStockHighlight.Length - 1
                strStockEntry = Split(strStockHighlight(i), ",")
                If strStockEntry(0) <> "" Then
                    Me.oListView.ListViewMakeForeColor(frmOptionsNews.ListView_stock, i, System.Drawing.ColorTranslator.FromHtml(strStockEntry(1)))
                End If
            Next

            ' With a page tab active, the dialog opens on tab index 3 and
            ' EnableTabPageOption(False) is applied to the option tabs.
            If Not (PageActive Is Nothing) AndAlso bNewTabActive Then
                frmOptionsNews.TabControl_option.SelectTab(3) 'ดึงแถบขึ้นมา
                frmOptionsNews.EnableTabPageOption(False)
            Else
                frmOptionsNews.EnableTabPageOption(True)
            End If
            ' ShowDialog is modal, so the focus code below runs only after the dialog closes.
            frmOptionsNews.ShowDialog()

            ' Focus returns to the main news list on tab 0. On any other tab it goes to the active
            ' page's list, but only if the page and its ListView exist.
            If TabControl1.SelectedIndex = 0 Then
                ListView_news.Focus()
            Else
                If Not (Me.PageActive Is Nothing) AndAlso Not (Me.PageActive.ListView Is Nothing) Then
                    Me.PageActive.ListView.Focus()
                End If
            End If

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "MultiMediaType"
    ''' <summary>
    ''' Copies the checked multimedia radio into MultimediaType. If none of the three is checked,
    ''' MultimediaType keeps its old value.
    ''' </summary>
    Sub CheckRadioMultiMeDia()
        Try
            If frmOptionsNews.RadioButton_multimedia_only.Checked = True Then
                MultimediaType = Multimedia.multimedia_only
            ElseIf frmOptionsNews.RadioButton_with_multimedia.Checked = True Then
                MultimediaType = Multimedia.with_multimedia
            ElseIf frmOptionsNews.RadioButton_without_multimedia.Checked = True Then
                MultimediaType = Multimedia.without_multimedia
            End If

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region


#Region "Date"
    ''' <summary>
    ''' Reads the dialog's date mode, start and end dates as "yyyy-MM-dd" strings, the count, and
    ''' the unit code back into fields.
    ''' </summary>
    Sub CheckWhereDate()
        Try

            If frmOptionsNews.RadioButton_date_between.Checked = True Then
                WhereDate = TypeDate.Between
            ElseIf frmOptionsNews.RadioButton_date_previous.Checked = True Then
                WhereDate = TypeDate.Previous
            ElseIf frmOptionsNews.RadioButton_date_Today.Checked = True Then
                WhereDate = TypeDate.Current
            End If
            Try
                ' An end day before the start day is clamped to the start day. Start on the 10th
                ' and end on the 8th gives a DateDiff of -2, so EndDate takes the start date's
                ' string and the end picker is moved to the start value.
                If DateDiff(DateInterval.Day, frmOptionsNews.DateTimePicker_start.Value, frmOptionsNews.DateTimePicker_end.Value) < 0 Then
                    EndDate = frmOptionsNews.DateTimePicker_start.Value.ToString("yyyy-MM-dd")
                    frmOptionsNews.DateTimePicker_end.Value = frmOptionsNews.DateTimePicker_start.Value
                Else
                    EndDate = frmOptionsNews.DateTimePicker_end.Value.ToString("yyyy-MM-dd")
                End If
            Catch ex As System.Exception
                ' If the date formatting fails, EndDate is assigned straight from the picker value
                ' instead of the formatted string.
                EndDate = frmOptionsNews.DateTimePicker_end.Value
            End Try
            StartDate = frmOptionsNews.DateTimePicker_start.Value.ToString("yyyy-MM-dd")

            ' CInt rounds the picker's Decimal value to the nearest integer, sending halves to
            ' even.
            PrevNum = CInt(frmOptionsNews.NumericUpDown_number.Value)
            ' Indices 0, 1 and 2 become H, D and M. Any other index, such as -1 with nothing
            ' selected, leaves PrevTypeDate unchanged.
            If frmOptionsNews.ComboBox_time.SelectedIndex = 0 Then
                PrevTypeDate = "H"
            ElseIf frmOptionsNews.ComboBox_time.SelectedIndex = 1 Then
                PrevTypeDate = "D"
            ElseIf frmOptionsNews.ComboBox_time.SelectedIndex = 2 Then
                PrevTypeDate = "M"
            End If

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "First Page"
    ''' <summary>
    ''' Jumps to page 1 with no bound check, so it requests page 1 even when that page is already
    ''' shown.
    ''' </summary>
    Private Sub Button_first_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_first.Click
        Try
            Dim strTmp As String = ""
            m_CurrentPage = 1
            oTopicNews.Setpage(m_CurrentPage)
            ' When a page tab is active, the new page index is stored in that tab's dictPageInfo
            ' entry and the tab's parameter string is used. Otherwise the main list's string is
            ' used.
            If Not (PageActive Is Nothing) AndAlso bNewTabActive Then
                dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx = Me.CurrentPage
                strTmp = oTopicNews.GetParam
            Else
                strTmp = oTopicNews.GetStrtemp
            End If

            GetNewsSQL(strTmp)
        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "Next Page"
    ''' <summary>
    ''' Delegates to NextPage, which holds the bound check.
    ''' </summary>
    Private Sub Button_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_next.Click
        Try
            Call NextPage()


        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves forward one page. Setpage runs before the parameter string is read, so the string is
    ''' taken after oTopicNews has the new page.
    ''' </summary>
    Private Sub NextPage()
        Try
            ' On the last page, for example page 5 of 5, it returns at once, so no request is sent
            ' and ItemChanged is not raised.
            If m_CurrentPage >= TotalPage Then Exit Sub

            m_CurrentPage += 1
            oTopicNews.Setpage(m_CurrentPage)
            Dim strTmp As String

            If Not (PageActive Is Nothing) AndAlso bNewTabActive Then
                dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx = Me.CurrentPage
                strTmp = oTopicNews.GetParam
            Else
                strTmp = oTopicNews.GetStrtemp
            End If

            GetNewsSQL(strTmp)

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "Previous Page"
    ''' <summary>
    ''' Moves back one page by the same steps as NextPage. It stops at page 1, so nothing is sent
    ''' from the first page.
    ''' </summary>
    Private Sub PrevPage()
        Try
            If m_CurrentPage <= 1 Then Exit Sub

            m_CurrentPage -= 1
            oTopicNews.Setpage(m_CurrentPage)
            Dim strTmp As String

            If Not (PageActive Is Nothing) AndAlso bNewTabActive Then
                dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx = Me.CurrentPage
                strTmp = oTopicNews.GetParam
            Else
                strTmp = oTopicNews.GetStrtemp
            End If

            GetNewsSQL(strTmp)

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "Last Page"
    ''' <summary>
    ''' Sets the page to TotalPage without a bound check, unlike NextPage, so a request is sent even
    ''' when already on the last page.
    ''' </summary>
    Private Sub Button_last_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_last.Click
        Try

            m_CurrentPage = TotalPage
            oTopicNews.Setpage(m_CurrentPage)
            Dim strTmp As String
            If Not (PageActive Is Nothing) AndAlso bNewTabActive Then
                dictPageInfo.Item(TabControl1.SelectedTab).CurPageIdx = Me.CurrentPage
                strTmp = oTopicNews.GetParam
            Else
                strTmp = oTopicNews.GetStrtemp
            End If

            GetNewsSQL(strTmp)

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

#Region "Previous Page"
    ''' <summary>
    ''' Delegates to PrevPage, which returns early on page 1.
    ''' </summary>
    Private Sub Button_previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_previous.Click
        Try
            Call PrevPage()

        Catch ex As System.Exception
            Call DetectErrorMsg(Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
#End Region

End Class
