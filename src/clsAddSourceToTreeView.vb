''' <summary>
''' Reads the options text the host gives through NewsOptions into the option dialog's trees, the
''' source names of clsNode and the control's dictAllNewsCategory.
''' Format: sections split by "|", each "NAME=entries", entries split by ";" and each entry
''' "code,Thai name,English name". NAME is SOURCE, SECTOR or CATEGORY. A SECTOR or CATEGORY code
''' may carry a group as "group/code". For example:
''' "SOURCE=SET,ตลาดหลักทรัพย์,SET|SECTOR=Finance/BANK,ธนาคาร,Banking|CATEGORY=6700,หุ้น,Stock"
''' </summary>
Public Class clsAddSourceToTreeView
    Public strOptions As String = ""
    Private RefNews As wcNews

    Public Sub New(ByVal oNews As wcNews)
        RefNews = oNews
    End Sub

    Public Sub Assign_Value_To_Variable()
        Dim strSections() As String
        Dim strEntries() As String
        Dim strFields() As String
        Dim strName, strBody, strCode, strGroup, strThai, strEng As String
        Dim intPos As Integer

        Try
            If RefNews.dictAllNewsCategory Is Nothing Then
                RefNews.dictAllNewsCategory = New Dictionary(Of String, String)
            End If

            clsNode.dictSourceName.Clear()
            RefNews.dictAllNewsCategory.Clear()
            With ModuleNews.frmOptionsNews
                .TreeView_source_Customize.Nodes.Clear()
                .TreeView_sector_th.Nodes.Clear()
                .TreeView_sector_eng.Nodes.Clear()
                .TreeView_category_th.Nodes.Clear()
                .TreeView_category_eng.Nodes.Clear()
                .TreeView_highlight_th.Nodes.Clear()
                .TreeView_highlight_eng.Nodes.Clear()
            End With

            If strOptions Is Nothing Then strOptions = ""
            strSections = Split(strOptions, "|")
            For Each strSection As String In strSections
                intPos = InStr(strSection, "=")
                If intPos = 0 Then Continue For
                strName = Left(strSection, intPos - 1).Trim.ToUpper
                strBody = Mid(strSection, intPos + 1)

                strEntries = Split(strBody, ";")
                For Each strEntry As String In strEntries
                    If strEntry.Trim = "" Then Continue For
                    strFields = Split(strEntry, ",")
                    strCode = strFields(0).Trim
                    strGroup = ""
                    intPos = InStr(strCode, "/")
                    If intPos > 0 Then
                        strGroup = Left(strCode, intPos - 1).Trim
                        strCode = Mid(strCode, intPos + 1).Trim
                    End If
                    If strCode = "" Then Continue For
                    ' A missing Thai name shows the code, a missing English name the Thai name.
                    strThai = strCode
                    If strFields.Length > 1 AndAlso strFields(1).Trim <> "" Then strThai = strFields(1).Trim
                    strEng = strThai
                    If strFields.Length > 2 AndAlso strFields(2).Trim <> "" Then strEng = strFields(2).Trim

                    Select Case strName
                        Case "SOURCE"
                            If Not clsNode.dictSourceName.ContainsKey(strCode) Then
                                clsNode.dictSourceName.Add(strCode, strEng)
                            End If
                        Case "SECTOR"
                            AddNode(ModuleNews.frmOptionsNews.TreeView_sector_th, strGroup, strCode, strThai)
                            AddNode(ModuleNews.frmOptionsNews.TreeView_sector_eng, strGroup, strCode, strEng)
                            ' The highlight trees are flat: SetHighlightSector finds a sector by
                            ' Nodes(code).
                            AddNode(ModuleNews.frmOptionsNews.TreeView_highlight_th, "", strCode, strThai)
                            AddNode(ModuleNews.frmOptionsNews.TreeView_highlight_eng, "", strCode, strEng)
                        Case "CATEGORY"
                            AddNode(ModuleNews.frmOptionsNews.TreeView_category_th, strGroup, strCode, strThai)
                            AddNode(ModuleNews.frmOptionsNews.TreeView_category_eng, strGroup, strCode, strEng)
                            If Not RefNews.dictAllNewsCategory.ContainsKey(strCode) Then
                                RefNews.dictAllNewsCategory.Add(strCode, strEng)
                            End If
                    End Select
                Next
            Next
            ' The source tree shows the sources NewsSource allows (all when it is empty).
            RefNews.oSource.CheckShowTreeviewSource(ModuleNews.frmOptionsNews.TreeView_source_Customize, RefNews.NewsSource)
            ' Groups are shown open, so ticked codes are seen without expanding them.
            With ModuleNews.frmOptionsNews
                .TreeView_sector_th.ExpandAll()
                .TreeView_sector_eng.ExpandAll()
                .TreeView_category_th.ExpandAll()
                .TreeView_category_eng.ExpandAll()
            End With

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a node named by its code, under the group node (created on first use) when a group is
    ''' given. A code already in that level is not added twice.
    ''' </summary>
    Private Sub AddNode(ByVal oTree As TreeView, ByVal strGroup As String, ByVal strCode As String, ByVal strText As String)
        Dim oNodes As TreeNodeCollection = oTree.Nodes
        If strGroup <> "" Then
            If Not oTree.Nodes.ContainsKey(strGroup) Then
                oTree.Nodes.Add(strGroup, strGroup)
            End If
            oNodes = oTree.Nodes(strGroup).Nodes
        End If
        If Not oNodes.ContainsKey(strCode) Then
            oNodes.Add(strCode, strText)
        End If
    End Sub
End Class
