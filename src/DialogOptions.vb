''' <summary>
''' The news options: source, sector and category filters, date range and multimedia, and the
''' stock and sector highlight colours. The control loads the stored settings into it before
''' ShowDialog (Button_Option_Click); OK writes them back to RefNews and reloads page 1, Cancel
''' leaves RefNews as it was.
''' </summary>
Public Class DialogOptions

    Public RefNews As wcNews

    ''' <summary>
    ''' False leaves only the fourth page (date and multimedia) usable, as on a topic tab; True
    ''' makes every page usable.
    ''' </summary>
    Public Sub EnableTabPageOption(ByVal bEnable As Boolean)
        Try
            For i As Integer = 0 To TabControl_option.TabPages.Count - 1
                If i <> 3 Then
                    TabControl_option.TabPages(i).Enabled = bEnable
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

#Region "Date"
    Private Sub RadioButton_date_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_date_Today.CheckedChanged, RadioButton_date_between.CheckedChanged, RadioButton_date_previous.CheckedChanged
        Try
            ' Only the radio button being checked acts; the one being cleared raises this too.
            If CType(sender, RadioButton).Checked AndAlso RefNews IsNot Nothing Then
                RefNews.CheckingTypeDate()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
#End Region

#Region "Source, sector, category"
    ''' <summary>
    ''' A tree can be ticked only while its "customize" radio button is checked.
    ''' </summary>
    Private Sub RadioButton_source_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_all.CheckedChanged, RadioButton_source_customize.CheckedChanged
        Try
            TreeView_source_Customize.Enabled = RadioButton_source_customize.Checked
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Sub RadioButton_sector_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_sector_all.CheckedChanged, RadioButton_sector_customize.CheckedChanged
        Try
            TreeView_sector_th.Enabled = RadioButton_sector_customize.Checked
            TreeView_sector_eng.Enabled = RadioButton_sector_customize.Checked
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Sub RadioButton_category_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_category_all.CheckedChanged, RadioButton_category_customize.CheckedChanged
        Try
            TreeView_category_th.Enabled = RadioButton_category_customize.Checked
            TreeView_category_eng.Enabled = RadioButton_category_customize.Checked
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ticking a group ticks (or clears) its codes. Checks made by code (Action Unknown) are left
    ''' alone, so loading the stored setting checks exactly the stored nodes.
    ''' </summary>
    Private Sub TreeView_group_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_sector_th.AfterCheck, TreeView_sector_eng.AfterCheck, TreeView_category_th.AfterCheck, TreeView_category_eng.AfterCheck
        Try
            If e.Action = TreeViewAction.Unknown Then Exit Sub
            For Each oNode As TreeNode In e.Node.Nodes
                oNode.Checked = e.Node.Checked
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The ticked codes of a tree as "'a','b'"; group nodes (nodes with children) are not codes.
    ''' </summary>
    Private Function GetCheckedCode(ByVal oNodes As TreeNodeCollection) As String
        Dim strCode As String = ""
        Dim strChild As String
        For Each oNode As TreeNode In oNodes
            If oNode.Nodes.Count > 0 Then
                strChild = GetCheckedCode(oNode.Nodes)
                If strChild <> "" Then
                    strCode &= IIf(strCode = "", "", ",") & strChild
                End If
            ElseIf oNode.Checked Then
                strCode &= IIf(strCode = "", "", ",") & "'" & oNode.Name & "'"
            End If
        Next
        Return strCode
    End Function
#End Region

#Region "Highlight"
    Private Sub TextBoxstock_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxstock.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                RefNews.AddHighlightSymbol(TextBoxstock.Text.Trim.ToUpper)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Sub Button_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_add.Click
        Try
            RefNews.AddHighlightSymbol(TextBoxstock.Text.Trim.ToUpper)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Sub Button_remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_remove.Click
        Try
            For Each oItem As ListViewItem In ListView_stock.SelectedItems
                RefNews.TempHashStock.Remove(oItem.Text)
                ListView_stock.Items.Remove(oItem)
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ticking a sector asks for its colour and keeps it in TempHashSector; clearing the tick, or
    ''' cancelling the colour, drops it. Checks made by code (Action Unknown) are ignored.
    ''' </summary>
    Private Sub TreeView_highlight_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView_highlight_th.AfterCheck, TreeView_highlight_eng.AfterCheck
        Dim strCode As String
        Try
            If e.Action = TreeViewAction.Unknown Then Exit Sub
            strCode = e.Node.Name
            If e.Node.Checked Then
                If RefNews.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    RefNews.TempHashSector(strCode) = RefNews.ColorDialog1.Color
                    e.Node.ForeColor = RefNews.ColorDialog1.Color
                Else
                    e.Node.Checked = False
                End If
            Else
                RefNews.TempHashSector.Remove(strCode)
                e.Node.ForeColor = RefNews.FontColor
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Function ToHtmlColor(ByVal oColor As Color) As String
        Return "#" & oColor.R.ToString("X2") & oColor.G.ToString("X2") & oColor.B.ToString("X2")
    End Function
