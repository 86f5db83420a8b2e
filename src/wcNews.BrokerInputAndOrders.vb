' Handles the two list views of the news control: broadcast headlines in lvBCSNews and the trade
' line order log in lvTradeLineOrderLog. DataInBCS parses raw broadcast text and keeps only "NH"
' headlines whose cut-off field matches CustomerID. Each kept headline is put at the front of the
' shared oListOfMsgs and shown as a row, which can flash. Trade line orders arrive either as a
' bulk list or one at a time. A bulk list replaces oListOfMsgs, is sorted newest first and
' rebuilds the log; a single order gets its title from a status template and is added to the log.
' Pressing Enter on a row adds its ID to the read-message list, marks the row read and raises
' ItemDoubleClickBCS. Work that touches the controls is marshalled to the control's thread with
' Invoke, and every handler reports exceptions through DetectErrorMsg instead of rethrowing.
Imports System.Threading
Imports System.ComponentModel
Imports System.Reflection
Imports TorneRel.Libraries.BroadcastMsg
Imports TorneRel.Libraries.WebService

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

#Region "Declaration"
#End Region

#Region "Event"
#End Region

#Region "BCS"
    ''' <summary>
    ''' Runs only for Enter (character code 13) on a selected row with non-empty text. The ID is the
    ''' part of the row text before the first ";", so a row text of "B123;x;y" records "B123". A new
    ''' ID is stored in the read list and handed to the host through saveMsgBCS, and this method
    ''' does not write the file itself.
    ''' </summary>
    Private Sub lvBCSNews_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvBCSNews.KeyPress
        Try
            Dim strNewsID As String = ""
            Dim tmpNewsID As clsNewsID = Nothing
            If Asc(e.KeyChar) = 13 AndAlso lvBCSNews.SelectedItems.Count > 0 AndAlso Not lvBCSNews.SelectedItems(0).Text = "" Then
                strNewsID = lvBCSNews.SelectedItems(0).Text.Split(";")(0)
                If (Not strNewsID = "") Then
                    tmpNewsID = New clsNewsID
                    tmpNewsID.NewsID = strNewsID
                    ' Duplicate IDs are skipped, so pressing Enter again on a row already read
                    ' neither grows the list nor raises saveMsgBCS.
                    If (Not oListOfReadMsg.ListOfReadMsg.Any(Function(ByVal newsID As clsNewsID) newsID.NewsID = tmpNewsID.NewsID)) Then
                        oListOfReadMsg.ListOfReadMsg.Add(tmpNewsID)
                        ' The read list is capped at 1000 entries by dropping index 0, the oldest
                        ' addition. Adding a 1001st ID therefore removes the first one.
                        If oListOfReadMsg.ListOfReadMsg.Count > 1000 Then
                            oListOfReadMsg.ListOfReadMsg.RemoveAt(0)
                        End If
                        RaiseEvent saveMsgBCS(oListOfReadMsg)
                    End If
                End If
                ' Tag becomes the Integer 1, not the String "0" that DrawSubItem looks for, so the
                ' next repaint draws the other icon. Invalidating only that cell's bounds is what
                ' triggers that repaint.
                lvBCSNews.SelectedItems(0).SubItems.Item(0).Tag = 1
                lvBCSNews.Invalidate(lvBCSNews.SelectedItems(0).SubItems.Item(0).Bounds)
                RaiseEvent ItemDoubleClickBCS(lvBCSNews.SelectedItems(0).Text, lvBCSNews.SelectedItems(0).Tag)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the broadcast Enter handler, but for the trade line log. Duplicates are
    ''' checked with ChkOpenMsg, and the list is saved straight to strXMLPath instead of through an
    ''' event. It raises the same ItemDoubleClickBCS event, so the host gets the same row text and
    ''' Tag as for broadcast rows.
    ''' </summary>
    Private Sub lvTradeLineOrderLog_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lvTradeLineOrderLog.KeyPress
        Try
            Dim newsID As String = ""
            Dim tmpNewsID As clsNewsID = Nothing
            If Asc(e.KeyChar) = 13 AndAlso lvTradeLineOrderLog.SelectedItems.Count > 0 AndAlso lvTradeLineOrderLog.SelectedItems(0).Text <> "" Then
                newsID = lvTradeLineOrderLog.SelectedItems(0).Text.Split(";")(0)
                If newsID <> "" AndAlso Not oListOfReadMsg.ChkOpenMsg(newsID) Then
                    tmpNewsID = New clsNewsID
                    tmpNewsID.NewsID = newsID
                    oListOfReadMsg.ListOfReadMsg.Add(tmpNewsID)
                    ' The same 1000-entry cap applies, dropping the oldest entry before the save
                    ' so that the file never holds more than 1000 IDs.
                    If oListOfReadMsg.ListOfReadMsg.Count > 1000 Then oListOfReadMsg.ListOfReadMsg.RemoveAt(0)
                    oListOfReadMsg.Save(strXMLPath)
                End If
                lvTradeLineOrderLog.SelectedItems(0).SubItems.Item(0).Tag = 1
                lvTradeLineOrderLog.Invalidate(lvTradeLineOrderLog.SelectedItems(0).SubItems.Item(0).Bounds)
                RaiseEvent ItemDoubleClickBCS(lvTradeLineOrderLog.SelectedItems(0).Text, lvTradeLineOrderLog.SelectedItems(0).Tag)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub lvBCSNews_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvBCSNews.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Owner-draws every sub-item except the first, which keeps default drawing. The icon depends
    ''' on the first sub-item's Tag: Nothing or the String "0" draws image 11, and any other value
    ''' (such as the Integer 1 set on Enter) draws image 10.
    ''' </summary>
    Private Sub lvBCSNews_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvBCSNews.DrawSubItem
        If e.Item.SubItems.Item(0) IsNot e.SubItem Then
            e.DrawDefault = False
            e.DrawBackground()
            If Me.lvBCSNews.Focused = True AndAlso e.Item.Selected = True Then
                ' The highlight is painted only while the list has focus, so a selected row in an
                ' unfocused list shows just the default background.
                e.Graphics.FillRectangle(New System.Drawing.SolidBrush(Me.HighLightColor), e.SubItem.Bounds)
            End If
            If e.Item.SubItems(0).Tag Is Nothing OrElse (TypeOf e.Item.SubItems(0).Tag Is String AndAlso e.Item.SubItems(0).Tag.ToString = "0") Then
                e.Graphics.DrawImage(ImageList2.Images.Item(11), e.SubItem.Bounds.Location)
            Else
                e.Graphics.DrawImage(ImageList2.Images.Item(10), e.SubItem.Bounds.Location)
            End If
            ' The text is shifted right by the width of image 10 so it starts after the icon; this
            ' assumes both icons have the same width.
            e.Graphics.DrawString(e.SubItem.Text, e.SubItem.Font, New SolidBrush(e.SubItem.ForeColor), e.SubItem.Bounds.Location.X + ImageList2.Images(10).Width, e.SubItem.Bounds.Location.Y)
        Else : e.DrawDefault = True
        End If
    End Sub

#End Region

#Region "TradeLineOrder"
    ''' <summary>
    ''' Loading runs through a BackgroundWorker, but DoWork marshals straight back to the UI thread.
    ''' The worker therefore mainly frees the caller from the rebuild; the rebuild itself still runs
    ''' on the UI thread.
    ''' </summary>
    Public Sub InitializeTradeLineOrder(ByVal oTempListOfMsg As List(Of NewsBarTradeLineItem))
        Try
            Dim bgInitialize As New BackgroundWorker
            AddHandler bgInitialize.DoWork, AddressOf bgInitializeTradeLineOrder_DoWork
            AddHandler bgInitialize.RunWorkerCompleted, AddressOf bgInitializeTradeLineOrder_RunWorkerCompleted
            bgInitialize.RunWorkerAsync(oTempListOfMsg)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub bgInitializeTradeLineOrder_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim itemArgs As List(Of NewsBarTradeLineItem) = Nothing
        Try
            itemArgs = e.Argument
            If Me.InvokeRequired Then
                ' Invoke blocks the worker thread until the UI thread has finished the rebuild, so
                ' RunWorkerCompleted runs only after the list view is filled.
                Me.Invoke(New InitializeTradeLineOrderHandler(AddressOf InitializeTradeLineOrderProcess), itemArgs)
            Else : InitializeTradeLineOrderProcess(itemArgs)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the contents of oListOfMsgs with a copy of the given list, sorts it newest first
    ''' and redraws the log from it. Any headlines DataInBCS inserted earlier are dropped here.
    ''' </summary>
    Private Sub InitializeTradeLineOrderProcess(ByVal oTempListOfMsg As List(Of NewsBarTradeLineItem))
        Try
            oListOfMsgs.Clear()
            oListOfMsgs.AddRange(oTempListOfMsg.ToArray())
            oListOfMsgs.Sort(AddressOf SortNewsBcsByTimestampDesc)
            InitializeTradeLineOrderMessageProcess()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    Private Sub bgInitializeTradeLineOrder_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Try
            ' Each call to InitializeTradeLineOrder creates its own worker, and that worker is
            ' disposed here once it completes.
            DirectCast(sender, BackgroundWorker).Dispose()
            sender = Nothing
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Newest first: y's time is compared with x's. For example, 10:00 sorts before
    ''' 09:00 on the same day. Items whose timestamp does not parse sort before all dated ones.
    ''' </summary>
    Private Function SortNewsBcsByTimestampDesc(ByVal x As NewsBarTradeLineItem, ByVal y As NewsBarTradeLineItem) As Integer
        ' An unparseable timestamp leaves the value at Nothing, that is DateTime.MinValue, which
        ' the "= Nothing" tests below use as the marker for "no date".
        Dim tsX As DateTime = Nothing
        Dim tsY As DateTime = Nothing
        If IsDate(x.timestamp) Then
            tsX = DateTime.Parse(x.timestamp)
        Else
            tsX = Nothing
        End If
        If IsDate(y.timestamp) Then
            tsY = DateTime.Parse(y.timestamp)
        Else
            tsY = Nothing
        End If
        If tsX = Nothing AndAlso tsY <> Nothing Then
            Return -1
        End If

        If tsX <> Nothing AndAlso tsY = Nothing Then
            Return 1
        End If

        ' tsY is compared with tsX rather than the reverse, which gives the descending order. When
        ' both are MinValue the result is 0 and the raw strings decide.
        Dim comp As Integer = tsY.CompareTo(tsX)
        If comp <> 0 Then
            Return comp
        End If

        ' Equal times, or two undated items, fall back to a descending ordinal-culture string
        ' compare of the raw timestamp text, so undated items keep a stable relative order.
        Return y.timestamp.CompareTo(x.timestamp)
    End Function
    ''' <summary>
    ''' Clears the log and adds one row per item in the current (sorted) order, keyed
    ''' "TRADE_LINE_ORDER_&lt;id&gt;;" with the item kept in Tag. If no rows result, it adds a
    ''' single "No Information..." row with empty key text, which the Enter handler skips.
    ''' </summary>
    Private Sub InitializeTradeLineOrderMessageProcess()
        Try
            lvTradeLineOrderLog.SuspendLayout()
            lvTradeLineOrderLog.Items.Clear()
            For Each item As NewsBarTradeLineItem In oListOfMsgs
                ListViewMakeRowBCS(lvTradeLineOrderLog, item.img_idx, "TRADE_LINE_ORDER_" & item.id & ";", {item.title}).Tag = item
            Next
            If lvTradeLineOrderLog.Items.Count = 0 Then
                ListViewMakeRow(lvTradeLineOrderLog, -1, "", "No Information...", New String() {})
            End If
            ' Passing False to ResumeLayout defers the layout pass instead of forcing one
            ' immediately.
            lvTradeLineOrderLog.ResumeLayout(False)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the title from the template in dictTradeLineStatus for the item's status. For
    ''' example, a template "{$SIDE} {$SYMBOL}" with side "B" and symbol "XYZ" gives "BUY XYZ". Any
    ''' side other than "B", including Nothing, becomes "SELL". The item is changed in place and
    ''' also returned. If an exception is caught, the title keeps its previous value.
    ''' </summary>
    Public Function InitializeTradeLineOrderTitle(ByRef oitem As NewsBarTradeLineItem) As NewsBarTradeLineItem
        Dim strSide As String = ""
        Dim strTitle As String = ""
        Try
            If oitem.side = "B" Then
                strSide = "BUY"
            Else
                strSide = "SELL"
            End If
            If dictTradeLineStatus.ContainsKey(oitem.status) Then
                strTitle = dictTradeLineStatus(oitem.status).cmd
                strTitle = strTitle.Replace("{$SIDE}", strSide)
                strTitle = strTitle.Replace("{$SYMBOL}", oitem.symbol)
                ' A parseable timestamp is rewritten as day/month/year with 24-hour time.
                ' Otherwise the raw text is inserted unchanged.
                strTitle = strTitle.Replace("{$TIMESTAMP}", If(IsDate(oitem.timestamp), CDate(oitem.timestamp).ToString("dd/MM/yyyy HH:mm:ss"), oitem.timestamp))
            Else
                strTitle = "NOT FOUND MASTER DATA TRADE LINE ORDER STATUS !"
            End If
            oitem.title = strTitle
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
        Return oitem
    End Function

    ''' <summary>
    ''' The title is built on the caller's thread before marshalling, so only the list view insert
    ''' runs on the UI thread. Invoke waits for that insert to finish.
    ''' </summary>
    Public Sub AddTradeLineOrder(ByRef oitem As NewsBarTradeLineItem)
        Try
            InitializeTradeLineOrderTitle(oitem)
            If Me.InvokeRequired Then
                Me.Invoke(New AddTradeLineOrderHandler(AddressOf AddTradeLineOrderProcess), oitem)
            Else : AddTradeLineOrderProcess(oitem)
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Always inserts without an image (index -1). With flashing on, the row starts in m_BgColor,
    ''' and a System.Timers.Timer calls clsFlashActive.ActiveFlash every m_FlashInterval
    ''' milliseconds. The timer fires on a thread-pool thread, not the UI thread. Without flashing,
    ''' Tag is overwritten with the order item after the insert.
    ''' </summary>
    Private Sub AddTradeLineOrderProcess(ByVal oitem As NewsBarTradeLineItem)
        Dim iImageIndex As Integer = -1
        Dim uniqueName As String = ""
        Dim strTitle As String = ""
        Try
            uniqueName = ("TRADE_LINE_ORDER_" & oitem.id & ";")
            strTitle = oitem.title
            Dim liItem As ListViewItem = Nothing
            If m_Flash Then
                liItem = ListViewDataIn(lvTradeLineOrderLog, iImageIndex, uniqueName, strTitle, oitem)
                liItem.BackColor = m_BgColor
                Dim objFlash As New clsFlashActive(liItem, BgColor, FlashColor)
                Dim objTimer As New System.Timers.Timer
                AddHandler objTimer.Elapsed, AddressOf objFlash.ActiveFlash
                objTimer.Interval = m_FlashInterval
                objTimer.Enabled = True
            Else
                ListViewDataIn(lvTradeLineOrderLog, iImageIndex, uniqueName, strTitle, uniqueName).Tag = oitem
            End If
            lvTradeLineOrderLog.ResumeLayout(True)
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

#End Region

#Region "Broadcast"
    ''' <summary>
    ''' Empty text, and any parsed message type other than "NH", are ignored without error.
    ''' </summary>
    Public Sub DataInBCS(ByVal Text As String)
        Dim oMsg As New TorneRel.Libraries.BroadcastMsg.Message
        Try
            If Text = "" Then Exit Sub
            oMsg.DataInMsg(Text)
            If oMsg.MsgType = "NH" Then
                Dim oNewsID As String = ""
                Dim oNewsHeader As String = ""
                Dim oDateTimeNews As String = ""
                Dim oCutOffTime As String = ""
                Dim oListOfServiceCode As String = ""
                Dim oImportantFlag As String = ""
                Dim img_idx As Integer = -1
                Dim strLang As String = ""
                With oMsg
                    oNewsID = .GetValue(Message.NEWS_NH.LASTFOURDIGITNEWSID)
                    oNewsHeader = .GetValue(Message.NEWS_NH.NEWSHEADLINE)
                    ' The headline arrives escaped and is decoded before it is shown or stored.
                    oNewsHeader = Decode(oNewsHeader)
                    oImportantFlag = .GetValue(Message.NEWS_NH.IMPORTANT_FLAG)
                    oDateTimeNews = .GetValue(Message.NEWS_NH.DATETIME_NEWS)
                    strLang = .GetValue(Message.NEWS_NH.LANG)
                    oListOfServiceCode = .GetValue(Message.NEWS_NH.LIST_OF_SERVICE_CODE)
                    oCutOffTime = .GetValue(Message.NEWS_NH.CUT_OFF_TIME)
                    ' Characters at positions 3–4 of the cut-off field must equal CustomerID, or
                    ' the headline is dropped; for example, "abcd" compares "cd". A field shorter
                    ' than four characters throws, and the Catch reports it.
                    If oCutOffTime.Substring(2, 2) <> CustomerID Then Exit Sub
                    If oCutOffTime = "3098" Then
                        oCutOffTime = "0200"
                    End If
                    ' Important headlines get image 9 and raise AlertMessage at once, using the
                    ' service name looked up with the ";" separators removed from the code list.
                    If oImportantFlag = "Y" Then
                        img_idx = 9
                        RaiseEvent AlertMessage(oNewsID, ListOfService.Item(oListOfServiceCode.Replace(";", "")), oNewsHeader)
                    End If

                    lvBCSNews.SuspendLayout()

                    Dim oItem As New NewsBarTradeLineItem
                    Dim strService = oListOfServiceCode.Replace(";", "")
                    Dim strTimestamp As String = ""
                    strTimestamp = oDateTimeNews
                    ' A parseable time is normalised to the sortable form "yyyy-MM-dd HH:mm:ss",
                    ' so the newest-first comparer can order broadcast items by date.
                    If strTimestamp <> "" AndAlso IsDate(strTimestamp) Then
                        strTimestamp = CDate(strTimestamp).ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                    With oItem
                        .id = "B" & oNewsID
                        .title = oNewsHeader
                        .lang = strLang
                        .service_id = strService
                        .timestamp = strTimestamp
                        .img_idx = img_idx
                        .service_name = ListOfService(.service_id)
                    End With
                    ' Inserting at index 0 keeps oListOfMsgs newest first, the same order the sort
                    ' produces, without sorting again.
                    oListOfMsgs.Insert(0, oItem)
                    Dim liItem As ListViewItem = Nothing
                    If m_Flash Then
                        ' The row key is "B<id>;<datetime>;<lang>", so the Enter handler's split
                        ' on ";" yields "B<id>". The display text is the part of the date-time
                        ' after the first space, then the service name in brackets, then the
                        ' headline. For example, "<date> 10:15:00" shows as "10:15:00 [ service ]
                        ' headline". A date-time without a space throws here.
                        liItem = ListViewDataIn(lvBCSNews, img_idx, "B" & oNewsID & ";" & oDateTimeNews & ";" & strLang, oDateTimeNews.Split(" ")(1) & " [ " & ListOfService.Item(oListOfServiceCode.Replace(";", "")) & " ]" & " " & oNewsHeader, "B" & oNewsID)
                        liItem.BackColor = m_BgColor
                        Dim objTimer As New System.Timers.Timer
                        Dim objFlash As New clsFlashActive(liItem, BgColor, FlashColor)
                        AddHandler objTimer.Elapsed, AddressOf objFlash.ActiveFlash
                        objTimer.Interval = m_FlashInterval
                        objTimer.Enabled = True
                    Else
                        liItem = ListViewDataIn(lvBCSNews, img_idx, "B" & oNewsID & ";" & oDateTimeNews & ";" & strLang, oDateTimeNews.Split(" ")(1) & " [ " & ListOfService.Item(oListOfServiceCode.Replace(";", "")) & " ]" & " " & oNewsHeader, "B" & oNewsID)
                    End If
                    lvBCSNews.ResumeLayout(True)
                    ' AlertMinimum is raised for every accepted headline, important or not.
                    RaiseEvent AlertMinimum()
                End With
            End If
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        Finally
            ' The Finally also runs when the customer check exits early.
            oMsg = Nothing
        End Try
    End Sub
