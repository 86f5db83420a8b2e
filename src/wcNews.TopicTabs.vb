' Manages the control's news tabs and its RSS tree. SetNewTab builds extra tabs, each with its own
' ListView, from pipe-separated "code;description" settings and records them in ListOfNewTab. When
' a tab is selected, ResetTabNews loads that tab's saved filters and SetToolOption moves PanelTop
' onto the tab, then either starts a first load through CreateListView or refreshes what is
' already shown. CreateListView sends an asynchronous web request and disables the controls; the
' completion handler decompresses the reply and hands it to bgWorker2, which fills the list on the
' UI thread and then restores paging, search text and row highlighting. dictPageInfo, keyed by
' TabPage, is the shared per-tab state for date text, search text, keyword and page position.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Selecting this tab does not trigger the paging and filter handling in
    ''' TabControl1_SelectedIndexChanged.
    ''' </summary>
    Friend WithEvents tpFENRATRANews As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Runs on the UI thread through Invoke. The list is only filled when the received node list is
    ''' the same object (a reference comparison with Is) that oRSS.DetailRSS holds for the tag of
    ''' the currently selected tree node. Results that arrive for a node the user has since left are
    ''' therefore dropped instead of overwriting the list for the new selection.
    ''' </summary>
    Private Sub SetValueToListViewCallback(ByVal rssItems As XmlNodeList)
        Try
            ' Both checks are needed because a tree can have no selection, and a node without a
            ' Tag cannot be used as a DetailRSS key.
            If (TreeViewRSS.SelectedNode IsNot Nothing) AndAlso (TreeViewRSS.SelectedNode.Tag IsNot Nothing) Then
                If oRSS.DetailRSS.ContainsKey(TreeViewRSS.SelectedNode.Tag) AndAlso (oRSS.DetailRSS(TreeViewRSS.SelectedNode.Tag) Is rssItems) Then
                    oRSS.SetValueToListView(rssItems, TreeViewRSS.SelectedNode)
                End If

            End If
        Catch ex As Exception
            ' The error text is the declaring type name followed by the method signature, so the
            ' log shows where the failure happened.
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Control.Invoke runs SetValueToListViewCallback on the thread that owns the control and
    ''' blocks the caller until it finishes, so the items are never applied to the ListView from
    ''' another thread.
    ''' </summary>
    Private Sub oRSS_SetValueToListviewCallBack(ByVal rssItems As System.Xml.XmlNodeList)
        Invoke(New SetValueToListProcess(AddressOf SetValueToListViewCallback), New Object() {rssItems})
    End Sub

    ''' <summary>
    ''' Only top-level (group) nodes are stored for the group context menu. Clicking a child node
    ''' leaves whatever group was stored before.
    ''' </summary>
    Private Sub TreeViewRSS_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewRSS.NodeMouseClick
        If e.Node.Parent Is Nothing Then
            ContextMenuGroup.Tag = e.Node
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens when DEFAULT_RSS is empty. Otherwise the dialog is shown modally, and only
    ''' after it closes are its check states applied to the main tree and its selection added.
    ''' </summary>
    Private Sub DefaultRSS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultRSS.Click
        Try
            If DEFAULT_RSS <> "" Then
                Dim strNewRSS As String = "", oForm As New frmDefaultRSS(DEFAULT_RSS)

                ' The dialog receives the main tree so it can see what is already present. Its own
                ' TreeViewRSS is read afterwards to decide which nodes to remove.
                oForm.TreeViewMain = TreeViewRSS
                oForm.ShowDialog()

                strNewRSS = oForm.ResultGetSelectRSS
                For Each tnParent As TreeNode In oForm.TreeViewRSS.Nodes
                    For Each tnChild As TreeNode In tnParent.Nodes
                        ' Groups unchecked in the dialog are removed from the main tree by key.
                        ' Unchecked children are removed from the group of the same name. Both
                        ' checks sit inside the child loop, so a group with no
                        ' children is not examined.
                        If tnParent.Checked = False Then
                            If TreeViewRSS.Nodes.ContainsKey(tnParent.Name) Then
                                TreeViewRSS.Nodes.RemoveByKey(tnParent.Name)
                            End If
                        End If
                        If tnChild.Checked = False Then
                            For Each _tnParent As TreeNode In TreeViewRSS.Nodes
                                If _tnParent.Name = tnParent.Name AndAlso _tnParent.Nodes.ContainsKey(tnChild.Name) Then
                                    ' Removal goes through frmSetting_RemoveRSS with the group and
                                    ' child names, not by deleting the node directly.
                                    frmSetting_RemoveRSS(_tnParent.Name, tnChild.Name)
                                End If
                            Next
                        End If
                    Next
                Next
                ' ResultGetSelectRSS is split into groups on "|". Each group is "name,a;b": the
                ' text before the comma names the group, and the text after it is split on ";"
                ' into two values for AddNode. For example, "G1,x;y|G2,p;q" calls AddGroup("G1")
                ' and AddNode("G1","x","y"), then does the same for G2. A segment without a comma
                ' or a ";" raises an index error, which the Catch logs, and the segments after it
                ' are skipped.
                If strNewRSS <> "" Then
                    Dim strTotalGroup() As String = strNewRSS.Split("|")
                    Dim strGroup() As String
                    For intLoop As Integer = 0 To strTotalGroup.Length - 1
                        strGroup = strTotalGroup(intLoop).Split(",")
                        AddGroup(strGroup(0))
                        oRSS.AddNode(strGroup(0), strGroup(1).Split(";")(0), strGroup(1).Split(";")(1))
                    Next

                End If


            End If

        Catch ex As Exception

            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exits early only when both strNewTab and TabSectorHighlight are blank or "N". Otherwise it
    ''' joins them with "|", so "100;Banks" and "200;Energy" give "100;Banks|200;Energy" and two
    ''' tabs inserted at positions 1 and 2. Position 0 stays with the main news tab.
    ''' </summary>
    Private Sub SetNewTab()
        Try

            If strNewTab.Trim = "" OrElse strNewTab.Trim.ToUpper = "N" Then
                If TabSectorHighlight.Trim = "" OrElse TabSectorHighlight.Trim.ToUpper = "N" Then
                    Exit Sub
                End If
            End If

            ' index counts only the tabs actually created (empty segments are skipped). It serves
            ' as the insert position, the ListView name suffix and clsNewTab.Index.
            Dim index As Byte = 1
            Dim strGroup As String = strNewTab
            ' The "N" checks here are exact-case and untrimmed, unlike the Trim/ToUpper checks
            ' above.
            If strGroup = "N" Then strGroup = ""
            Dim strSectorHighlight As String = TabSectorHighlight
            If strSectorHighlight = "N" Then strSectorHighlight = ""
            If strSectorHighlight <> "" Then
                strGroup &= "|" & strSectorHighlight
            End If
            Dim arrData As String() = strGroup.Split("|")
            If ListOfNewTab Is Nothing Then
                ListOfNewTab = New List(Of clsNewTab)
            End If
            ' ListOfNewTab is cleared on every call. Tabs inserted by an earlier call stay in
            ' TabControl1 but are no longer tracked in the list.
            ListOfNewTab.Clear()
            TabControl1.ImageList = ImageList1
            For Each strTab As String In arrData
                If strTab <> "" Then
                    Dim temp As String()
                    Dim strCode As String
                    Dim strDesc As String

                    ' Each segment must contain a ";". Without one, temp(1) throws, the Catch logs
                    ' it, and no further tabs are built.
                    temp = strTab.Split(";")

                    strDesc = temp(1).Trim
                    strCode = temp(0)
                    Dim NewTab As New TabPage
                    Dim oNewTagData As New clsNewTab
                    NewTab.ToolTipText = strDesc
                    ' Only these four codes get a specific image. Any other code keeps the
                    ' TabPage's default ImageIndex.
                    If strCode = "7300" Then
                        NewTab.ImageIndex = 8
                    ElseIf strCode = "6700" Then
                        NewTab.ImageIndex = 3
                    ElseIf strCode = "6800" Then
                        NewTab.ImageIndex = 4
                    ElseIf strCode = "6900" Then
                        NewTab.ImageIndex = 6
                    End If
                    ' The page name is the fixed prefix followed by the code, so each code gives
                    ' one page name.
                    NewTab.Name = "tp'_'" & strCode
                    oNewTagData.TabText = strDesc
                    NewTab.Text = strDesc
                    TabControl1.TabPages.Insert(index, NewTab)

                    Dim oChild As New ListView()
                    Dim Col1 As New ColumnHeader()
                    Dim Col2 As New ColumnHeader()
                    oChild.AutoArrange = False
                    oChild.BorderStyle = System.Windows.Forms.BorderStyle.None
                    oChild.BackColor = Color.Black
                    oChild.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Col1, Col2})
                    oChild.Cursor = Cursors.Hand
                    oChild.Dock = System.Windows.Forms.DockStyle.Fill
                    ' The last argument is the GDI character set passed to the Font constructor.
                    oChild.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
                    oChild.ForeColor = System.Drawing.Color.Yellow
                    oChild.FullRowSelect = True
                    oChild.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
                    oChild.LabelWrap = False
                    oChild.Location = New System.Drawing.Point(0, 36)
                    oChild.Margin = New System.Windows.Forms.Padding(0)
                    oChild.MultiSelect = False
                    oChild.Name = "ListView_news" & CStr(index)
                    oChild.ShowGroups = False
                    oChild.Size = New System.Drawing.Size(1018, 566)
                    oChild.SmallImageList = ImageList1
                    oChild.TabIndex = 3
                    oChild.UseCompatibleStateImageBehavior = False
                    oChild.View = System.Windows.Forms.View.Details

                    ' The detail column width is taken from the main ListView_news, not from the
                    ' new list, so all tab lists start with the same column width.
                    oListView.ListViewMakeColumnHeaders(oChild, "Image", HorizontalAlignment.Left, 20, "Detail", HorizontalAlignment.Left, ListView_news.Width - 50)
                    ' These two lines override the fixed Location and Size above and place the
                    ' list below GroupBox_option.
                    oChild.Top = GroupBox_option.Height
                    oChild.Height = Me.Height - GroupBox_option.Height
                    ' The new list reuses the main list's handlers, so those handlers must work
                    ' from the sender and not assume ListView_news.
                    AddHandler oChild.Click, AddressOf GroupBox_option_Click
                    AddHandler oChild.DoubleClick, AddressOf ListView_news_DoubleClick
                    AddHandler oChild.KeyDown, AddressOf ListView_news_KeyDown
                    AddHandler oChild.KeyPress, AddressOf ListView_news_KeyPress
                    AddHandler oChild.MouseDown, AddressOf ListView_news_MouseDown
                    AddHandler oChild.MouseUp, AddressOf ListView_news_MouseUp
                    AddHandler oChild.Resize, AddressOf ListView_news_Resize

                    NewTab.Controls.Add(oChild)

                    ' Create = False marks the tab as not yet loaded. SetToolOption starts the
                    ' first request when the tab is first selected, not here.
                    oNewTagData.Create = False
                    oNewTagData.ID = strCode
                    oNewTagData.Index = index
                    oNewTagData.TabPage = NewTab
                    oNewTagData.ListView = oChild
                    If ListOfNewTab IsNot Nothing Then
                        ListOfNewTab.Add(oNewTagData)
                    End If
                    index += 1
                End If

            Next

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Page counters default to 1 when the selected tab has no dictPageInfo entry yet. Otherwise
    ''' they are restored from that entry before oTopicNews.Setpage runs.
    ''' </summary>
    Private Sub SetToolOption(ByVal Tab As TabPage)
        Try
            Dim strCurrentPage As String = 1
            Dim strTotalPage As String = 1

            If dictPageInfo.ContainsKey(TabControl1.SelectedTab) = True Then
                strCurrentPage = dictPageInfo(TabControl1.SelectedTab).CurPageIdx
                strTotalPage = dictPageInfo(TabControl1.SelectedTab).TotalPage
            End If
            CurrentPage = strCurrentPage
            TotalPage = strTotalPage
            oTopicNews.Setpage(CurrentPage)
            ' A WinForms control has only one parent, so adding PanelTop here moves it off the
            ' previously shown tab.
            Tab.Controls.Add(PanelTop)

            Dim bIsNewTab As Boolean = False

            If ListOfNewTab IsNot Nothing AndAlso ListOfNewTab.Count > 0 Then
                For Each oNewTab As clsNewTab In ListOfNewTab
                    ' The first visit to a generated tab sets Create and sends the initial
                    ' request. Later visits only sync the date text, re-run a search if the search
                    ' terms changed, and refocus the list.
                    If Tab Is oNewTab.TabPage Then
                        bIsNewTab = True
                        bNewTabActive = bIsNewTab
                        PageActive = oNewTab
                        Button_language.Enabled = False
                        If oNewTab.Create = False Then
                            oNewTab.Create = True
                            CreateListView(oNewTab)
                        Else
                            ' CheckDateTime never sets its result to True, so this branch always
                            ' runs. It relies on CheckDateTime having already created the tab's
                            ' dictPageInfo entry.
                            If CheckDateTime() = False Then
                                GroupBox_option.Text = dictPageInfo(Tab).TextDateTime
                            End If
                            CheckSearch()
                            oNewTab.ListView.Refresh()
                            oNewTab.ListView.Focus()
                        End If
                    End If
                Next
            End If
            ' This resets the flag to False when the selected tab is not a generated one; inside
            ' the loop it is only ever set to True.
            bNewTabActive = bIsNewTab
            If bIsNewTab = False Then

                ' Tabs that are neither generated nor at index 0 get only the page-button update
                ' below.
                If (TabControl1.SelectedIndex = 0) Then
                    Button_language.Enabled = True
                    If CheckDateTime() = False Then
                        GroupBox_option.Text = dictPageInfo(Tab).TextDateTime
                    End If
                    CheckSearch()
                    ListView_news.Refresh()
                    ListView_news.Focus()
                End If
            End If
            CheckPageBotton()

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filter values come from the first source that has the selected tab: dictPageInfo keyed by
    ''' TabPage, then dictTempTabPages keyed by tab name, and otherwise defaults (previous 3 of type
    ''' "M", today's date as "yyyy-MM-dd" for both ends, with multimedia). They are then copied into
    ''' this control's fields and into oTopicNews.obj. Any exception is swallowed without logging,
    ''' so a failure partway can leave the two sets of values out of step.
    ''' </summary>
    Private Sub ResetTabNews()
        Try
            Dim strEndDate, strPrevNum, strPrevDateType, strStartDate As String
            Dim strWhereDate As String
            Dim eMultimediaType As Multimedia

            strWhereDate = TypeDate.Previous
            strPrevDateType = "M"
            strPrevNum = 3

            If dictPageInfo.ContainsKey(TabControl1.SelectedTab) = False Then
                If dictTempTabPages.ContainsKey(TabControl1.SelectedTab.Name) = False Then
                    strWhereDate = TypeDate.Previous
                    strPrevDateType = "M"
                    strPrevNum = 3
                    strEndDate = Now.ToString("yyyy-MM-dd")
                    strStartDate = Now.ToString("yyyy-MM-dd")
                    eMultimediaType = Multimedia.with_multimedia
                Else
                    Dim oTabData As clsTabPageData = dictTempTabPages(TabControl1.SelectedTab.Name)
                    strWhereDate = oTabData.WhereDate
                    strPrevDateType = oTabData.PrevDateType
                    strPrevNum = oTabData.Prevnum
                    strEndDate = oTabData.EndDate
                    strStartDate = oTabData.StartDate
                    eMultimediaType = oTabData.MultimediaType
                End If

            Else
                Dim oTabData As clsTabPageData = dictPageInfo(TabControl1.SelectedTab)
                strWhereDate = oTabData.WhereDate
                strPrevDateType = oTabData.PrevDateType
                strPrevNum = oTabData.Prevnum
                strEndDate = oTabData.EndDate
                strStartDate = oTabData.StartDate
                eMultimediaType = oTabData.MultimediaType
            End If

            WhereDate = strWhereDate
            PrevNum = strPrevNum
            PrevTypeDate = strPrevDateType
            StartDate = strStartDate
            EndDate = strEndDate
            MultimediaType = eMultimediaType
            oTopicNews.obj.intWheredate = WhereDate
            oTopicNews.obj.strPrevnum = PrevNum
            oTopicNews.obj.strPrevtype = PrevTypeDate
            oTopicNews.obj.intMultimedia = MultimediaType
            oTopicNews.obj.strEnddate = EndDate
            oTopicNews.obj.strStartdate = StartDate

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the tab has no saved data. Callers must check for that.
    ''' </summary>
    Private Function GetObjectTab(ByVal tp As clsNewTab) As clsTabPageData
        Dim oData As clsTabPageData = Nothing
        Try
            If dictPageInfo.ContainsKey(tp.TabPage) Then
                oData = dictPageInfo(tp.TabPage)
            Else

            End If
        Catch ex As Exception

        End Try

        Return oData
    End Function

    ''' <summary>
    ''' Serialises every saved tab as
    ''' "Name#WhereDate;Prevnum;PrevDateType;StartDate;EndDate;MultimediaType" and joins the tabs
    ''' with "|". For example, two tabs give "tpA#...|tpB#...". It returns "" when there are no
    ''' entries, or when an exception is swallowed.
    ''' </summary>
    Public Function GetNewsAllParam() As String
        GetNewsAllParam = ""
        Try


            For Each oTabPage As TabPage In dictPageInfo.Keys
                Dim oTabData As clsTabPageData = dictPageInfo(oTabPage)
                GetNewsAllParam &= oTabPage.Name & "#" & oTabData.WhereDate & ";" & oTabData.Prevnum & ";" & oTabData.PrevDateType & ";" & oTabData.StartDate & ";" & oTabData.EndDate & ";" & oTabData.MultimediaType & "|"
            Next
            ' This strips the trailing "|" added after the last tab.
            If GetNewsAllParam <> "" Then
                GetNewsAllParam = GetNewsAllParam.Substring(0, GetNewsAllParam.Length - 1)
            End If
        Catch ex As Exception

        End Try
    End Function

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            Dim oTabselected As TabPage = TabControl1.SelectedTab

            ' The RSS, columnist and FENRATRANews tabs are left out of paging and filter handling.
            If oTabselected IsNot RSSFeeds AndAlso oTabselected IsNot tpColumnist AndAlso oTabselected IsNot tpFENRATRANews Then
                ' ResetTabNews runs before SetToolOption so that this control's filter fields and
                ' oTopicNews.obj already hold the selected tab's values when SetToolOption
                ' refreshes the tab or starts its first load.
                bChangedTab = True
                ResetTabNews()
                SetToolOption(oTabselected)
            Else

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The dictionary is created on first use. A new entry gets only the date text, and any other
    ''' data for that tab starts at its defaults. An existing entry keeps its other data and only
    ''' its DateTime is updated.
    ''' </summary>
    Public Sub SaveDateTimePage()
        Try
            If dictPageInfo Is Nothing Then
                dictPageInfo = New Dictionary(Of TabPage, clsTabPageData)
            End If
            Dim NewData As New clsTabPageData
            Dim strTextDatetime As String = oTopicNews.GetTextDateTme
            NewData.DateTime = strTextDatetime
            If dictPageInfo.ContainsKey(TabControl1.SelectedTab) = False Then
                dictPageInfo.Add(TabControl1.SelectedTab, NewData)
            Else
                dictPageInfo(TabControl1.SelectedTab).DateTime = strTextDatetime
            End If
            DateTimeNow = strTextDatetime
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Function CheckDateTime() As Boolean
        CheckDateTime = False
        Try
            ' This guarantees the entry exists before the indexer below reads it, so the lookup
            ' cannot miss for the selected tab.
            If dictPageInfo Is Nothing OrElse dictPageInfo.ContainsKey(TabControl1.SelectedTab) = False Then
                SaveDateTimePage()
            End If
            Me.Label_date.Text = dictPageInfo(TabControl1.SelectedTab).DateTime
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Reloads only when the current search or keyword differs from what was last stored for this
    ''' tab. The tab must already have a dictPageInfo entry; otherwise the lookup throws and the
    ''' error is logged.
    ''' </summary>
    Private Sub CheckSearch()
        Try

            If strSearch <> dictPageInfo(TabControl1.SelectedTab).TextSearch OrElse strKeyword <> dictPageInfo(TabControl1.SelectedTab).TextKeyword Then
                ' The placeholder words are stripped so that placeholder text is not taken as a
                ' search term.
                Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("Symbol", "")
                Box_searchsymbol.Text = Box_searchsymbol.Text.Replace("SYMBOL", "")
                TextBox_search.Text = TextBox_search.Text.Replace("Keyword", "")

                oTopicNews.SetSearch()
                ' Index 0 is reloaded through GetNewsSQL. Every other tab goes through
                ' CreateListView using PageActive, which SetToolOption sets when a generated tab
                ' is selected.
                If TabControl1.SelectedIndex = 0 Then
                    Call GetNewsSQL(oTopicNews.GetStrtemp())
                Else
                    CreateListView(PageActive)
                End If
                ' The new terms are stored only after the reload has been started, so the next
                ' visit sees them as unchanged.
                dictPageInfo(TabControl1.SelectedTab).TextSearch = strSearch
                dictPageInfo(TabControl1.SelectedTab).TextKeyword = strKeyword
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the request without waiting for it ("|TRUE" is appended to the oTopicNews parameters)
    ''' and disables the option, search and paging controls. The reply arrives in
    ''' ws_tab_ReturnValueCompleted, which re-enables the option and search controls.
    ''' </summary>
    Public Sub CreateListView(ByVal Obj As clsNewTab)
        Try
            Dim strparameter As String

            oTopicNews.SetValueStrTemp()

            strparameter = oTopicNews.GetParam

            strparameter = strparameter & "|TRUE"

            ws_tab.ReturnValueAsync(UserId, "#003COMMA", strparameter)

            RaiseEvent EnableLoading()
            FlagGetWs = False
            Me.Button_option.Enabled = False
            Me.Button_language.Enabled = False
            Me.Button_search.Enabled = False
            Me.Box_searchsymbol.Enabled = False
            Me.TextBox_search.Enabled = False
            Me.Button_reset.Enabled = False
            Me.Button_first.Enabled = False
            Me.Button_previous.Enabled = False
            Me.Button_next.Enabled = False
            Me.Button_last.Enabled = False
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Button_language stays disabled here because this path serves the generated tabs. The reset
    ''' and paging buttons are not re-enabled in this handler.
    ''' </summary>
    Private Sub ws_tab_ReturnValueCompleted(ByVal sender As Object, ByVal e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws_tab.ReturnValueCompleted
        Try

            Button_option.Enabled = True
            Button_language.Enabled = False
            Me.Button_search.Enabled = True
            Me.Box_searchsymbol.Enabled = True
            Me.TextBox_search.Enabled = True
            Dim strValue As String
            strValue = UnCompressData(e.Result)
            ' If bgWorker2 is still busy with an earlier reply, this reply is not processed.
            If bgWorker2.IsBusy <> True Then
                ' Start the asynchronous operation.
                bgWorker2.RunWorkerAsync(strValue)
            End If
            If CanUseInsightNews Then
                Dim strTabsymbol As String = oTopicNews.obj.strFiltersymbol
                strTabsymbol = strTabsymbol.Trim.ToUpper
                ' The right menu is reloaded only when the filter symbol differs from the last one
                ' used, or when bLoadAction is False.
                If strStockInsightSymbol <> strTabsymbol OrElse bLoadAction = False Then
                    ' Centres the progress bar over pnlLoading, shifted 10 pixels left. For
                    ' example, a width of 400 and a bar of 100 give 200 - 50 - 10 = 140.
                    pnlProgressBar.Location = New Point(pnlLoading.Width / 2 - pnlProgressBar.Width / 2 - 10, pnlProgressBar.Top)
                    pnlProgressBar.Visible = True
                    Call LoadRightMenu()
                End If
            Else

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' Runs even if decoding fails, so the tool panel never stays hidden after a request.
            PanelTop.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' DoWork runs on a pool thread, so in practice the fill is marshalled to the UI thread. Invoke
    ''' blocks this worker until AsignNewsToListNewTab returns, which means RunWorkerCompleted only
    ''' fires after the list is filled.
    ''' </summary>
    Private Sub bgWorker2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker2.DoWork
        Try
            If Me.InvokeRequired Then
                Invoke(New SetListViewNewTabhandler(AddressOf AsignNewsToListNewTab), New Object() {e.Argument})
            Else
                Call AsignNewsToListNewTab(e.Argument)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the list is filled. An empty Topic restores the "Keyword" placeholder that
    ''' CheckSearch strips. If PageActive is Nothing, the highlight call throws and the error is
    ''' logged.
    ''' </summary>
    Private Sub bgWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker2.RunWorkerCompleted
        Try
            CheckPageBotton()
            If PanelTop.Visible = False Then PanelTop.Visible = True
            If Topic = "" Then
                TextBox_search.Text = "Keyword"
            Else
                TextBox_search.Text = Topic
            End If
            SetHighlightNewsRow(PageActive.ListView)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString() & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub


End Class
