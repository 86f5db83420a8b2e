''' <summary>
''' Keeps what one kind of option tree (source, sector, category or sector highlight) has checked,
''' and checks its nodes from a stored list. A list is quoted codes joined by "," or ";", for
''' example "'S1','S2'" or "'S1';'S2'"; plain "S1,S2" is read the same way.
''' </summary>
Public Class clsNode

    ''' <summary>
    ''' Source code to source name, filled from NewsOptions by clsAddSourceToTreeView. Shared, so
    ''' every clsNode (and the source tree) sees the same names.
    ''' </summary>
    Public Shared dictSourceName As New Dictionary(Of String, String)

    ' The codes last loaded with CheckStartValueProperty.
    Private arrCode As New List(Of String)

    ''' <summary>
    ''' The name of a source, or the code itself when the source is unknown.
    ''' </summary>
    Public Function CheckSource(ByVal strCode As String) As String
        Dim strName As String = strCode
        Try
            If strCode IsNot Nothing AndAlso dictSourceName.ContainsKey(strCode.Trim) Then
                strName = dictSourceName(strCode.Trim)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
        Return strName
    End Function

    ''' <summary>
    ''' Forgets the checked codes and returns "", the value of "nothing chosen".
    ''' </summary>
    Public Function ClearArr() As String
        Try
            arrCode.Clear()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' True when the list last loaded with CheckStartValueProperty holds no code, so the "all"
    ''' radio button applies.
    ''' </summary>
    Public Function CheckAllRadioButton() As Boolean
        Return arrCode.Count = 0
    End Function

    ''' <summary>
    ''' Checks exactly the nodes whose Name is in strValue, at any level, unchecks all others and
    ''' remembers the list.
    ''' </summary>
    Public Sub CheckStartValueProperty(ByVal oTree As TreeView, ByVal strValue As String)
        Try
            arrCode = SplitCode(strValue)
            If oTree IsNot Nothing Then
                CheckNodes(oTree.Nodes)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the source tree with the sources listed in strSource ("'a','b'" or "a,b"), or with
    ''' every known source when strSource is empty. Checks follow the list last loaded.
    ''' </summary>
    Public Sub CheckShowTreeviewSource(ByVal oTree As TreeView, ByVal strSource As String)
        Dim arrShow As List(Of String)
        Dim oNode As TreeNode
        Try
            arrShow = SplitCode(strSource)
            oTree.Nodes.Clear()
            For Each strCode As String In dictSourceName.Keys
                If arrShow.Count = 0 OrElse arrShow.Contains(strCode) Then
                    oNode = oTree.Nodes.Add(strCode, dictSourceName(strCode))
                    oNode.Checked = arrCode.Contains(strCode)
                End If
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    Private Sub CheckNodes(ByVal oNodes As TreeNodeCollection)
        For Each oNode As TreeNode In oNodes
            oNode.Checked = arrCode.Contains(oNode.Name)
            If oNode.Nodes.Count > 0 Then
                CheckNodes(oNode.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' "'a','b'", "'a';'b'" or "a,b" to the codes a and b; empty parts are dropped.
    ''' </summary>
    Private Function SplitCode(ByVal strValue As String) As List(Of String)
        Dim arrResult As New List(Of String)
        Dim strCode As String
        If strValue Is Nothing Then Return arrResult
        For Each strItem As String In strValue.Split(New Char() {","c, ";"c})
            strCode = strItem.Trim.Trim("'"c).Trim
            If strCode <> "" AndAlso Not arrResult.Contains(strCode) Then
                arrResult.Add(strCode)
            End If
        Next
        Return arrResult
    End Function
End Class