#End Region

#Region "Form"

    ''' <summary>
    ''' Any mouse press in the trade line log raises Activeted, before the list handles selection.
    ''' </summary>
    Private Sub lvTradeLineOrderLog_MouseDown(sender As Object, e As MouseEventArgs) Handles lvTradeLineOrderLog.MouseDown
        Try
            RaiseEvent Activeted()
        Catch ex As Exception
            DetectErrorMsg(MethodBase.GetCurrentMethod.DeclaringType.ToString & ", " & MethodBase.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

#End Region

    Public Delegate Sub AcceptAgreeMentEventHandler()
    Public Delegate Sub ActivetedEventHandler()
    Private Delegate Sub AddItemRssFeedToListViewHandler(ByVal pubDate As String, ByVal Title As String, ByVal link As String)
    ''' <summary>
    ''' Its signature matches AddTradeLineOrderProcess, so AddTradeLineOrder can pass it to Invoke
    ''' with the order item as the single argument.
    ''' </summary>
    Delegate Sub AddTradeLineOrderHandler(ByVal oitem As NewsBarTradeLineItem)
    Public Delegate Sub AlertMessageEventHandler(ByVal NewID As String, ByVal ServiceSymbol As String, ByVal Title As String)
    Public Delegate Sub AlertMinimumEventHandler()
    Delegate Sub DisableloadingEventHandler()
    Delegate Sub DisplayStockInsightChangeEventHandler()
    Public Delegate Sub DragEventHandler(ByVal Symbol As String, ByVal FontColor As Color)
    Delegate Sub EnableLoadingEventHandler()
    Private Delegate Sub GetWebServiceHandler()

    ''' <summary>
    ''' Turns escape tokens back into characters, one replacement after another on the result of the
    ''' previous one. For example, "A&amp;44B&amp;59" becomes "A,B;", and "&amp;nbsp;" becomes a
    ''' space.
    ''' </summary>
    Private Function DecodeBCS(ByVal Value As String) As String
        Dim dValue As String = ""
        dValue = Replace(Value, "&166", "|")
        dValue = Replace(dValue, "&59", ";")
        dValue = Replace(dValue, "&44", ",")
        dValue = Replace(dValue, "&39", "'")
        dValue = Replace(dValue, "&34", """")
        dValue = Replace(dValue, "&58", ":")
        dValue = Replace(dValue, "&35", "#")
        dValue = Replace(dValue, "&nbsp;", " ")
        Return dValue
    End Function

End Class
