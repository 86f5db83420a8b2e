Imports System.IO

''' <summary>
''' Broker news (BCS) and the trade line order log.
''' </summary>
Public Class BrokerTests
    ''' <summary>
    ''' Passed to NewNews. The tests read it by counting entries that start with a prefix such as
    ''' "LoadComplete(", so it is cleared before a second control is built in the same test.
    ''' </summary>
    Private oLog As New List(Of String)
    ''' <summary>
    ''' xUnit builds one instance per test, so each test gets its own folder and never reads another
    ''' test's BCSMsg.xml. Both controls in one test share the folder, which carries the read state
    ''' across the restart below.
    ''' </summary>
    Private strXmlPath As String = Path.Combine(Path.GetTempPath(), "bcs-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Builds a control for customer "12" and waits for its first "LoadComplete(" entry before
    ''' calling InitialBCS. strUrl, when given, replaces the control's URL.
    ''' </summary>
    Private Function NewBroker(Optional ByVal strUrl As String = Nothing) As wcNews
        Dim oNews As wcNews = NewNews(oLog, Sub(n)
                                               n.XMLPath = strXmlPath
                                               n.CustomerID = "12"
                                               n.UserId = "user12"
                                               n.IsSupportBCS = True
                                               n.Flash = False
                                               If strUrl IsNot Nothing Then n.URL = strUrl
                                           End Sub)
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > 0))
        Run(Sub() oNews.InitialBCS())
        Return oNews
    End Function

    ''' <summary>
    ''' Joins 17 fields with "#" at the NEWS_NH positions of the Message stub: the headline at 2,
    ''' "E" at 10, the important flag at 11, the id at 13, service code "2;" at 14 and strCutOff at
    ''' 15. The date is today, so a row shows only the time, e.g. "16:20:00 [ ... ] Margin call".
    ''' </summary>
    Private Function BrokerMsg(ByVal strId As String, ByVal strText As String, ByVal strImportant As String, ByVal strCutOff As String) As String
        Return String.Join("#", {"NH", Now.ToString("yyyy-MM-dd") & " 16:20:00", strText, "", "", "", "", "", "", "", "E", strImportant, "", strId, "2;", strCutOff, ""})
    End Function

    <Fact>
    Public Sub InitialBCSListsTheCustomersMessagesAndCreatesTheReadList()
        Dim oNews As wcNews = NewBroker()
        Dim lv As ListView = Find(Of ListView)(oNews, "lvBCSNews")
        Assert.True(WaitFor(Function() lv.Items.Count = 10))
        ' Each row has an optional "dd/dd/dd " date, an "hh:mm" time, a bracketed category and the
        ' text.
        Assert.All(Rows(lv), Sub(r) Assert.Matches("^(\d\d/\d\d/\d\d )?\d\d:\d\d \[ [^\]]+ \] .+", r))
        Assert.Contains(Run(Function() lv.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).ToList()), Function(i) i = 9)
        ' Every row starts unread, with the string "0" as the tag of its first sub-item.
        Assert.All(Run(Function() lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Tag).ToList()), Sub(t) Assert.Equal("0", t))
        Assert.True(File.Exists(Path.Combine(strXmlPath, "BCSMsg.xml")))
    End Sub

    <Fact>
    Public Sub AnOrderRowWithoutItsAccountIsListedWithTheMessages()
        ' bcs.txt in the shared data folder is edited in place, so the Finally block must restore
        ' it or later tests would load the extra row.
        Dim strFile As String = Path.Combine(strDataDir, "bcs.txt")
        Dim strOld As String = File.ReadAllText(strFile)
        ' The leading vbLf keeps the 17-field row on its own line even if the file lacks a final
        ' line break.
        File.AppendAllText(strFile, vbLf & "3004;Order placed;D-0 23:59:00;12;E;N;4;A100300;SCB;B;120.00;100;O;23:59:00;0;user12;BRK1" & vbLf)
        Try
            Dim oNews As wcNews = NewBroker()
            ' The message list still holds 10 rows. The order row shows up only in the order log,
            ' a non-public ListView read by reflection.
            Assert.True(WaitFor(Function() Find(Of ListView)(oNews, "lvBCSNews").Items.Count = 10))
            Assert.Equal({"Order placed"}, Rows(GetType(wcNews).GetProperty("lvTradeLineOrderLog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oNews)))
        Finally
            File.WriteAllText(strFile, strOld)
        End Try
    End Sub

    <Fact>
    Public Sub AFailedBrokerRequestIsAskedAgain()
        Dim strFile As String = Path.Combine(strDataDir, "bcs.txt")
        ' With bcs.txt renamed away, broker requests get no data. The Finally block puts the file
        ' back for the other tests.
        File.Move(strFile, strFile & ".off")
        Try
            NewBroker()
            ' The count must reach 16 empty "LoadComplete(, )" entries and still be 16 after a
            ' half-second pause, so the asking again stops instead of running on.
            Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(, )") >= 16))
            Threading.Thread.Sleep(500)
            Assert.Equal(16, Count(oLog, "LoadComplete(, )"))
        Finally
            File.Move(strFile & ".off", strFile)
        End Try
    End Sub

    <Fact>
    Public Sub LiveBrokerNewsForThisCustomerGoesOnTop()
        Dim oNews As wcNews = NewBroker()
        Dim lv As ListView = Find(Of ListView)(oNews, "lvBCSNews")
        Assert.True(WaitFor(Function() lv.Items.Count = 10))
        ' Only two of these four are listed. "0077" does not match CustomerID "12", while "0012"
        ' does, and the empty message is dropped. That gives 10 + 2 = 12 rows, newest first: 9003
        ' at row 0 and 9001 at row 1.
        Run(Sub()
                oNews.DataInBCS(BrokerMsg("9001", "Margin call", "Y", "0012"))
                oNews.DataInBCS(BrokerMsg("9002", "For another customer", "N", "0077"))
                oNews.DataInBCS("")
                oNews.DataInBCS(BrokerMsg("9003", "Statement ready", "N", "0012"))
            End Sub)
        Assert.Equal(12, Run(Function() lv.Items.Count))
        Assert.Equal("16:20:00 [ Margin and balance alerts ] Statement ready", Rows(lv)(0))
        Assert.Equal("16:20:00 [ Margin and balance alerts ] Margin call", Rows(lv)(1))
        ' 9001 is the only message flagged "Y". It alone gets image 9 and an AlertMessage entry,
        ' while both listed messages log AlertMinimum.
        Assert.Equal(9, Run(Function() lv.Items(1).ImageIndex))
        Assert.Equal(2, Count(oLog, "AlertMinimum("))
        Assert.Equal({"AlertMessage(9001, Margin and balance alerts, Margin call)"}, oLog.Where(Function(x) x.StartsWith("AlertMessage(")))
    End Sub

    <Fact>
    Public Sub OpeningABrokerMessageMarksItReadAcrossARestart()
        Dim oNews As wcNews = NewBroker()
        ' Saving the read list into strXmlPath is what lets the second control below find it.
        AddHandler oNews.saveMsgBCS, Sub(oRead) oRead.Save(strXmlPath)
        Dim lv As ListView = Find(Of ListView)(oNews, "lvBCSNews")
        Assert.True(WaitFor(Function() lv.Items.Count = 10))
        Dim strKey As String = Run(Function()
                                       ' The BCS tab is made current, then the first row is opened
                                       ' twice: once by double click and once by Enter.
                                       Find(Of TabControl)(oNews, "TabControl1").SelectedTab = Find(Of TabPage)(oNews, "tpBCSNews")
                                       lv.Items(0).Selected = True
                                       Raise(lv, "OnDoubleClick", EventArgs.Empty)
                                       Raise(lv, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
                                       Return lv.Items(0).Text.Split(";"c)(0)
                                   End Function)
        ' Both opens log ItemDoubleClickBCS with the row's key, but only one of them raises
        ' saveMsgBCS.
        Assert.Equal(1, Count(oLog, "saveMsgBCS("))
        Assert.Equal(2, Count(oLog, "ItemDoubleClickBCS(" & strKey & ";"))
        ' In this control the tag becomes the Integer 1. After the restart it reads back as the
        ' string "1".
        Assert.Equal(1, Run(Function() lv.Items(0).SubItems(0).Tag))

        ' Without clearing, NewBroker's wait for "LoadComplete(" would pass at once on the first
        ' control's entry.
        oLog.Clear()
        Dim oAgain As wcNews = NewBroker()
        Dim lv2 As ListView = Find(Of ListView)(oAgain, "lvBCSNews")
        Assert.True(WaitFor(Function() lv2.Items.Count = 10))
        Assert.Equal("1", Run(Function() lv2.Items.Cast(Of ListViewItem).First(Function(i) i.Text.StartsWith(strKey & ";")).SubItems(0).Tag))
    End Sub

    <Fact>
    Public Sub OrderLogModeListsAndAddsOrdersNewestFirst()
        Dim oNews As wcNews = NewNews(oLog, Sub(n)
                                               n.IsSupportTradLineOrderLog = True
                                               n.IsSupportBCS = True
                                               n.XMLPath = strXmlPath
                                               n.Flash = False
                                               ' Status "M" gets a template whose placeholders are
                                               ' filled per order. Status "X" gets none and shows
                                               ' the NOT FOUND text.
                                               n.dictTradeLineStatus("M") = New GetTradeLineStatusItem With {.cmd = "{$SIDE} {$SYMBOL} matched at {$TIMESTAMP}"}
                                           End Sub)
        Run(Sub() oNews.InitialBCS())
        Dim lv As ListView = Find(Of ListView)(oNews, "lvTradeLineOrderLog")
        Assert.Equal({"tpTradeLineOrderLog"}, Run(Function() Find(Of TabControl)(oNews, "TabControl1").TabPages.Cast(Of TabPage).Select(Function(p) p.Name).ToArray()))
        Assert.True(Run(Function() lv.Visible))
        Dim strDay As String = Now.ToString("yyyy-MM-dd")
        Dim Order = Function(strId As String, strSymbol As String, strSide As String, strStatus As String, strTime As String) oNews.InitializeTradeLineOrderTitle(New NewsBarTradeLineItem With {.id = strId, .symbol = strSymbol, .side = strSide, .status = strStatus, .timestamp = strDay & " " & strTime})
        Run(Sub() oNews.InitializeTradeLineOrder(New List(Of NewsBarTradeLineItem) From {Order("1", "PTT", "B", "M", "09:00:00"), Order("2", "AOT", "S", "M", "11:00:00"), Order("3", "SCB", "B", "X", "10:00:00"),
                                                                                      New NewsBarTradeLineItem With {.id = "5", .title = "Order 5 pending", .timestamp = "pending"}}))
        ' Waits for all four orders before adding a fifth.
        Assert.True(WaitFor(Function() lv.Items.Count = 4))
        Run(Sub() oNews.AddTradeLineOrder(Order("4", "KBANK", "S", "M", "12:00:00")))
        ' Order 4 (12:00) goes on top. Order 5 comes next, because its "pending" timestamp is not
        ' a time, followed by 11:00, 10:00 (status X) and 09:00. B and S print as BUY and SELL,
        ' and the date prints as dd/MM/yyyy.
        Assert.Equal({"SELL KBANK matched at " & Now.ToString("dd/MM/yyyy") & " 12:00:00", "Order 5 pending", "SELL AOT matched at " & Now.ToString("dd/MM/yyyy") & " 11:00:00",
                      "NOT FOUND MASTER DATA TRADE LINE ORDER STATUS !", "BUY PTT matched at " & Now.ToString("dd/MM/yyyy") & " 09:00:00"}, Rows(lv))
        Run(Sub()
                lv.Items(0).Selected = True
                Raise(lv, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
            End Sub)
        ' Opening order 4 with Enter records it in BCSMsg.xml as TRADE_LINE_ORDER_4.
        Assert.Contains("<NewsID>TRADE_LINE_ORDER_4</NewsID>", File.ReadAllText(Path.Combine(strXmlPath, "BCSMsg.xml")))
    End Sub
End Class
