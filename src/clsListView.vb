''' <summary>
''' Builds the rows of the news lists. A row's Text is its key, its Tag the ";"-joined symbol,
''' source and extra fields, SubItems(1) the line shown and SubItems(2) the news type.
''' </summary>
Public Class clsListView
    Public RefMain As wcNews

    Public Sub ListViewMakeColumnHeaders(ByVal lvw As ListView, ByVal strText1 As String, ByVal eAlign1 As HorizontalAlignment, ByVal intWidth1 As Integer, ByVal strText2 As String, ByVal eAlign2 As HorizontalAlignment, ByVal intWidth2 As Integer)
        Try
            lvw.Columns.Clear()
            lvw.Columns.Add(strText1, intWidth1, eAlign1)
            lvw.Columns.Add(strText2, intWidth2, eAlign2)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a row; the news type follows the shown subitems.
    ''' </summary>
    Public Function ListViewMakeRow(ByVal strNewsType As String, ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal strTag As String, ByVal ParamArray subitem_titles() As String) As ListViewItem
        Dim lvi As ListViewItem = Nothing
        Try
            lvi = lvw.Items.Add(item_title, image_index)
            lvi.Tag = strTag
            For Each strSubItem As String In subitem_titles
                lvi.SubItems.Add(strSubItem)
            Next
            lvi.SubItems.Add(strNewsType)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
        Return lvi
    End Function

    ''' <summary>
    ''' Inserts a live row at the top and keeps at most strMaxRow rows.
    ''' </summary>
    Public Function ListViewDataIn(ByVal strNewsType As String, ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal strSubItem As String, ByVal strMaxRow As String, ByVal strTag As String) As ListViewItem
        Dim lvi As ListViewItem = Nothing
        Try
            lvi = lvw.Items.Insert(0, item_title, image_index)
            lvi.Tag = strTag
            lvi.SubItems.Add(strSubItem)
            lvi.SubItems.Add(strNewsType)
            While lvw.Items.Count > Val(strMaxRow) AndAlso lvw.Items.Count > 1
                lvw.Items.RemoveAt(lvw.Items.Count - 1)
            End While
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
        Return lvi
    End Function

    Public Sub ListViewMakeForeColor(ByVal lvw As ListView, ByVal intIndex As Integer, ByVal oColor As Color)
        Try
            If intIndex >= 0 AndAlso intIndex < lvw.Items.Count Then
                lvw.Items(intIndex).ForeColor = oColor
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
End Class
