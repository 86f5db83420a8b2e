''' <summary>
''' Manage RSS dialog: the feeds of the tree as rows group / title / URL. Add, Remove and Remove
''' All raise the events the control acts on, and keep ListView1 in step with the tree.
''' </summary>
Public Class frmRSSSetting
    ''' <summary>
    ''' Handlers run before the row is added, so an exception from one leaves ListView1 unchanged.
    ''' </summary>
    Public Event AddNewRSS(ByVal group As String, ByVal title As String, ByVal url As String)
    Public Event RemoveRSS(ByVal group As String, ByVal title As String)
    Public Event RemoveAll()

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Unlike the title and URL, the group text is used untrimmed.
            Dim strGroup As String = ComboBox2.Text
            Dim strTitle As String = txtTitle.Text.Trim
            Dim strUrl As String = txtURL.Text.Trim
            If strGroup = "" OrElse strTitle = "" OrElse strUrl = "" Then
                MsgBox("Please select a group and enter the title and the URL.", vbExclamation, "Manage RSS")
                Exit Sub
            End If
            ' Only the group and title columns are compared, not the URL. With ("Tech", "Daily")
            ' present, a second ("Tech", "Daily") is refused, but ("Tech", "Weekly") is added even
            ' with the same URL.
            For Each oRow As ListViewItem In ListView1.Items
                If oRow.Text = strGroup AndAlso oRow.SubItems(1).Text = strTitle Then
                    MsgBox(strTitle & " is already in " & strGroup & ".", vbExclamation, "Manage RSS")
                    Exit Sub
                End If
            Next
            RaiseEvent AddNewRSS(strGroup, strTitle, strUrl)
            ' Row layout: the item text is the group, SubItems(1) is the title and SubItems(2) is
            ' the URL. SubItems(0) is the item itself, which is why the title is added second.
            Dim oItem As ListViewItem = ListView1.Items.Add(strGroup)
            oItem.Name = strGroup
            oItem.SubItems.Add(strTitle).Name = strTitle
            oItem.SubItems.Add(strUrl).Name = strUrl
            txtTitle.Text = ""
            txtURL.Text = ""
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            ' Only the first selected row is removed, and unlike Remove All there is no
            ' confirmation.
            If ListView1.SelectedItems.Count > 0 Then
                Dim oItem As ListViewItem = ListView1.SelectedItems.Item(0)
                ' Only the group and title are passed, the same pair that the duplicate check in
                ' btnAdd_Click treats as unique.
                RaiseEvent RemoveRSS(oItem.Text, oItem.SubItems(1).Text)
                ListView1.Items.Remove(oItem)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        Try
            ' With an empty list there is no prompt and no event.
            If ListView1.Items.Count > 0 Then
                If MsgBox("Do you want to remove all RSS?", vbQuestion + vbYesNo, "Confirm !") = MsgBoxResult.Yes Then
                    ' The event is raised before Clear, so a handler exception skips the Clear and
                    ' the rows stay.
                    RaiseEvent RemoveAll()
                    ListView1.Items.Clear()
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