#End Region

#Region "OK / Cancel"
    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Dim oSectorTree As TreeView
        Dim oCategoryTree As TreeView
        Dim strStock As String
        Dim strSector As String
        Try
            ' The trees of the language in use are the ones shown (see Button_Option_Click).
            If RefNews.Language = Language.Thai Then
                oSectorTree = TreeView_sector_th
                oCategoryTree = TreeView_category_th
            Else
                oSectorTree = TreeView_sector_eng
                oCategoryTree = TreeView_category_eng
            End If

            If RadioButton_all.Checked Then
                RefNews.Source = ""
            Else
                RefNews.Source = GetCheckedCode(TreeView_source_Customize.Nodes)
            End If
            If RadioButton_sector_all.Checked Then
                RefNews.Sector = ""
            Else
                RefNews.Sector = GetCheckedCode(oSectorTree.Nodes)
            End If
            If RadioButton_category_all.Checked Then
                RefNews.Category = ""
            Else
                RefNews.Category = GetCheckedCode(oCategoryTree.Nodes)
            End If
            ' The node objects remember the new lists, so the next opening picks the right "all"
            ' or "customize" radio button; both language trees show the same ticks.
            RefNews.oSource.CheckStartValueProperty(TreeView_source_Customize, RefNews.Source)
            RefNews.oSector.CheckStartValueProperty(TreeView_sector_th, RefNews.Sector)
            RefNews.oSector.CheckStartValueProperty(TreeView_sector_eng, RefNews.Sector)
            RefNews.oCategory.CheckStartValueProperty(TreeView_category_th, RefNews.Category)
            RefNews.oCategory.CheckStartValueProperty(TreeView_category_eng, RefNews.Category)

            ' Highlights as "CODE,#RRGGBB;CODE,#RRGGBB", stocks in the order of the list.
            strStock = ""
            For Each oItem As ListViewItem In ListView_stock.Items
                If RefNews.TempHashStock.Contains(oItem.Text) Then
                    strStock &= IIf(strStock = "", "", ";") & oItem.Text & "," & ToHtmlColor(CType(RefNews.TempHashStock(oItem.Text), Color))
                End If
            Next
            strSector = ""
            For Each strKey As String In RefNews.TempHashSector.Keys
                strSector &= IIf(strSector = "", "", ";") & strKey & "," & ToHtmlColor(CType(RefNews.TempHashSector(strKey), Color))
            Next
            RefNews.HighLightStock = strStock
            RefNews.HighLightSector = strSector
            RefNews.HashStock = CType(RefNews.TempHashStock.Clone(), Hashtable)
            RefNews.HashSector = CType(RefNews.TempHashSector.Clone(), Hashtable)
            RefNews.CheckBoxHighlight = CheckBox_highlight.Checked

            RefNews.CheckWhereDate()
            RefNews.CheckRadioMultiMeDia()

            ' Reload page 1 of the list in view.
            RefNews.CurrentPage = 1
            RefNews.oTopicNews.SetValueStrTemp()
            If RefNews.PageActive IsNot Nothing AndAlso RefNews.bNewTabActive Then
                RefNews.CreateListView(RefNews.PageActive)
            Else
                RefNews.GetNewsSQL(RefNews.oTopicNews.GetStrtemp())
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The highlight box is read by the lists while they fill, so closing without OK puts back
    ''' the stored setting.
    ''' </summary>
    Private Sub DialogOptions_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso RefNews IsNot Nothing Then
                CheckBox_highlight.Checked = RefNews.CheckBoxHighlight
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
#End Region

End Class
