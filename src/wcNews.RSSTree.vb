Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds a group as a root node of the RSS tree, once per name. Name and text are the group.
    ''' </summary>
    Public Sub AddGroup(ByVal group As String)
        Try
            If group Is Nothing OrElse group = "" Then
                Exit Sub
            End If
            ' The group string is both key and text, so the key check keeps a group that is listed
            ' in strGroup and again by its feeds to a single root node.
            If TreeViewRSS.Nodes.ContainsKey(group) = False Then
                Dim oNode As TreeNode = TreeViewRSS.Nodes.Add(group, group)
                oNode.ContextMenuStrip = ContextMenuGroup
            End If
        Catch ex As Exception
            ' Any failure is reported with this type and method name and is not rethrown, so
            ' callers such as InitialRSS carry on.
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the RSS tab the first time it is selected: the feed reader, the refresh interval,
    ''' and the saved groups (strGroup, "g1;g2") and feeds (strRSS, "group,title;url|...").
    ''' </summary>
    Private Sub InitialRSS()
        Try
            ' The reader is given the tree, the list and the feed menu and fills them itself. Its
            ' events are wired before the timer starts, so results from the first refresh reach
            ' the handlers here.
            oRSS = New clsRSS(TreeViewRSS, ListViewRSS, ContextMenuStrip1)
            oRSS.oProxy = MyProxyRSS
            AddHandler oRSS.AddItemRSSToListView, AddressOf oRSS_AddItemRSSToListView
            AddHandler oRSS.SendLoging, AddressOf oRSS_SendLoging
            AddHandler oRSS.SetNumberNotReaded, AddressOf oRSS_SetNumberNotReaded
            AddHandler oRSS.SetValueToListviewCallBack, AddressOf oRSS_SetValueToListviewCallBack

            Panel1.Enabled = True

            ' Interval choices "count-unit", unit Second or Minute; the saved one, else the first.
            ToolStripComboBox1.Items.Clear()
            For Each strInterval As String In strIntervalList.Split(";"c)
                If strInterval.Trim <> "" Then
                    ToolStripComboBox1.Items.Add(strInterval.Trim)
                End If
            Next
            If strInterValRSS <> "" AndAlso ToolStripComboBox1.Items.Contains(strInterValRSS) Then
                ToolStripComboBox1.SelectedItem = strInterValRSS
            ElseIf ToolStripComboBox1.Items.Count > 0 Then
                ToolStripComboBox1.SelectedIndex = 0
            End If
            If ToolStripComboBox1.Text <> "" Then
                ' Example: "5-Minute" splits into "5" and "Minute", giving an interval of 300000
                ' ms, and "30-Second" gives 30000. Any other unit leaves the timer stopped. A
                ' count that is not a number makes CInt throw, and the catch then skips the
                ' groups, the feeds and LoadedRSS.
                Dim arrInterval As String() = ToolStripComboBox1.Text.Split("-"c)
                If arrInterval.Length > 1 Then
                    If arrInterval(1).ToUpper = "MINUTE" Then
                        oRSS.oTimerRSS.Interval = 60000 * CInt(arrInterval(0))
                        oRSS.oTimerRSS.Start()
                    ElseIf arrInterval(1).ToUpper = "SECOND" Then
                        oRSS.oTimerRSS.Interval = 1000 * CInt(arrInterval(0))
                        oRSS.oTimerRSS.Start()
                    End If
                End If
            End If

            ' Saved groups are added first and in saved order, so groups with no feeds still
            ' appear.
            For Each strName As String In strGroup.Split(";"c)
                If strName <> "" Then
                    AddGroup(strName)
                End If
            Next
            ' Only the first comma and the first following semicolon split an entry. Example:
            ' "G,T;U;V" gives group "G", title "T" and url "U;V". Because both index checks use >
            ' 0, an entry with an empty group, an empty title, or no separator at all is skipped.
            For Each strFeed As String In strRSS.Split("|"c)
                Dim intComma As Integer = strFeed.IndexOf(",")
                If intComma > 0 Then
                    Dim strGroupName As String = strFeed.Substring(0, intComma)
                    Dim strTitleUrl As String = strFeed.Substring(intComma + 1)
                    Dim intSemicolon As Integer = strTitleUrl.IndexOf(";")
                    If intSemicolon > 0 Then
                        ' The group is added before its feed, so the parent exists even when
                        ' strGroup does not list it.
                        AddGroup(strGroupName)
                        oRSS.AddNode(strGroupName, strTitleUrl.Substring(0, intSemicolon), strTitleUrl.Substring(intSemicolon + 1))
                    End If
                End If
            Next
            TreeViewRSS.ExpandAll()

            ' This is reached only if every earlier step succeeded. An exception leaves LoadedRSS
            ' False.
            LoadedRSS = True
            SetTextNumbetNotReaded()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a feed lists the items fetched for it; a group node leaves the list empty.
    ''' </summary>
    Private Sub TreeViewRSS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewRSS.AfterSelect
        Try
            ' The list is cleared first, so the previous feed's items never stay on screen. A feed
            ' whose tag has no fetched details yet also shows an empty list.
            ListViewRSS.Items.Clear()
            If oRSS IsNot Nothing AndAlso e.Node IsNot Nothing AndAlso e.Node.Tag IsNot Nothing Then
                If oRSS.DetailRSS.ContainsKey(e.Node.Tag) Then
                    oRSS.SetValueToListView(oRSS.DetailRSS.Item(e.Node.Tag), e.Node)
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A right click on a feed node makes it the target of the feed context menu.
    ''' </summary>
    Private Sub TreeViewRSS_NodeRightClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewRSS.NodeMouseClick
        Try
            ' NodeMouseClick fires for every button. Only right clicks on child (feed) nodes
            ' update the Tag. A right click on a group leaves the previously targeted feed in
            ' place.
            If e.Button = MouseButtons.Right AndAlso e.Node.Parent IsNot Nothing Then
                ContextMenuStrip1.Tag = e.Node
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
