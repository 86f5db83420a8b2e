Imports System.Xml

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Public delegates give the signatures of the events this control raises to its host,
    ''' including item double-clicks, load status, error reports, RSS actions and mouse-up on the
    ''' list.
    ''' </summary>
    Public Delegate Sub ItemDoubleClickEventHandler(ByVal strKey As String, ByVal strSource As String, ByVal bPopup As Boolean, ByVal strSymbol As String, ByVal strSign As String, ByVal strTicker As String, ByVal strCode As String)
    Public Delegate Sub ItemDoubleClickBCSEventHandler(ByVal strKey As String, ByVal oTag As Object)
    Public Delegate Sub saveMsgBCSEventHandler(ByVal oReadMsg As clsNewsIDList)
    Public Delegate Sub ItemChangedEventHandler()
    Public Delegate Sub SendErrorMsgEventHandler(ByVal strMethodName As String, ByVal strErrorMsg As String)
    Public Delegate Sub LoadCompleteEventHandler(ByVal strSymbol As String, ByVal strStatus As String)
    Public Delegate Sub SendSourceNameEventHandler(ByVal strSourceName As String)
    Public Delegate Sub StartGetWsEventHandler(ByVal strSymbol As String, ByVal strStatus As String)
    Public Delegate Sub OpenWithEventHandler(ByVal strSymbol As String)
    Public Delegate Sub OpenPopupNewsInsightEventHandler(ByVal strUrl As String)
    Public Delegate Sub OpenBackNewsInsightEventHandler(ByVal strUrl As String)
    Public Delegate Sub ShowDetailInTitleBarEventHandler(ByVal bShow As Boolean)
    Public Delegate Sub UnRegisSpacebarEventHandler()
    Public Delegate Sub RegisSpacebarEventHandler()
    Public Delegate Sub MouseUpOnListViewEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub OpenNewWindowWithUrlEventHandler(ByVal strUrl As String, ByVal strUrlContext As String)
    Public Delegate Sub SaveIntervalRSSEventHandler(ByVal strInterval As String)
    Public Delegate Sub OpenRSSEventHandler(ByVal strLink As String)
    ''' <summary>
    ''' These delegates carry no access modifier, which in a Visual Basic class makes them Public as
    ''' well.
    ''' </summary>
    Delegate Sub ResizeNewsHandler()
    Delegate Sub SetListViewhandler(ByVal strTemp As String)
    Delegate Sub SetListViewNewTabhandler(ByVal strTemp As String)
    ''' <summary>
    ''' Takes the item nodes of a parsed RSS document, which is why System.Xml is imported.
    ''' </summary>
    Delegate Sub SetValueToListProcess(ByVal rssItems As XmlNodeList)
    Delegate Sub InitializeTradeLineOrderHandler(ByVal oListOfMsg As List(Of NewsBarTradeLineItem))

    ''' <summary>
    ''' Mouse-up on the news list or a topic tab's list: hands the click on to the host.
    ''' </summary>
    Private Sub ListView_news_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView_news.MouseUp
        Try
            ' Any exception thrown by a host handler is caught below and reported, so it never
            ' reaches the list view's mouse handling.
            RaiseEvent MouseUpOnListView(sender, e)
        Catch ex As Exception
            ' The report is labelled with the declaring type and the method signature, joined by
            ' ", ".
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mono leaves the page that becomes selected hidden when the selected page is removed (as
    ''' LoadControl does in order log mode); Windows Forms shows it.
    ''' </summary>
    Private Sub TabControl1_ControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs) Handles TabControl1.ControlRemoved
        ' SelectedTab is Nothing once the last page has been removed, so the check avoids a null
        ' reference. On Windows Forms the page is already visible and the assignment changes
        ' nothing.
        If TabControl1.SelectedTab IsNot Nothing Then CType(TabControl1.SelectedTab, Control).Visible = True
    End Sub

    ''' <summary>
    ''' The RSS and columnist tabs start their work the first time they are selected.
    ''' </summary>
    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles TabControl1.Selected
        Try
            ' LoadedRSS acts as a once-only guard, so if InitialRSS leaves it False, every later
            ' selection of the tab runs InitialRSS again.
            If e.TabPage Is RSSFeeds AndAlso Not LoadedRSS Then
                InitialRSS()
            ElseIf e.TabPage Is tpColumnist AndAlso oNewsColumnist Is Nothing Then
                ' Selecting the tab again repeats the fetch for as long as oNewsColumnist is still
                ' Nothing.
                GetWebServiceColumnist()
            End If
        Catch ex As Exception
            ' A failure in either first-time load is reported, and the tab stays selected.
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub
End Class
