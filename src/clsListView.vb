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
    ''' Appends a row (the control's own ListViewMakeRow); the news type follows the shown subitems.
    ''' </summary>
    Public Sub ListViewMakeRow(ByVal strNewsType As String, ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal strTag As String, ByVal ParamArray subitem_titles() As String)
        RefMain.ListViewMakeRow(lvw, image_index, item_title, strTag, subitem_titles.Concat({strNewsType}).ToArray())
    End Sub

    ''' <summary>
    ''' Inserts a live row at the top (the control's own ListViewDataIn), adds its news type and
    ''' keeps at most strMaxRow rows.
    ''' </summary>
    Public Function ListViewDataIn(ByVal strNewsType As String, ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal strSubItem As String, ByVal strMaxRow As String, ByVal strTag As String) As ListViewItem
        Dim lvi As ListViewItem = RefMain.ListViewDataIn(lvw, image_index, item_title, strSubItem, strTag)
        Try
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
