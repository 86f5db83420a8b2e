' Holds the news control's query settings (symbol, category, source, dates, language, paging) and
' its appearance settings, plus the helpers that push fonts, colors and layout onto the list views
' and the options dialog. Most appearance setters store into a backing field and apply it to
' controls only when Loaded is true; before loading, only the field changes. SymbolList and
' FilterSymbol are the setters that start fetching: FilterSymbol raises StartGetWs, while
' SymbolList resets paging and search state and then calls GetNewsSQL. The layout and color
' helpers catch exceptions and report them through DetectErrorMsg with the declaring type and
' method name, so failures do not reach the caller.
Imports System.Windows.Forms
Imports System.Collections.Generic

Partial Public Class wcNews : Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The setter only stores the flag; initialAutoComplete reads it to set Box_searchsymbol's
    ''' mode, so a change takes effect only when initialAutoComplete next runs.
    ''' </summary>
    Public Property AutoComplete() As Boolean
        Get
            Return m_AutoComplete
        End Get

        Set(ByVal value As Boolean)
            If m_AutoComplete = value Then Exit Property
            m_AutoComplete = value
        End Set
    End Property

    ''' <summary>
    ''' Pushes the SOAP version to three service proxies. ws_of_wcNews and ws_tab are skipped when
    ''' null, but wsColumnist is not checked, so it must already exist or the setter throws with no
    ''' Try to catch it. The proxy ws is not updated here, unlike in URL.
    ''' </summary>
    Public WriteOnly Property SetMySoapVersion() As System.Web.Services.Protocols.SoapProtocolVersion
        Set(ByVal value As System.Web.Services.Protocols.SoapProtocolVersion)
            If ws_of_wcNews IsNot Nothing Then ws_of_wcNews.SoapVersion = value
            If ws_tab IsNot Nothing Then ws_tab.SoapVersion = value
            wsColumnist.SoapVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as SetMySoapVersion: the first two proxies are null-checked, wsColumnist must
    ''' exist, and ws is left unchanged.
    ''' </summary>
    Public WriteOnly Property SetMyHttpVersion() As System.Version
        Set(ByVal value As System.Version)
            If ws_of_wcNews IsNot Nothing Then ws_of_wcNews.MyHttpVersion = value
            If ws_tab IsNot Nothing Then ws_tab.MyHttpVersion = value
            wsColumnist.MyHttpVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Flash and FlashColor only store their values; nothing in this part reads them or repaints.
    ''' </summary>
    Public Property Flash() As Boolean
        Get
            Return m_Flash
        End Get

        Set(ByVal value As Boolean)
            If m_Flash = value Then Exit Property
            m_Flash = value
        End Set
    End Property


    Public Property FlashColor() As Color
        Get
            Return m_FlashColor
        End Get

        Set(ByVal value As Color)
            If (m_FlashColor = value) Then
                Exit Property
            End If

            m_FlashColor = value
        End Set
    End Property


    ''' <summary>
    ''' Unlike the neighbouring setters, this one has no equality short-circuit, but it only stores
    ''' the value, so the result is the same.
    ''' </summary>
    Public Property CheckBoxHighlight() As Boolean
        Get
            Return m_CheckBoxHighlight
        End Get

        Set(ByVal value As Boolean)
            m_CheckBoxHighlight = value
        End Set
    End Property


    '27-08-2008(Help,Option)
    Public WriteOnly Property NewsOptions() As String    'ใช้สำหรับบอกให้หน้าเว็บรู้ว่าต้อง reset highlight หรือ ไม่
        Set(ByVal value As String)
            'Defect ID: 18068 Instant UTP - Weblayout - News - noun end by ':' in News options highlight and order is not correct # 444
            Try
                ' Order matters: the options string is handed over first, then the dialog is
                ' created once with RefNews pointing back to this control, then
                ' Assign_Value_To_Variable runs. Only after all three succeed is
                ' doAddSourceToTreeView raised. Any exception is swallowed, so a failure leaves
                ' the flag unset and gives no report.
                oAddSourceToTreeView.strOptions = value
                ' The dialog is created lazily and then reused. SetBgColor, SetFontColor and
                ' ComboboxHL dereference frmOptionsNews, so they depend on it existing.
                If frmOptionsNews Is Nothing Then
                    frmOptionsNews = New DialogOptions
                    frmOptionsNews.RefNews = Me
                End If
                oAddSourceToTreeView.Assign_Value_To_Variable() 'Defect ID: 18068 END
                ModuleNews.doAddSourceToTreeView = True

            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike FontColor, an unchanged value returns early. When Loaded, existing hot rows in
    ''' ListView_news are recolored at once through SetHotnewsColor.
    ''' </summary>
    Public Property HotNewsColor() As Color
        Get
            Return m_HotNewsColor
        End Get

        Set(ByVal value As Color)
            If (m_HotNewsColor = value) Then
                Exit Property
            End If

            m_HotNewsColor = value

            If Loaded Then
                Call SetHotnewsColor()
            End If
        End Set
    End Property

    ''' <summary>
    ''' When Loaded, SetBgColor recolors the lists, their existing items and the options dialog;
    ''' before load, only the field is kept.
    ''' </summary>
    Public Property BgColor() As Color
        Get
            Return m_BgColor
        End Get

        Set(ByVal value As Color)
            If (m_BgColor = value) Then
                Exit Property
            End If

            m_BgColor = value

            If Loaded Then
                Call SetBgColor()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Category, Source, Sector, the highlight fields, Topic and the date, language and paging
    ''' fields below are plain stores; setting them starts no fetch and touches no control.
    ''' </summary>
    Public Property Category() As String
        Get
            Return m_Category
        End Get

        Set(ByVal value As String)
            m_Category = value
        End Set
    End Property

    Public Property Source() As String
        Get
            Return m_Source
        End Get

        Set(ByVal value As String)
            m_Source = value
        End Set
    End Property

    Public Property Sector() As String
        Get
            Return m_Sector
        End Get

        Set(ByVal value As String)
            m_Sector = value
        End Set
    End Property

    Public Property HighLightStock() As String
        Get
            Return m_HighLightStock
        End Get

        Set(ByVal value As String)
            m_HighLightStock = value
        End Set
    End Property

    Public Property HighLightSector() As String
        Get
            Return m_HighLightSector
        End Get

        Set(ByVal value As String)
            m_HighLightSector = value
        End Set
    End Property

    ''' <summary>
    ''' There is no equality check, so assigning the same color while Loaded reapplies it to every
    ''' list and to the options dialog.
    ''' </summary>
    Public Property FontColor() As Color
        Get
            Return m_FontColor
        End Get

        Set(ByVal value As Color)
            m_FontColor = value
            If Loaded Then
                Call SetFontColor()
            End If
        End Set
    End Property

    Public Property Topic() As String
        Get
            Return m_Topic
        End Get

        Set(ByVal value As String)
            m_Topic = value
        End Set
    End Property

    Public Property FilterSymbol() As String    'ใช้สำหรับส่ง symbol ที่เปลี่ยนไปในหน้าเวบ(สำหรับดูข่าวของ symbol นั้นๆ)
        Get
            Return m_FilterSymbol
        End Get

        Set(ByVal value As String)
            ' Only a changed symbol raises StartGetWs, which passes the upper-cased symbol and an
            ' empty second argument. For example, changing "" to "ptt" raises StartGetWs("PTT",
            ' ""), and assigning "ptt" again raises nothing.
            If (m_FilterSymbol = value) = True Then Exit Property
            m_FilterSymbol = value
            RaiseEvent StartGetWs(UCase(m_FilterSymbol), "")
        End Set
    End Property

    Public Property CurrentPage() As Integer
        Get
            Return m_CurrentPage
        End Get

        Set(ByVal value As Integer)
            ' The field is assigned before Setpage, so if Setpage throws, m_CurrentPage keeps the
            ' new page; the exception is silently discarded.
            Try
                m_CurrentPage = value
                If oTopicNews IsNot Nothing Then oTopicNews.Setpage(m_CurrentPage)
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public Property PrevTypeDate() As String     'ประกาศตัวแปรนี้ไว้เพราะTopicnews จะจำ type ของข่าวย้อนหลัง(กรณีที่ user เลือกจากเมนู)
        Get
            Return m_Prevtype
        End Get

        Set(ByVal value As String)
            m_Prevtype = value
        End Set
    End Property

    Public Property MultimediaType() As Multimedia
        Get
            Return m_Multimedia
        End Get

        Set(ByVal value As Multimedia)
            m_Multimedia = value
        End Set
    End Property

    Public Property PrevNum() As Integer
        Get
            Return m_PrevNum
        End Get

        Set(ByVal value As Integer)
            m_PrevNum = value
        End Set
    End Property

    Public Property WhereDate() As TypeDate
        Get
            Return m_WhereDate
        End Get

        Set(ByVal value As TypeDate)
            m_WhereDate = value
        End Set
    End Property

    ''' <summary>
    ''' Dates are kept as raw strings; nothing here parses or validates them.
    ''' </summary>
    Public Property EndDate() As String
        Get
            Return m_EndDate
        End Get

        Set(ByVal value As String)
            m_EndDate = value
        End Set
    End Property

    Public Property StartDate() As String
        Get
            Return m_StartDate
        End Get

        Set(ByVal value As String)
            m_StartDate = value
        End Set
    End Property

    Public Property Language() As Language
        Get
            Return m_Language
        End Get

        Set(ByVal value As Language)
            m_Language = value
        End Set
    End Property

    Public Property NewsSource() As String
        Get
            Return m_NewsSource
        End Get

        Set(ByVal value As String)
            m_NewsSource = value
        End Set
    End Property

    ''' <summary>
    ''' SetFontSize builds the font from both m_FontName and m_FontSize, so changing either property
    ''' rebuilds it with the current value of the other.
    ''' </summary>
    Public Property FontName() As String
        Get
            Return m_FontName
        End Get

        Set(ByVal value As String)
            m_FontName = value

            If Loaded Then
                Call SetFontSize()
            End If
        End Set
    End Property

    Public Property FontSize() As Integer
        Get
            Return m_FontSize
        End Get

        Set(ByVal value As Integer)
            m_FontSize = value

            If Loaded Then
                Call SetFontSize()
            End If
        End Set
    End Property

    Public Property URL() As String
        Get
            Return m_URL
        End Get

        Set(ByVal value As String)
            ' All four proxies, including ws, receive the URL without null checks, so each must
            ' exist before this is assigned.
            m_URL = value
            ws_of_wcNews.Url = m_URL
            ws_tab.Url = m_URL
            wsColumnist.Url = m_URL
            ws.Url = m_URL
        End Set
    End Property

    ''' <summary>
    ''' Stored as is and sent as the first argument of ws_of_wcNews.ReturnValue in SetNewsOptions.
    ''' </summary>
    Public Property KeyAuth() As String
        Get
            Return m_KeyAuth
        End Get

        Set(ByVal value As String)
            m_KeyAuth = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one Font object shared by every news list, including each extra tab's list, then
    ''' re-runs ResizeNews and ResizeNewsColumn so the layout follows the new font. A size of zero
    ''' or less makes the Font constructor throw; DetectErrorMsg reports it and the old fonts stay.
    ''' </summary>
    Private Sub SetFontSize()
        Dim oFontNewsList As Font
        Try
            oFontNewsList = Nothing
            oFontNewsList = New Font(m_FontName, m_FontSize)
            ListView_news.Font = oFontNewsList
            ListViewRSS.Font = oFontNewsList
            lvBCSNews.Font = oFontNewsList
            lvTradeLineOrderLog.Font = oFontNewsList
            ' ListOfNewTab may be Nothing or empty; in either case only the fixed lists are
            ' updated.
            If ListOfNewTab IsNot Nothing AndAlso ListOfNewTab.Count > 0 Then
                For Each oNewTab As clsNewTab In ListOfNewTab
                    oNewTab.ListView.Font = oFontNewsList
                Next
            End If
            Call ResizeNews()
            Call ResizeNewsColumn()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                  System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try

    End Sub

    Public Property SymbolList() As String
        Get
            Return m_SymbolList
        End Get

        Set(ByVal value As String)
            Dim strnews As String
            strnews = ""
            ' A repeated value returns early, so reassigning the same symbol list never triggers a
            ' second fetch.
            If m_SymbolList = value Then Exit Property
            m_SymbolList = value
            ' Before load, or while bIsReset is set, only the field changes and no query runs.
            If Loaded AndAlso Not bIsReset Then 'Defect ID: 17216
                Box_searchsymbol.Text = m_SymbolList
                ' Removes the "Keyword" placeholder and upper-cases the rest, so a box showing
                ' just "Keyword" becomes empty before the search is built.
                TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "").ToUpper
                bResetFixbugSearch = True
                ' Goes through the CurrentPage property rather than the field, so
                ' oTopicNews.Setpage also sees page 1.
                CurrentPage = 1
                oTopicNews.SetSearch()

                ' The query string comes from GetParam when an extra tab is active and PageActive
                ' exists; otherwise it comes from GetStrtemp. Either result goes to GetNewsSQL.
                If PageActive IsNot Nothing AndAlso bNewTabActive = True Then
                    strnews = oTopicNews.GetParam()
                Else
                    strnews = oTopicNews.GetStrtemp()
                End If
                GetNewsSQL(strnews)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Public relay, so other code can surface errors through this control's SendErrorMsg event.
    ''' </summary>
    Public Sub SendErrorMsgToMainApp(ByVal strMethodName As String, ByVal strErrorMsg As String)
        RaiseEvent SendErrorMsg(strMethodName, strErrorMsg)
    End Sub

    ''' <summary>
    ''' Returns the label itself, not a copy, so callers can change its text and visibility
    ''' directly.
    ''' </summary>
    Public ReadOnly Property LabelDate() As Label
        Get
            Return Label_date
        End Get
    End Property
    ''' <summary>
    ''' Aligns the reset button with the search button's top and right-aligns it 7 px inside
    ''' GroupBox_option2. For example, a group width of 300 and a button width of 75 give Left =
    ''' 218.
    ''' </summary>
    Private Sub SetButtonPosition()
        Try
            Button_reset.Top = Button_search.Top
            Button_reset.Left = GroupBox_option2.Width - Button_reset.Width - 7
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                    System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' When called off the UI thread, the work is marshalled with Invoke, which blocks until
    ''' ResizeNewsProcess finishes on the UI thread.
    ''' </summary>
    Public Sub ResizeNews()
        Try
            If InvokeRequired Then
                Invoke(New ResizeNewsHandler(AddressOf ResizeNewsProcess))
                Exit Sub
            End If

            ResizeNewsProcess()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
    Private Sub ResizeNewsProcess()    'สำหรับหน้า restore เมื่อพื้นที่แสดงข่าวเปลี่ยนไป
        Try
            ' A zero-sized control is skipped, as is any call before Loaded.
            If Me.Width > 0 AndAlso Me.Height > 0 Then
                If Loaded Then
                    ListView_news.Top = PanelTop.Height
                    ListView_news.Height = Me.Height - PanelTop.Height
                    Dim TxtSpace As Long
                    ' The date label and reset button appear only when the space left beside
                    ' GroupBox_option is more than the group's width plus 20. With a group width
                    ' of 250, a control width of 600 leaves 350 > 270, so they show; a width of
                    ' 500 leaves 250, so they hide.
                    TxtSpace = Me.Width - GroupBox_option.Width
                    If TxtSpace > GroupBox_option.Width + 20 Then
                        Label_date.Visible = True
                        Button_reset.Visible = True

                        Call SetButtonPosition()
                        ' When the date is hidden in the control, the title bar is asked to show
                        ' it instead, except while the RSS tab is selected.
                        RaiseEvent ShowDetailInTitleBar(False)
                    Else
                        Label_date.Visible = False
                        Button_reset.Visible = False
                        If TabControl1.SelectedTab IsNot RSSFeeds Then
                            RaiseEvent ShowDetailInTitleBar(True)
                        End If
                    End If

                    ListView_news.Width = Me.Width
                    ' Column 0 is fixed at 20 px and column 1 takes the width minus 50. Both
                    ' columns must exist (SetListViewSizeAndPosition creates them); otherwise the
                    ' index fails and the error is reported.
                    ListView_news.Columns(0).Width = 20 : ListView_news.Columns(1).Width = ListView_news.Width - 50

                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The UserControl's MouseDown fires only for presses on its own surface, not over child
    ''' controls; each such press raises Activeted.
    ''' </summary>
    Private Sub wcNews_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        RaiseEvent Activeted()
    End Sub

    Private Sub wcNews_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Resize events that arrive before loading finishes are ignored.
            If Loaded Then ResizeNews()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The getter returns the symbol search TextBox. The setter only swaps the field reference,
    ''' which SymbolList, OnspaceBar and the color helpers then use; it does not place the new box
    ''' on the control.
    ''' </summary>
    Public Property Combobox() As TextBox
        Get
            Return Box_searchsymbol
        End Get
        Set(ByVal value As TextBox)
            Box_searchsymbol = value
        End Set
    End Property
    ''' <summary>
    ''' Reads through frmOptionsNews with no null check or Try, so the options dialog must already
    ''' exist.
    ''' </summary>
    Public Property ComboboxHL() As TextBox
        Get
            Return frmOptionsNews.TextBoxstock
        End Get
        Set(ByVal value As TextBox)
            frmOptionsNews.TextBoxstock = value
        End Set
    End Property
    Private Sub initialAutoComplete()
        Try
            If m_AutoComplete Then
                Box_searchsymbol.AutoCompleteMode = AutoCompleteMode.Suggest
            Else
                Box_searchsymbol.AutoCompleteMode = AutoCompleteMode.None
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only ListView_news rows whose ImageIndex is 3 are recolored; rows in extra tabs and other
    ''' lists keep their current color.
    ''' </summary>
    Private Sub SetHotnewsColor()    'กำหนดสีของ hotnews
        Try
            For Each oLvi As ListViewItem In ListView_news.Items
                If oLvi.ImageIndex = 3 Then oLvi.ForeColor = m_HotNewsColor
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies m_FontToolStripColor to both option group boxes; no property in this part sets that
    ''' field.
    ''' </summary>
    Private Sub SetFontToolStripColor()

        Try
            GroupBox_option.ForeColor = m_FontToolStripColor
            GroupBox_option2.ForeColor = m_FontToolStripColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies m_BgToolStripColor to both option group boxes; no property here sets it.
    ''' </summary>
    Private Sub SetBgToolStripColor()
        Try
            GroupBox_option.BackColor = m_BgToolStripColor
            GroupBox_option2.BackColor = m_BgToolStripColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' Applies m_FontTextBoxColor to the keyword and symbol boxes; no property here sets it.
    ''' </summary>
    Private Sub SetFontTextBoxColor()

        Try
            TextBox_search.ForeColor = m_FontTextBoxColor
            Box_searchsymbol.ForeColor = m_FontTextBoxColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies m_BgTextBoxColor to the keyword and symbol boxes; no property here sets it.
    ''' </summary>
    Private Sub SetBgTextBoxColor()
        Try
            TextBox_search.BackColor = m_BgTextBoxColor
            Box_searchsymbol.BackColor = m_BgTextBoxColor
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the control itself to the system color and gives the lists and the dialog's trees
    ''' m_BgColor. Each item's BackColor is also set explicitly, so rows colored individually pick
    ''' up the change. If frmOptionsNews is Nothing, the exception occurs after ListView_news is
    ''' colored, and the BCS, order-log and tab lists keep their old color.
    ''' </summary>
    Private Sub SetBgColor()     'set สีพื้นหลัง
        Try
            Me.BackColor = SystemColors.Control
            ListView_news.BackColor = m_BgColor
            frmOptionsNews.TreeView_highlight_th.BackColor = m_BgColor
            frmOptionsNews.TreeView_highlight_eng.BackColor = m_BgColor
            frmOptionsNews.ListView_stock.BackColor = m_BgColor
            lvBCSNews.BackColor = m_BgColor
            lvTradeLineOrderLog.BackColor = m_BgColor
            For Each oLvi As ListViewItem In ListView_news.Items
                oLvi.BackColor = m_BgColor
            Next
            If ListOfNewTab IsNot Nothing AndAlso ListOfNewTab.Count > 0 Then
                For Each oNewTab As clsNewTab In ListOfNewTab
                    oNewTab.ListView.BackColor = m_BgColor
                    For Each oLvi As ListViewItem In oNewTab.ListView.Items
                        oLvi.BackColor = m_BgColor
                    Next
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
    Public Sub OnspaceBar()
        Try
            ' Does nothing while the keyword box has focus, so keyword typing is not redirected.
            If TextBox_search.Focused Then Exit Sub
            ' Trims and upper-cases the symbol unless the box shows the "Symbol" placeholder; for
            ' example, " ptt " becomes "PTT". All text is then selected so the next keystroke
            ' replaces it.
            If Box_searchsymbol.Text <> "Symbol" Then Box_searchsymbol.Text = Box_searchsymbol.Text.Trim.ToUpper
            Box_searchsymbol.Focus()
            Box_searchsymbol.Select(0, Box_searchsymbol.Text.Length)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                    System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
    Private Function SetNewsOptions(ByVal strTmp As String) As String
        'Defect ID: 18068 Instant UTP - Weblayout - News - noun end by ':' in News options highlight and order is not correct # 444

        Dim strResult As String
        Try
            strResult = ""
            Try
                ' EnableLoading is raised only after ReturnValue succeeds. On failure, the inner
                ' handler shows a message box, nothing is raised and the function returns "".
                strResult = ws_of_wcNews.ReturnValue(m_KeyAuth, "002", strTmp)
                RaiseEvent EnableLoading()
            Catch ex As Exception
                MsgBox("sub SetNewsOptions error" & ex.Message)
            End Try
            Return strResult
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Unlike SetBgColor, this also colors ListViewRSS. It reaches into frmOptionsNews, so a
    ''' missing dialog stops it before the extra tabs are colored.
    ''' </summary>
    Private Sub SetFontColor()   'set สีตัวหนังสือ
        Try
            ListView_news.ForeColor = m_FontColor
            ListViewRSS.ForeColor = m_FontColor
            lvBCSNews.ForeColor = m_FontColor
            lvTradeLineOrderLog.ForeColor = m_FontColor
            frmOptionsNews.TreeView_highlight_th.ForeColor = m_FontColor
            frmOptionsNews.TreeView_highlight_eng.ForeColor = m_FontColor
            frmOptionsNews.ListView_stock.ForeColor = m_FontColor
            If ListOfNewTab IsNot Nothing AndAlso ListOfNewTab.Count > 0 Then
                For Each oNewTab As clsNewTab In ListOfNewTab
                    oNewTab.ListView.ForeColor = m_FontColor
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                    System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Creates the two headers that ResizeNewsProcess later resizes by index: a 20 px image column
    ''' and a detail column of width minus 50 (a width of 400 gives 350). Both lists sit below
    ''' GroupBox_option and fill the remaining height.
    ''' </summary>
    Private Sub SetListViewSizeAndPosition()
        Try
            ListView_news.Left = 0
            ListView_news.Width = Me.Width
            oListView.ListViewMakeColumnHeaders(ListView_news, _
                              "Image", System.Windows.Forms.HorizontalAlignment.Left, 20, _
                              "Detail", System.Windows.Forms.HorizontalAlignment.Left, ListView_news.Width - 50)
            ListView_news.Top = GroupBox_option.Height : ListView_news.Height = Me.Height - GroupBox_option.Height

            lvBCSNews.Left = 0
            lvBCSNews.Width = Me.Width
            ' The BCS list's detail column is sized from ListView_news.Width, which was set to
            ' Me.Width just above, so both lists get the same width.
            oListView.ListViewMakeColumnHeaders(lvBCSNews, _
                              "Image", System.Windows.Forms.HorizontalAlignment.Left, 20, _
                              "Detail", System.Windows.Forms.HorizontalAlignment.Left, ListView_news.Width - 50)
            lvBCSNews.Top = GroupBox_option.Height : lvBCSNews.Height = Me.Height - GroupBox_option.Height

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & _
                     System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
End Class
