Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Globalization
Imports System.ComponentModel

''' <summary>
''' Fetches the RSS and Atom feeds shown in the control's RSS tree. Each feed node carries its
''' URL in Tag; the items read from it are kept in DetailRSS under that URL. A fetch runs on a
''' background worker and its result is handled back on the UI thread.
''' </summary>
Public Class clsRSS
    ''' <summary>
    ''' Nothing leaves the requests on the default proxy.
    ''' </summary>
    Public oProxy As System.Net.WebProxy
    ''' <summary>
    ''' Feed URL to the list of its item (RSS) or entry (Atom) elements.
    ''' </summary>
    Public DetailRSS As New Dictionary(Of String, XmlNodeList)
    ''' <summary>
    ''' Refresh timer. The control sets its interval and starts it; each tick fetches every feed again.
    ''' </summary>
    Public WithEvents oTimerRSS As New System.Windows.Forms.Timer
    Public Event AddItemRSSToListView(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
    Public Event SendLoging(ByVal strLoging As String)
    Public Event SetNumberNotReaded()
    Public Event SetValueToListviewCallBack(ByVal rssItems As XmlNodeList)

    Private TreeViewRSS As TreeView
    Private ListViewRSS As ListView
    Private ContextMenuRSS As ContextMenuStrip

    Public Sub New(ByVal oTreeView As TreeView, ByVal oListView As ListView, ByVal oContextMenu As ContextMenuStrip)
        TreeViewRSS = oTreeView
        ListViewRSS = oListView
        ContextMenuRSS = oContextMenu
    End Sub

    ''' <summary>
    ''' Adds a feed node under its group node, then fetches the feed. The group must already be in
    ''' the tree, and a title already in the group is not added again.
    ''' </summary>
    Public Sub AddNode(ByVal strGroup As String, ByVal strTitle As String, ByVal strUrl As String)
        Try
            If TreeViewRSS.Nodes.ContainsKey(strGroup) = False Then
                RaiseEvent SendLoging("Group " & strGroup & " not found for " & strTitle)
                Exit Sub
            End If
            Dim oGroupNode As TreeNode = TreeViewRSS.Nodes.Item(strGroup)
            If oGroupNode.Nodes.ContainsKey(strTitle) Then
                Exit Sub
            End If
            Dim oNode As TreeNode = oGroupNode.Nodes.Add(strTitle, strTitle)
            oNode.Tag = strUrl
            oNode.ContextMenuStrip = ContextMenuRSS
            GetRSS(strUrl)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the feed of the node again.
    ''' </summary>
    Public Sub UpdateRSS(ByVal oNode As TreeNode)
        Try
            If oNode IsNot Nothing AndAlso oNode.Tag IsNot Nothing Then
                GetRSS(CStr(oNode.Tag))
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills ListViewRSS with the items of a feed, one AddItemRSSToListView per item. The date is
    ''' passed through ChangeDateFormat, so "date - title" is the same text the unread count uses.
    ''' </summary>
    Public Sub SetValueToListView(ByVal rssItems As XmlNodeList, ByVal oNode As TreeNode)
        Try
            ListViewRSS.BeginUpdate()
            Try
                ListViewRSS.Items.Clear()
                If rssItems IsNot Nothing Then
                    For Each oItem As XmlNode In rssItems
                        Dim strTitle As String = ""
                        Dim strPubDate As String = ""
                        Dim strLink As String = ""
                        GetItemDetail(oItem, strTitle, strPubDate, strLink)
                        RaiseEvent AddItemRSSToListView(ChangeDateFormat(strPubDate), strTitle, strLink)
                    Next
                End If
            Finally
                ListViewRSS.EndUpdate()
            End Try
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gives an RSS (RFC 822, e.g. "Tue, 10 Jun 2003 04:00:00 GMT") or Atom (ISO 8601, e.g.
    ''' "2003-06-10T04:00:00Z") date as local time "yyyy-MM-dd HH:mm:ss". Empty gives ""; a text
    ''' that is not a date comes back unchanged.
    ''' </summary>
    Public Function ChangeDateFormat(ByVal strDate As String) As String
        Dim strResult As String = strDate
        Try
            If strDate Is Nothing OrElse strDate.Trim = "" Then
                Return ""
            End If
            Dim dtoDate As DateTimeOffset
            If DateTimeOffset.TryParse(strDate.Trim, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, dtoDate) Then
                strResult = dtoDate.LocalDateTime.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            strResult = strDate
        End Try
        Return strResult
    End Function

    ''' <summary>
    ''' Title, date and link of an item. Title and date are read as the unread count reads them:
    ''' "title" and "pubDate" children, or for an Atom entry (namespaced, so those are not found)
    ''' the children named "title" and "updated". The link is the text of "link", or the href of an
    ''' Atom link (rel "alternate" or none).
    ''' </summary>
    Private Sub GetItemDetail(ByVal oItem As XmlNode, ByRef strTitle As String, ByRef strPubDate As String, ByRef strLink As String)
        Dim oNode As XmlNode = oItem.SelectSingleNode("title")
        If oNode IsNot Nothing Then
            strTitle = oNode.InnerText
        End If
        oNode = oItem.SelectSingleNode("pubDate")
        If oNode IsNot Nothing Then
            strPubDate = oNode.InnerText
        End If
        oNode = oItem.SelectSingleNode("link")
        If oNode IsNot Nothing Then
            strLink = oNode.InnerText.Trim
        End If
        If strTitle = "" AndAlso strPubDate = "" Then
            For Each oChild As XmlNode In oItem.ChildNodes
                If oChild.LocalName = "title" Then
                    strTitle = oChild.InnerText
                ElseIf oChild.LocalName = "updated" Then
                    strPubDate = oChild.InnerText
                End If
            Next
        End If
        If strLink = "" Then
            For Each oChild As XmlNode In oItem.ChildNodes
                If oChild.LocalName = "link" AndAlso oChild.Attributes IsNot Nothing Then
                    Dim oHref As XmlNode = oChild.Attributes.GetNamedItem("href")
                    Dim oRel As XmlNode = oChild.Attributes.GetNamedItem("rel")
                    If oHref IsNot Nothing AndAlso (oRel Is Nothing OrElse oRel.Value = "alternate") Then
                        strLink = oHref.Value.Trim
                        Exit For
                    ElseIf oHref IsNot Nothing AndAlso strLink = "" Then
                        strLink = oHref.Value.Trim
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts fetching one feed on a background worker.
    ''' </summary>
    Private Sub GetRSS(ByVal strUrl As String)
        If strUrl Is Nothing OrElse strUrl = "" Then
            Exit Sub
        End If
        Dim oWorker As New BackgroundWorker
        AddHandler oWorker.DoWork, AddressOf oWorker_DoWork
        AddHandler oWorker.RunWorkerCompleted, AddressOf oWorker_RunWorkerCompleted
        oWorker.RunWorkerAsync(New Object() {strUrl, oProxy})
    End Sub

    ''' <summary>
    ''' Background thread: downloads and parses the feed. Result is {url, items, error text}.
    ''' </summary>
    Private Sub oWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim arrArgument As Object() = e.Argument
        Dim strUrl As String = arrArgument(0)
        Dim oRequestProxy As WebProxy = arrArgument(1)
        Try
            Dim oRequest As HttpWebRequest = CType(WebRequest.Create(strUrl), HttpWebRequest)
            If oRequestProxy IsNot Nothing Then
                oRequest.Proxy = oRequestProxy
            End If
            Dim oDoc As New XmlDocument
            Using oResponse As WebResponse = oRequest.GetResponse()
                Using oStream As Stream = oResponse.GetResponseStream()
                    oDoc.Load(oStream)
                End Using
            End Using
            Dim oItems As XmlNodeList = oDoc.GetElementsByTagName("item")
            If oItems.Count = 0 Then
                oItems = oDoc.GetElementsByTagName("entry")
            End If
            e.Result = New Object() {strUrl, oItems, ""}
        Catch ex As Exception
            e.Result = New Object() {strUrl, Nothing, ex.Message}
        End Try
    End Sub

    ''' <summary>
    ''' UI thread: keeps the items of a fetched feed and tells the control; a failed feed is
    ''' reported and keeps the items it had.
    ''' </summary>
    Private Sub oWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Try
            CType(sender, BackgroundWorker).Dispose()
            Dim arrResult As Object() = e.Result
            Dim strUrl As String = arrResult(0)
            If arrResult(1) Is Nothing Then
                RaiseEvent SendLoging("Cannot get " & strUrl & " : " & arrResult(2))
                Exit Sub
            End If
            Dim oItems As XmlNodeList = arrResult(1)
            DetailRSS.Item(strUrl) = oItems
            RaiseEvent SetValueToListviewCallBack(oItems)
            RaiseEvent SetNumberNotReaded()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refresh: fetches every feed in the tree again.
    ''' </summary>
    Private Sub oTimerRSS_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oTimerRSS.Tick
        Try
            For Each oGroupNode As TreeNode In TreeViewRSS.Nodes
                For Each oNode As TreeNode In oGroupNode.Nodes
                    UpdateRSS(oNode)
                Next
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class

''' <summary>
''' Kept for the control's dictRssFeedProblems; feed problems are reported through SendLoging.
''' </summary>
Public Class RssFeedProblemItem
End Class
