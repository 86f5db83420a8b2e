Imports System.Xml
Imports System.Collections.Generic
Imports OnlineAsset.Libraries.WebService.clsProcessStringData
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl
    Private WithEvents TimerSetRSSNumber As Timer
    Private Sub tsSettingRSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSettingRSS.Click
        Try
            Dim oTreeNode As TreeNode
            Dim oItem As ListViewItem
            Dim oSubTreeNode As TreeNode
            If frmSetting Is Nothing Then
                frmSetting = New frmRSSSetting
            End If
            frmSetting.ListView1.Items.Clear()
            For Each oTreeNode In TreeViewRSS.Nodes
                For Each oSubTreeNode In oTreeNode.Nodes
                    oItem = frmSetting.ListView1.Items.Add(oTreeNode.Name)
                    oItem.Name = oTreeNode.Name
                    oItem.SubItems.Add(oSubTreeNode.Name).Name = oSubTreeNode.Name
                    oItem.SubItems.Add(oSubTreeNode.Tag).Name = oSubTreeNode.Tag
                Next
            Next
            Dim strFolderSelect As String = ""
            If frmSetting.ComboBox2.Items.Count > 0 Then
                strFolderSelect = frmSetting.ComboBox2.Text
            End If
            frmSetting.ComboBox2.Items.Clear()
            Dim oMainTreeNode As TreeNode
            For Each oMainTreeNode In TreeViewRSS.Nodes
                frmSetting.ComboBox2.Items.Add(oMainTreeNode.Name)
            Next
            If strFolderSelect <> "" Then
                If frmSetting.ComboBox2.Items.Contains(strFolderSelect) Then
                    frmSetting.ComboBox2.Text = strFolderSelect
                End If
            End If
            frmSetting.ShowDialog()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Public Function GetRSS() As String
        Dim strListRSS As String = ""
        Try
            For Each oMainTreeNode As TreeNode In TreeViewRSS.Nodes
                For Each oSubTreeNode As TreeNode In oMainTreeNode.Nodes
                    strListRSS = strListRSS & oSubTreeNode.Parent.Name & "," & oSubTreeNode.Name & ";" & oSubTreeNode.Tag & "|"
                Next
            Next
            If strListRSS <> "" Then
                strListRSS = strListRSS.Substring(0, strListRSS.Length - 1)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return strListRSS
    End Function
    Public Function GetGroupRSS() As String
        Dim strListRSS As String = ""
        Try
            For Each oMainTreeNode As TreeNode In TreeViewRSS.Nodes
                strListRSS = strListRSS & oMainTreeNode.Name & ";"
            Next
            If strListRSS <> "" Then
                strListRSS = strListRSS.Substring(0, strListRSS.Length - 1)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return strListRSS
    End Function
    Private Sub ToolStripManageGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripManageGroup.Click
        Try
            If frmSettingGroup Is Nothing Then
                frmSettingGroup = New frmFolderSetting
                For Each oMainTreeNode As TreeNode In TreeViewRSS.Nodes
                    frmSettingGroup.ComboBox1.Items.Add(oMainTreeNode.Name)
                    Dim oItem As ListViewItem = frmSettingGroup.ListView1.Items.Add(oMainTreeNode.Name)
                    oItem.Name = oMainTreeNode.Name
                Next
            End If
            frmSettingGroup.ShowDialog()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub ListViewRSS_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewRSS.DoubleClick
        Try
            If ListOfReadedRSS.Contains(ListViewRSS.SelectedItems.Item(0).SubItems(1).Text) = False Then
                ListOfReadedRSS.Add(ListViewRSS.SelectedItems.Item(0).SubItems(1).Text)
                ListViewRSS.SelectedItems.Item(0).ImageIndex = 10
                SetTextNumbetNotReaded()
            End If
            RaiseEvent OpenRSS(ListViewRSS.SelectedItems.Item(0).Tag)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub ListViewRSS_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListViewRSS.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If ListViewRSS.SelectedItems.Count > 0 Then
                If ListOfReadedRSS.Contains(ListViewRSS.SelectedItems.Item(0).SubItems(1).Text) = False Then
                    ListOfReadedRSS.Add(ListViewRSS.SelectedItems.Item(0).SubItems(1).Text)
                    ListViewRSS.SelectedItems.Item(0).ImageIndex = 10
                    SetTextNumbetNotReaded()
                End If
                RaiseEvent OpenRSS(ListViewRSS.SelectedItems.Item(0).Tag)
            End If
        End If
    End Sub
    Private Sub frmSettingGroup_AddGroup(ByVal group As String) Handles frmSettingGroup.AddGroup
        Try
            AddGroup(group)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub frmSettingGroup_RemoveGroup(ByVal group As String) Handles frmSettingGroup.RemoveGroup
        Try
            If TreeViewRSS.Nodes.ContainsKey(group) Then
                Dim oRootTreeNode As TreeNode = TreeViewRSS.Nodes.Item(group)
                For Each oRSSNode As TreeNode In oRootTreeNode.Nodes
                    If oRSSNode.Tag IsNot Nothing Then
                        If oRSS.DetailRSS.ContainsKey(oRSSNode.Tag) = True Then
                            oRSS.DetailRSS.Remove(oRSSNode.Tag)
                        End If
                    End If
                Next
                TreeViewRSS.Nodes.RemoveByKey(group)
                SetTextNumbetNotReaded()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Try
            If LoadedRSS = True Then
                strInterValRSS = ToolStripComboBox1.Text
                RaiseEvent SaveIntervalRSS(strInterValRSS)
                If oRSS IsNot Nothing Then
                    oRSS.oTimerRSS.Stop()
                    Dim arrInterval As String() = strInterValRSS.Split("-"c)
                    If arrInterval(1).ToUpper = "MINUTE" Then
                        oRSS.oTimerRSS.Interval = 60000 * CInt(arrInterval(0))
                    ElseIf arrInterval(1).ToUpper = "SECOND" Then
                        oRSS.oTimerRSS.Interval = 1000 * CInt(arrInterval(0))
                    End If
                    oRSS.oTimerRSS.Start()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Public Function GetRevieveReaded() As String
        Dim ReadedString As String = ""
        Try
            If ListOfReadedRSS.Count > 0 Then
                ReadedString = String.Join(";", ListOfReadedRSS.ToArray)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        Return ReadedString
    End Function
    Private Sub TimerSetRSSNumber_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSetRSSNumber.Tick
        Try
            If doTimerSetRSSNumber = False Then
                doTimerSetRSSNumber = True
                TimerSetRSSNumber.Stop()
                If Me.ParentForm Is Nothing Then
                    doTimerSetRSSNumber = False
                    Exit Sub
                End If
                Dim TotalRSSNotReaded As Integer = 0
                For Each oMainTreeNode As TreeNode In TreeViewRSS.Nodes
                    For Each oSubTreeNode As TreeNode In oMainTreeNode.Nodes
                        Try
                            Dim TotalNotReaded As Integer = 0
                            Dim Title As String = ""
                            Dim pubDate As String = ""
                            If oRSS.DetailRSS.ContainsKey(oSubTreeNode.Tag) Then
                                Dim oNodeLirt As XmlNodeList = oRSS.DetailRSS.Item(oSubTreeNode.Tag)
                                If oNodeLirt IsNot Nothing Then
                                    For iItem As Integer = 0 To oNodeLirt.Count - 1
                                        Try
                                            Dim oNode As XmlNode = oNodeLirt.Item(iItem).SelectSingleNode("title")
                                            If oNode IsNot Nothing Then
                                                Title = oNode.InnerText
                                            Else
                                                Title = ""
                                            End If
                                            oNode = oNodeLirt.Item(iItem).SelectSingleNode("pubDate")
                                            If oNode IsNot Nothing Then
                                                pubDate = oNode.InnerText
                                            Else
                                                pubDate = ""
                                            End If
                                            If Title = "" AndAlso pubDate = "" Then
                                                If oNodeLirt.Item(iItem).HasChildNodes Then
                                                    For iChild As Integer = 0 To oNodeLirt.Item(iItem).ChildNodes.Count - 1
                                                        If oNodeLirt.Item(iItem).ChildNodes.Item(iChild).LocalName = "title" Then
                                                            Title = oNodeLirt.Item(iItem).ChildNodes.Item(iChild).InnerText
                                                        ElseIf oNodeLirt.Item(iItem).ChildNodes.Item(iChild).LocalName = "updated" Then
                                                            pubDate = oNodeLirt.Item(iItem).ChildNodes.Item(iChild).InnerText
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            pubDate = oRSS.ChangeDateFormat(pubDate)
                                            If ListOfReadedRSS.Contains(pubDate & " - " & Title) = False Then
                                                TotalNotReaded += 1
                                                TotalRSSNotReaded += 1
                                            End If
                                        Catch ex1 As Exception
                                        End Try
                                    Next
                                End If
                            End If
                            oSubTreeNode.Text = oSubTreeNode.Name & " (" & TotalNotReaded & ")"
                        Catch ex As Exception
                            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
                            doTimerSetRSSNumber = False
                            Exit Sub
                        End Try
                    Next
                    RSSFeeds.Text = RSSFeeds.Name & " (" & TotalRSSNotReaded & ")"
                Next
                doTimerSetRSSNumber = False
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Public Sub SetTextNumbetNotReaded()
        Try
            If Me.Visible = True Then
                If TimerSetRSSNumber Is Nothing Then
                    TimerSetRSSNumber = New Timer
                    TimerSetRSSNumber.Interval = 1000
                    TimerSetRSSNumber.Enabled = True
                End If
                TimerSetRSSNumber.Start()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub AddItemRssFeedToListViewProcess(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
        Try
            If ListOfReadedRSS.Contains(pubDate & " - " & Title) Then
                Dim subItemText As String = ""
                If IsDate(pubDate) Then
                    subItemText = CDate(pubDate).ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    subItemText = pubDate
                End If
                Dim oItem As ListViewItem = ListViewRSS.Items.Add(subItemText, 10)
                oItem.Tag = link
                oItem.Name = Title
                oItem.SubItems.Add(pubDate & " - " & Title)
            Else
                Dim subItemText As String = ""
                If IsDate(pubDate) Then
                    subItemText = CDate(pubDate).ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    subItemText = pubDate
                End If
                Dim oItem As ListViewItem = ListViewRSS.Items.Add(subItemText, 9)
                oItem.Tag = link
                oItem.Name = Title
                oItem.SubItems.Add(pubDate & " - " & Title)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub AddItemRssFeedToListView(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New AddItemRssFeedToListViewHandler(AddressOf AddItemRssFeedToListViewProcess), New Object() {pubDate, Title, link})
            Else
                AddItemRssFeedToListViewProcess(pubDate, Title, link)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub oRSS_AddItemRSSToListView(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
        Try
            AddItemRssFeedToListView(pubDate, Title, link)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub oRSS_SendLoging(ByVal strLoging As String)
        DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, Nothing, "RSS Feed - " & strLoging)
    End Sub
    Private Sub oRSS_SetNumberNotReaded()
        SetTextNumbetNotReaded()
    End Sub
    Private Sub ContextMenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Try
            Select Case e.ClickedItem.Name.ToUpper
                Case "UPDATERSS"
                    If ContextMenuStrip1.Tag IsNot Nothing AndAlso ContextMenuStrip1.Tag.GetType Is GetType(TreeNode) Then
                        Dim oTreeNode As TreeNode = ContextMenuStrip1.Tag
                        oRSS.UpdateRSS(oTreeNode)
                        Exit Sub
                    End If
                Case "REMOVERSS"
                    If ContextMenuStrip1.Tag IsNot Nothing AndAlso ContextMenuStrip1.Tag.GetType Is GetType(TreeNode) Then
                        Dim oTreeNode As TreeNode = ContextMenuStrip1.Tag
                        If MsgBox("Do you want to remove " & oTreeNode.Name & "?", vbQuestion + vbYesNo, "Confirm !") = MsgBoxResult.Yes Then
                            If TreeViewRSS.Nodes.ContainsKey(oTreeNode.Parent.Name) Then
                                TreeViewRSS.Nodes.Item(oTreeNode.Parent.Name).Nodes.RemoveByKey(oTreeNode.Name)
                                If oRSS.DetailRSS.ContainsKey(oTreeNode.Tag) Then
                                    oRSS.DetailRSS.Remove(oTreeNode.Tag)
                                    SetTextNumbetNotReaded()
                                End If
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub ContextMenuGroup_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuGroup.ItemClicked
        Try
            Select Case e.ClickedItem.Name.ToUpper.Trim
                Case "UPDATEALLRSS"
                    If ContextMenuGroup.Tag IsNot Nothing AndAlso ContextMenuGroup.Tag.GetType Is GetType(TreeNode) Then
                        Dim oTreeNode As TreeNode = ContextMenuGroup.Tag
                        For Each oRSSNode As TreeNode In oTreeNode.Nodes
                            oRSS.UpdateRSS(oRSSNode)
                        Next
                        Exit Sub
                    End If
                Case "REMOVERSSGROUP"
                    Dim oTreeNode As TreeNode = ContextMenuGroup.Tag
                    If MsgBox("Do you want to remove Group " & oTreeNode.Name & "?", vbQuestion + vbYesNo, "Confirm !") = MsgBoxResult.Yes Then
                        If TreeViewRSS.Nodes.ContainsKey(oTreeNode.Name) Then
                            For Each oRSSNode As TreeNode In oTreeNode.Nodes.Cast(Of TreeNode).ToList()
                                TreeViewRSS.Nodes.Item(oTreeNode.Name).Nodes.RemoveByKey(oRSSNode.Name)
                                If oRSS.DetailRSS.ContainsKey(oRSSNode.Tag) Then
                                    oRSS.DetailRSS.Remove(oRSSNode.Tag)
                                End If
                            Next
                            TreeViewRSS.Nodes.RemoveByKey(oTreeNode.Name)
                            SetTextNumbetNotReaded()
                        End If
                    End If
            End Select
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub frmSetting_AddNewRSS(ByVal group As String, ByVal title As String, ByVal url As String) Handles frmSetting.AddNewRSS
        Try
            If oRSS IsNot Nothing Then
                oRSS.AddNode(group, title, url)
                SetTextNumbetNotReaded()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub frmSetting_RemoveRSS(ByVal group As String, ByVal title As String) Handles frmSetting.RemoveRSS
        Try
            If TreeViewRSS.Nodes.ContainsKey(group) Then
                Dim oTreeNode As TreeNode = TreeViewRSS.Nodes.Item(group).Nodes.Item(title)
                TreeViewRSS.Nodes.Item(group).Nodes.RemoveByKey(title)
                If oRSS.DetailRSS.ContainsKey(oTreeNode.Tag) Then
                    oRSS.DetailRSS.Remove(oTreeNode.Tag)
                    SetTextNumbetNotReaded()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
    Private Sub frmSetting_RemoveAll() Handles frmSetting.RemoveAll
        Try
            For Each MainTreeNode As TreeNode In TreeViewRSS.Nodes
                MainTreeNode.Nodes.Clear()
                oRSS.DetailRSS.Clear()
            Next
            SetTextNumbetNotReaded()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
