' Loads broker announcements and trade line order logs into the news control and tracks which
' messages the user has opened. InitialBCS runs once. It restores the read list from BCSMsg.xml,
' fetches the server date and the service names, then calls GetWebServiceBrokerNews, which sends
' an asynchronous "066" request. ws_ReturnValueCompleted passes the reply string to bgWorker, and
' the worker calls back to the UI thread so LoadBrokerMessage can parse the reply into lvBCSNews
' and lvTradeLineOrderLog. FlagGetWs gates requests: it is cleared once a request is sent and set
' again when the reply is handled. Double clicks add the row's id to oListOfReadMsg and raise
' events.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.IO
Imports TorneRel.Libraries.WebService.wsRef
Imports TorneRel.Libraries.Compression.clsCompression
Imports System.ComponentModel
Imports TorneRel.Libraries.EncryptCharacter

Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' LoadedBCS is set in the Finally block, so the setup runs only once per control, even when
    ''' the first attempt fails partway.
    ''' </summary>
    Public Sub InitialBCS()
        Try

            If LoadedBCS Then Exit Sub


            Dim strServiceList As String = ""
            Dim arrService() As String = Nothing


            '/////////////////////////////////////////////////////////////////////////////////////'
            'Deserialize BCSConfig file from xml
            '/////////////////////////////////////////////////////////////////////////////////////'
            DeserializeBCSConfig()    '//


            '/////////////////////////////////////////////////////////////////////////////////////'
            'get server date time from web service
            '/////////////////////////////////////////////////////////////////////////////////////'
            m_CurrentDate = ws.ReturnValue(m_KeyAuth, "200", "")


            '/////////////////////////////////////////////////////////////////////////////////////'
            'Set Control color and Font    '//
            '/////////////////////////////////////////////////////////////////////////////////////'
            SetBgColor()            '//Base Color ธรรมดา
            SetFontSize()           '//FontSize
            SetFontColor()           '//FontColor

            '//Get All Service Broker Name   '//
            ListOfService = New Hashtable
            Try

                ' The "067" reply holds entries split by "|", each split by ";", mapping field 0
                ' to field 2. For example "S1;x;Research|S2;y;Alerts" maps S1 to Research and S2
                ' to Alerts. An entry with fewer than three fields throws into the empty Catch and
                ' keeps the entries added so far. A missing key later reads as Nothing and shows
                ' as an empty service name.
                strServiceList = ws.ReturnValue(m_KeyAuth, "067", "")

                If strServiceList <> "" Then
                    arrService = strServiceList.Split("|")
                    For i As Integer = 0 To arrService.Length - 1
                        ListOfService(arrService(i).Split(";")(0)) = arrService(i).Split(";")(2)
                    Next
                End If
            Catch ex As Exception

            End Try

            '/////////////////////////////////////////////////////////////////////////////////////'
            'Web service GetBrokerNews
            '/////////////////////////////////////////////////////////////////////////////////////'
            GetWebServiceBrokerNews()

            '/////////////////////////////////////////////////////////////////////////////////////'
            'Set ListView And Panel position when resize Control
            '/////////////////////////////////////////////////////////////////////////////////////'
            SetListViewSizeAndPosition()

            lvBCSNews.Focus()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")

        Finally
            LoadedBCS = True
        End Try

    End Sub

    ''' <summary>
    ''' Leaves oListOfReadMsg untouched when strXMLPath is empty. Every error is swallowed here, so
    ''' the caller carries on with whatever list is set.
    ''' </summary>
    Private Sub DeserializeBCSConfig()
        Try

            If strXMLPath = "" Then
                Exit Sub
            End If
            ' Dir with FileAttribute.Normal does not match folders, so this test also passes for
            ' an existing folder. CreateDirectory leaves an existing folder as it is.
            If Dir(strXMLPath, FileAttribute.Normal) = "" Then
                My.Computer.FileSystem.CreateDirectory(strXMLPath)
            End If

            '//Check FileExist
            If Dir(strXMLPath & "\BCSMsg.xml", FileAttribute.Normal) <> "" Then
                'Open stream file
                Dim mySerializer As XmlSerializer = New XmlSerializer(GetType(clsNewsIDList))

                Using myFileStream As StreamReader = New StreamReader(strXMLPath & "\BCSMsg.xml")
                    oListOfReadMsg = New clsNewsIDList

                    'Call Deserialize method and cast to the object type
                    ' The deserialized list replaces the one created above, which stays when the
                    ' file does not read.
                    oListOfReadMsg = CType(mySerializer.Deserialize(myFileStream), clsNewsIDList)

                    'close stream file
                End Using

            Else
                ' With no BCSMsg.xml, an empty list is created and passed to Save with the folder
                ' path.
                oListOfReadMsg = New clsNewsIDList
                oListOfReadMsg.Save(strXMLPath)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns without sending anything while FlagGetWs is False. The flag is cleared below after
    ''' each send and set again only by ws_ReturnValueCompleted, so at most one reply is awaited at
    ''' a time.
    ''' </summary>
    Private Sub GetWebServiceBrokerNews()
        Dim strAccounts As String = ""
        Dim sbAccounts As New StringBuilder
        Dim aid As String
        If FlagGetWs = False Then Exit Sub
        Try

            'get account from the list 
            If oListAccountId IsNot Nothing Then
                If oListAccountId.Count > 0 Then
                    For Each aid In oListAccountId
                        sbAccounts.Append(aid).Append(";")
                    Next
                End If
            End If

            strAccounts = sbAccounts.ToString.Trim
            If strAccounts <> "" Then
                ' This drops the trailing ";". Account ids "A1","A2" build "A1;A2;", which becomes
                ' "A1;A2". With no accounts, strAccounts stays empty.
                strAccounts = Trim(strAccounts.Substring(0, strAccounts.Length - 1))
            End If

            ' The reply arrives in ws_ReturnValueCompleted, not here. The payload is five
            ' "|"-separated fields; the Boolean is concatenated as "True" or "False".
            ws.ReturnValueAsync(m_KeyAuth, "066", CustomerID & "|" & strShowRecord & "|" & bIsSupportTradeLineOrder & "|" & strUserId & "|" & strAccounts)


        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        Finally
            ' ex...clear when you resend
            Me.lvBCSNews.Items.Clear()
            ' These steps also run when sending threw. The list is emptied and requests stay
            ' blocked until a completion event sets FlagGetWs again.
            FlagGetWs = False
            RaiseEvent StartGetWs("", "")
        End Try

    End Sub

    ''' <summary>
    ''' Handles every ReturnValueCompleted event of ws, including replies to "066" requests sent by
    ''' GetWebServiceBrokerNews.
    ''' </summary>
    Private Sub ws_ReturnValueCompleted(sender As Object, e As TorneRel.Libraries.WebService.wsRef.ReturnValueCompletedEventArgs) Handles ws.ReturnValueCompleted
        Try
            Dim strTemp As String = ""

            Try
                ' Reading e.Result throws when the asynchronous call failed. In that case the
                ' request is resent, up to 15 times in total, and the counter is not reset in this
                ' file. After a resend, execution falls through and runs the worker with an empty
                ' string, so the list is rebuilt with only the placeholder row.
                strTemp = e.Result

            Catch ex As Exception
                intGetWebServiceBrokerNewsNumber += 1

                If intGetWebServiceBrokerNewsNumber <= 15 Then
                    FlagGetWs = True
                    GetWebService()
                Else
                    ' Exit Sub still runs the Finally block, so requests are unblocked and
                    ' LoadComplete is raised even after the retries are spent.
                    Exit Sub
                End If

            End Try

            '//------------------------------------------------------------------------------------------------------------'
            '// No waiting time.
            '//------------------------------------------------------------------------------------------------------------'
            bgWorker.RunWorkerAsync(strTemp)
        Catch ex As Exception
            ' Also catches RunWorkerAsync throwing when bgWorker is still busy with an earlier
            ' reply. That reply is then dropped.
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        Finally
            ' Always unblocks the next request, whatever happened above.
            FlagGetWs = True
            RaiseEvent LoadComplete("", "")
        End Try
    End Sub

    ''' <summary>
    ''' DoWork runs on a background thread, so InvokeRequired is normally true. The parsing then
    ''' runs on the UI thread and the worker waits for it to finish.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetListViewhandler(AddressOf AsignDataToListView), e.Argument)
            Else
                AsignDataToListView(e.Argument)  '//Assign Data To ListView
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Public refresh entry. It moves the call onto the UI thread because GetWebServiceBrokerNews
    ''' clears lvBCSNews. It does nothing unless FlagGetWs is True.
    ''' </summary>
    Public Sub GetWebService()
        Try

            If Me.InvokeRequired Then
                Me.Invoke(New GetWebServiceHandler(AddressOf GetWebServiceBrokerNews))
            Else
                GetWebServiceBrokerNews()
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only lvBCSNews is counted, so trade line rows never stop the "No Information..."
    ''' placeholder. The placeholder goes through ListViewMakeRow, which gives it no read flag.
    ''' </summary>
    Public Sub AsignDataToListView(ByVal strTemp As String)
        Try
            Me.lvBCSNews.SuspendLayout()
            LoadBrokerMessage(strTemp)  '//Assign Data to Current News Listview
            If Me.lvBCSNews.Items.Count = 0 Then
                ListViewMakeRow(Me.lvBCSNews, -1, "", "No Information...")
            End If

            Me.lvBCSNews.ResumeLayout(True)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lvBCSNews from a reply of "|"-separated rows with ";"-separated fields. Blank rows
    ''' are skipped. Any exception ends the whole load and leaves the rows added so far.
    ''' </summary>
    Private Sub LoadBrokerMessage(ByVal strTemp As String)
        Dim myLVData() As String = Nothing
        Dim myLVData2() As String = Nothing
        Dim i, img_id As Integer
        Dim symbol As String = ""
        Dim name, status, price, side, vol, id, lang, trade_line_condition_id As String
        Dim service_id As String = ""
        Dim timestamp As String = ""
        Dim user_id As String = ""
        Dim broker_id As String = ""
        Dim account_id As String = ""
        lang = ""
        trade_line_condition_id = ""
        price = ""
        vol = ""
        status = ""
        id = ""
        side = ""
        name = ""
        Dim strDisplayTime As String
        Try

            Me.lvBCSNews.SuspendLayout()
            Me.lvBCSNews.Items.Clear()
            If Trim(strTemp) <> "" Then
                myLVData = Split(strTemp, "|")
                For i = 0 To UBound(myLVData)
                    If Trim(myLVData(i)) <> "" Then
                        myLVData2 = Split(myLVData(i), ";")

                        ' A row is an announcement when it has at most 7 fields, or at least 14
                        ' with field 7 empty. It reads fields 0 (id), 1 (encoded text), 2 (date),
                        ' 4, 5 (important flag) and 6 (service id). Otherwise a row with at least
                        ' 17 fields is a trade line order log (field 17, the account, may be
                        ' missing), and any other row is skipped.
                        If myLVData2.Length <= 7 OrElse (myLVData2.Length >= 14 AndAlso myLVData2(7).Trim = "") Then
                            img_id = -1
                            ' Only an exact "Y" marks a row as important and gives it image 9. Any
                            ' other value keeps -1, which means no image.
                            If myLVData2(5) = "Y" Then '//important
                                img_id = 9  '// Assign image ID from ImageList
                            End If
                            myLVData2(1) = DecodeBCS(myLVData2(1)) '// Decode news

                            strDisplayTime = ""
                            Try
                                ' Compares calendar days only, with times removed. A message one
                                ' day older than CurrentDate gives 1 and shows "dd/MM/yy HH:mm". A
                                ' same-day message gives 0 and shows only "HH:mm". If CurrentDate
                                ' does not parse, the Catch shows the time only. If field 2 does
                                ' not parse, that fallback throws too and ends the load.
                                Select Case DateDiff(DateInterval.Day, CDate(CDate(myLVData2(2)).ToString("yyyy-MM-dd")), CDate(CDate(CurrentDate).ToString("yyyy-MM-dd")))
                                    Case Is > 0
                                        strDisplayTime = CDate(myLVData2(2)).ToString("dd/MM/yy") & " " & CDate(myLVData2(2)).ToString("HH:mm")
                                    Case Else
                                        strDisplayTime = CDate(myLVData2(2)).ToString("HH:mm")
                                End Select
                            Catch ex As Exception
                                strDisplayTime = CDate(myLVData2(2)).ToString("HH:mm")
                            End Try
                            ' The item text "B<id>;yyyy/MM/dd;<field 4>" is the row key. Its part
                            ' before the first ";" is the id used for read tracking and by the
                            ' double-click handlers. The Tag holds the service name.
                            Me.ListViewMakeRowBCS(Me.lvBCSNews, img_id, "B" & myLVData2(0) & ";" & CDate(myLVData2(2)).ToString("yyyy/MM/dd") & ";" & myLVData2(4), strDisplayTime & " [ " & ListOfService(myLVData2(6)) & " ]" & " " & myLVData2(1)).Tag = (ListOfService(myLVData2(6)))
                            Dim item As New NewsBarTradeLineItem

                            name = strDisplayTime & " [ " & ListOfService(myLVData2(6)) & " ]" & " " & DecodeBCS(myLVData2(1))
                            id = "B" + myLVData2(0)
                            timestamp = myLVData2(2)
                            service_id = myLVData2(6)
                            With item
                                .id = id
                                .title = name
                                .lang = lang
                                .service_id = service_id
                                .timestamp = timestamp
                                .img_idx = img_id
                                .service_name = ListOfService(myLVData2(6))

                            End With
                            ' oListOfMsgs is only appended to in this method, never cleared.
                            oListOfMsgs.Add(item)
                        ElseIf myLVData2.Length >= 17 Then '/ trade line order log

                            ' Trade line rows read fields 7 to 16, plus field 17 when present.
                            ' Field 7 is the id and field 13 the timestamp.
                            Dim item As New NewsBarTradeLineItem
                            Dim log_img_id As Integer = -1
                            name = DecodeBCS(myLVData2(1))
                            id = myLVData2(7)
                            symbol = myLVData2(8)
                            side = myLVData2(9)
                            price = myLVData2(10)

                            vol = myLVData2(11)
                            status = myLVData2(12)
                            timestamp = myLVData2(13)
                            trade_line_condition_id = myLVData2(14)

                            user_id = myLVData2(15)
                            broker_id = myLVData2(16)
                            account_id = If(myLVData2.Length > 17, myLVData2(17), "")
                            With item
                                .title = name
                                .id = id
                                .symbol = symbol
                                .side = side
                                .price = price
                                .vol = vol
                                .status = status
                                .timestamp = timestamp
                                ' Converting the string to enumConditions needs a numeric text.
                                ' Any other value throws, which stops the remaining rows.
                                .trade_line_condition_id = CType(trade_line_condition_id, enumConditions)
                                .user_id = user_id
                                .broker_id = broker_id
                                .account_id = account_id
                            End With
                            ' This method does not clear lvTradeLineOrderLog. The key
                            ' "TRADE_LINE_ORDER_<id>;" gives the read-tracking id before its ";".
                            ' The Tag holds the whole parsed item, which the double click passes
                            ' on.
                            ListViewMakeRowBCS(lvTradeLineOrderLog, log_img_id, "TRADE_LINE_ORDER_" & id & ";", name).Tag = item

                        End If
                    End If
                Next
            End If
            ' Pairs with the SuspendLayout above. AsignDataToListView resumes its own suspension
            ' with a layout pass afterwards.
            Me.lvBCSNews.ResumeLayout(False)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")

        End Try
    End Sub


    ''' <summary>
    ''' Inserts at index 0, so each new row goes on top, unlike the Add calls of the two row
    ''' builders below. Returns Nothing if the insert threw.
    ''' </summary>
    Public Function ListViewDataIn(ByVal lvw As System.Windows.Forms.ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal subitem_titles As String, ByVal oitem As Object) As System.Windows.Forms.ListViewItem
        Dim lvi As System.Windows.Forms.ListViewItem = Nothing
        Try
            If image_index = -1 Then
                lvi = lvw.Items.Insert(0, item_title)
            Else
                lvi = lvw.Items.Insert(0, item_title, image_index)
            End If
            lvi.Tag = oitem

            lvi.SubItems.Add(subitem_titles)
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
        Return lvi
    End Function

    ''' <summary>
    ''' Appends the row and stores a read flag in SubItems(0).Tag: "1" when
    ''' oListOfReadMsg.ChkOpenMsg knows the id before the first ";", else "0". The flag is set
    ''' inside the loop, so a call with no subitems leaves it unset. Returns Nothing on failure, so
    ''' callers that set .Tag on the result throw into their own Catch.
    ''' </summary>
    Public Function ListViewMakeRowBCS(ByVal lvw As System.Windows.Forms.ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal ParamArray subitem_titles() As String) As System.Windows.Forms.ListViewItem
        Dim item_id As String = ""
        Dim lvi As System.Windows.Forms.ListViewItem = Nothing
        Dim seq As Integer
        Try
            item_id = item_title.Split(";")(0)

            lvi = lvw.Items.Add(item_title, image_index)

            For seq = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
                lvi.SubItems.Add(subitem_titles(seq))
                If oListOfReadMsg IsNot Nothing AndAlso oListOfReadMsg.ChkOpenMsg(item_id) Then
                    lvi.SubItems(0).Tag = "1"
                Else
                    lvi.SubItems(0).Tag = "0"
                End If

            Next

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
        Return lvi
    End Function

    ''' <summary>
    ''' Plain row builder that stores strSymbol as the Tag and sets no read flag.
    ''' </summary>
    Public Sub ListViewMakeRow(ByVal lvw As System.Windows.Forms.ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal strSymbol As String, ByVal ParamArray subitem_titles() As String)
        Dim seq As Integer
        Dim lvi As System.Windows.Forms.ListViewItem
        Try
            lvi = lvw.Items.Add(item_title, image_index)
            lvi.Tag = strSymbol
            For seq = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
                lvi.SubItems.Add(subitem_titles(seq))
            Next
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    '// Read Broker Message Assignment
    Public Sub SaveNewid(ByVal NewID As String)
        ' Marks only the first lvBCSNews row whose key matches NewID, using the Integer 1 where
        ' ListViewMakeRowBCS uses the String "1". It then appends the id without a duplicate check
        ' and passes the folder to Save.
        Try
            Dim xUUID As New clsNewsID
            xUUID.NewsID = NewID

            For Each lvi As ListViewItem In Me.lvBCSNews.Items
                If lvi.Text.Split(";")(0) = NewID Then
                    lvi.SubItems(0).Tag = 1
                    Exit For
                End If
            Next

            If oListOfReadMsg Is Nothing Then
                oListOfReadMsg = New clsNewsIDList
            End If

            oListOfReadMsg.ListOfReadMsg.Add(xUUID)
            oListOfReadMsg.Save(strXMLPath)

        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    ' Double Click
    Private Sub lvBCSNews_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBCSNews.DoubleClick
        Dim id As String
        Dim xUUID As clsNewsID
        Try
            ' SelectedItems(0) throws when nothing is selected. The Catch absorbs it.
            If lvBCSNews.SelectedItems(0).Text <> "" Then
                id = lvBCSNews.SelectedItems(0).Text.Split(";")(0)

                If id <> "" Then
                    xUUID = New clsNewsID
                    xUUID.NewsID = id

                    If oListOfReadMsg Is Nothing Then
                        oListOfReadMsg = New clsNewsIDList
                    End If

                    ' Each id is stored only once. Past 1000 entries the oldest, at index 0, is
                    ' removed. Nothing is saved here; the list is handed to saveMsgBCS handlers
                    ' instead.
                    If Not oListOfReadMsg.ListOfReadMsg.Any(Function(m) m.NewsID = xUUID.NewsID) Then
                        oListOfReadMsg.ListOfReadMsg.Add(xUUID)

                        If oListOfReadMsg.ListOfReadMsg.Count > 1000 Then
                            oListOfReadMsg.ListOfReadMsg.RemoveAt(0)
                        End If
                        RaiseEvent saveMsgBCS(oListOfReadMsg)
                    End If

                End If

                ' The row is flagged as read even when its id was already stored. Only that cell's
                ' bounds are invalidated, so only the changed flag is repainted.
                lvBCSNews.SelectedItems(0).SubItems(0).Tag = 1
                lvBCSNews.Invalidate(lvBCSNews.SelectedItems(0).SubItems(0).Bounds)

                ' Passes the row key and its Tag, which holds the service name for announcement
                ' rows.
                RaiseEvent ItemDoubleClickBCS(lvBCSNews.SelectedItems(0).Text, lvBCSNews.SelectedItems(0).Tag)
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub

    Private Sub lvTradeLineOrderLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTradeLineOrderLog.DoubleClick
        Dim id As String = ""
        Dim xUUID As clsNewsID = Nothing
        Try
            ' Raised before the selection is checked, so it fires even when the handler then
            ' fails.
            RaiseEvent Activeted()

            If lvTradeLineOrderLog.SelectedItems(0).Text <> "" Then
                id = lvTradeLineOrderLog.SelectedItems(0).Text.Split(";")(0)

                If id <> "" Then
                    xUUID = New clsNewsID
                    xUUID.NewsID = id

                    If oListOfReadMsg Is Nothing Then
                        oListOfReadMsg = New clsNewsIDList
                    End If

                    ' Unlike the announcement handler, this adds the id with no duplicate check
                    ' and no 1000-entry cap, and saves straight away through Save.
                    oListOfReadMsg.ListOfReadMsg.Add(xUUID)
                    oListOfReadMsg.Save(strXMLPath)

                End If

                lvTradeLineOrderLog.SelectedItems(0).SubItems(0).Tag = 1
                lvTradeLineOrderLog.Invalidate(lvTradeLineOrderLog.SelectedItems(0).SubItems(0).Bounds)

                ' For trade line rows the Tag is the NewsBarTradeLineItem built in
                ' LoadBrokerMessage.
                RaiseEvent ItemDoubleClickBCS(lvTradeLineOrderLog.SelectedItems(0).Text, lvTradeLineOrderLog.SelectedItems(0).Tag)

            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & ", " & System.Reflection.MethodInfo.GetCurrentMethod.ToString, ex, "")
        End Try
    End Sub



End Class
