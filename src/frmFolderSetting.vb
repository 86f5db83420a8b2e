''' <summary>
''' Manage Group dialog: the groups of the tree in ListView1 and ComboBox1. Add takes the name in
''' the text box, Remove the group chosen in ComboBox1 (or picked in the list); both raise the
''' event the control acts on and keep the two lists in step.
''' </summary>
Public Class frmFolderSetting
    ''' <summary>
    ''' Handlers run synchronously before the lists change, so if one throws, the Catch reports it
    ''' and the new name reaches neither list.
    ''' </summary>
    Public Event AddGroup(ByVal group As String)
    Public Event RemoveGroup(ByVal group As String)

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Trimming makes a name of only spaces empty, so it is refused like a blank box.
            Dim strGroup As String = txtGroup.Text.Trim
            If strGroup = "" Then
                MsgBox("Please enter the group name.", vbExclamation, "Manage Group")
                Exit Sub
            End If
            ' ListView key lookup ignores case, so with "News" present, "news" is refused as a
            ' duplicate.
            If ListView1.Items.ContainsKey(strGroup) Then
                MsgBox("Group " & strGroup & " already exists.", vbExclamation, "Manage Group")
                Exit Sub
            End If
            RaiseEvent AddGroup(strGroup)
            ' Setting Name makes the group text the item key, which the duplicate check and
            ' RemoveByKey in btnRemove_Click look up.
            ListView1.Items.Add(strGroup).Name = strGroup
            ComboBox1.Items.Add(strGroup)
            txtGroup.Text = ""
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            ' An empty combo text means nothing is chosen, and the click does nothing without a
            ' prompt.
            Dim strGroup As String = ComboBox1.Text
            If strGroup = "" Then
                Exit Sub
            End If
            If MsgBox("Do you want to remove Group " & strGroup & "?", vbQuestion + vbYesNo, "Confirm !") = MsgBoxResult.Yes Then
                RaiseEvent RemoveGroup(strGroup)
                ' The row is found by the key set in btnAdd_Click, which is the group name.
                ListView1.Items.RemoveByKey(strGroup)
                ComboBox1.Items.Remove(strGroup)
                ' Clearing the selection leaves the combo text empty, so a second Remove click
                ' stops at the empty check.
                ComboBox1.SelectedIndex = -1
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Selecting the same name in ComboBox1 lets Remove act on the row picked in the
                ' list.
                ComboBox1.SelectedItem = ListView1.SelectedItems.Item(0).Text
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
