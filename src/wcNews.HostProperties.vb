' Exposes the news control's host settings as properties, most of them plain wrappers over private
' fields declared elsewhere in the class. Several setters do more than store a value.
' WebBrowserHeader, SectorPrefix and Industry read and write fields on ModuleNews rather than on
' this instance. The colour setters repaint only once the control reports Loaded. The proxy,
' timeout and keep-alive setters push their values onto the web service clients ws_of_wcNews,
' ws_tab and wsColumnist and onto the RSS reader. IsSupportTradLineOrderLog and
' DisplayStockInsight change the stock insight panel's layout directly.
Partial Public Class wcNews
    Inherits System.Windows.Forms.UserControl

    Public Property booBudistDate() As Boolean
        Get
            Return _booBudistDate
        End Get
        Set(ByVal value As Boolean)
            _booBudistDate = value
        End Set
    End Property

    Public Property IsSupportTradLineOrderLog() As Boolean
        Get
            Return bIsSupportTradLineOrderLog
        End Get
        Set(ByVal value As Boolean)
            bIsSupportTradLineOrderLog = value
            ' Only True acts on the layout: it collapses the insight panel to zero width and hides
            ' it and its hide button. Setting False just stores the flag and leaves the panels as
            ' they are.
            If bIsSupportTradLineOrderLog Then
                pnlStockInsight.Width = 0
                pnlStockInsight.Visible = False
                pnlButtonHide.Visible = False
            End If
        End Set
    End Property

    Public Property IsSupportBCS() As Boolean
        Get
            Return bIsSupportBCS
        End Get
        Set(ByVal value As Boolean)
            bIsSupportBCS = value
        End Set
    End Property

    Public Property HighLightColor() As System.Drawing.Color
        Get
            Return _HighLightColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _HighLightColor = value
        End Set
    End Property

    Public Property XMLPath() As String
        Get
            Return strXMLPath
        End Get
        Set(ByVal value As String)
            strXMLPath = value
        End Set
    End Property

    Public Property CustomerID() As String
        Get
            Return m_CustomerID
        End Get
        Set(ByVal value As String)
            m_CustomerID = value
        End Set
    End Property

    Public Property IsSupportTradeLineOrder() As Boolean
        Get
            Return bIsSupportTradeLineOrder
        End Get
        Set(ByVal value As Boolean)
            bIsSupportTradeLineOrder = value
        End Set
    End Property

    Public Property WebBrowserHeader() As String
        Get
            ' The header lives in ModuleNews, so this property and any other code reading
            ' ModuleNews.strWebBrowserHeader see the same value.
            Return ModuleNews.strWebBrowserHeader
        End Get
        Set(ByVal value As String)
            ModuleNews.strWebBrowserHeader = value
        End Set
    End Property

    Public Property ScriptErrorsSuppressed() As Boolean
        Get
            Return bScriptErrorsSuppressed
        End Get
        Set(ByVal value As Boolean)
            bScriptErrorsSuppressed = value
        End Set
    End Property

    Public Property StockInsightSymbol() As String
        Get
            ' The getter normalises while the stored value stays as set, so " abc " reads back as
            ' "ABC". Trim is called on the field directly, so it must hold a string before this is
            ' read.
            Return strStockInsightSymbol.Trim().ToUpper()
        End Get
        Set(ByVal value As String)
            strStockInsightSymbol = value
        End Set
    End Property

    Public Property TabSectorHighlight() As String
        Get
            Return strTabSectorHighlight
        End Get
        Set(ByVal value As String)
            strTabSectorHighlight = value
        End Set
    End Property

    Public Property SectorPrefix() As String
        Get
            Return ModuleNews.strSectorPreFix
        End Get
        Set(ByVal value As String)
            ModuleNews.strSectorPreFix = value
        End Set
    End Property

    Public Property DisplayStockInsight() As Boolean
        Get
            Return bDisplayStockInsight
        End Get
        Set(ByVal value As Boolean)
            ' An equal value returns at once, so repeated sets neither call SetHideButton nor
            ' raise DisplayStockInsightChange.
            If bDisplayStockInsight <> value Then
                ' On this path the incoming value is not stored here. SetHideButton decides the
                ' new state.
                If bloaded AndAlso CanUseInsightNews AndAlso Not bDoHideStockInsight Then
                    ' The hide button's toggle sets this property again, inside its guard.
                    SetHideButton()
                Else
                    bDisplayStockInsight = value
                    ' Before load the flag is only stored, so a host configuring the control up
                    ' front gets no DisplayStockInsightChange event.
                    If bloaded Then
                        RaiseEvent DisplayStockInsightChange()
                    End If
                End If
            End If
        End Set
    End Property

    Public Property StockInsightPath() As String
        Get
            ' Trims on read only, like StockInsightSymbol but without upper-casing; the same need
            ' for a non-Nothing field applies.
            Return strStockInsightPath.Trim()
        End Get
        Set(ByVal value As String)
            strStockInsightPath = value
        End Set
    End Property

    Public Property StockInsightWidth() As Double
        Get
            Return dblStockInsightWidth
        End Get
        Set(ByVal value As Double)
            dblStockInsightWidth = value
        End Set
    End Property

    Public Property MainWebUrl() As String
        Get
            Return strMainWebUrl
        End Get
        Set(ByVal value As String)
            strMainWebUrl = value
        End Set
    End Property

    Public Property StockInsightLimit() As String
        Get
            Return strStockInsightLimit
        End Get
        Set(ByVal value As String)
            strStockInsightLimit = value
        End Set
    End Property

    Public Property CanUseInsightNews() As Boolean
        Get
            Return bCanUseInsightNews
        End Get
        Set(ByVal value As Boolean)
            bCanUseInsightNews = value
        End Set
    End Property

    Public Property NewTab() As String
        Get
            Return strNewTab
        End Get
        Set(ByVal value As String)
            strNewTab = value
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return strUserId
        End Get
        Set(ByVal value As String)
            strUserId = value
        End Set
    End Property

    Public Property SupportTfexOnly() As Boolean
        Get
            Return bSupportTfexOnly
        End Get
        Set(ByVal value As Boolean)
            bSupportTfexOnly = value
        End Set
    End Property

    Public Property ExceptCatgory() As List(Of String)
        Get
            ' The getter hands back the list reference itself, so items the host adds or removes
            ' afterwards are seen by the control without setting the property again.
            Return _ExceptCatgory
        End Get
        Set(ByVal value As List(Of String))
            _ExceptCatgory = value
        End Set
    End Property

    Public Property CanNotReadCategoryNews() As List(Of String)
        Get
            Return _CanNotReadCategoryNews
        End Get
        Set(ByVal value As List(Of String))
            _CanNotReadCategoryNews = value
        End Set
    End Property

    Public Property Industry() As Dictionary(Of String, List(Of String))
        Get
            ' The dictionary is held in ModuleNews rather than per instance, and the reference is
            ' passed through unchanged in both directions.
            Return ModuleNews.dictIndustry
        End Get
        Set(ByVal value As Dictionary(Of String, List(Of String)))
            ModuleNews.dictIndustry = value
        End Set
    End Property

    Public Property FontToolStripColor() As System.Drawing.Color
        Get
            Return m_FontToolStripColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' The same pattern is used by all four colour setters. An unchanged colour does
            ' nothing, and before Loaded the new colour is only stored, with the matching Set
            ' routine applying it once the control is loaded.
            If m_FontToolStripColor <> value Then
                m_FontToolStripColor = value
                If Loaded Then
                    SetFontToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property BgToolStripColor() As System.Drawing.Color
        Get
            Return m_BgToolStripColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_BgToolStripColor <> value Then
                m_BgToolStripColor = value
                If Loaded Then
                    SetBgToolStripColor()
                End If
            End If
        End Set
    End Property

    Public Property BgTextBoxColor() As System.Drawing.Color
        Get
            Return m_BgTextBoxColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_BgTextBoxColor <> value Then
                m_BgTextBoxColor = value
                If Loaded Then
                    SetBgTextBoxColor()
                End If
            End If
        End Set
    End Property

    Public Property FontTextBoxColor() As System.Drawing.Color
        Get
            Return m_FontTextBoxColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If m_FontTextBoxColor <> value Then
                m_FontTextBoxColor = value
                If Loaded Then
                    SetFontTextBoxColor()
                End If
            End If
        End Set
    End Property

    Public Property NewsForeign() As IndexZone
        Get
            Return m_NewsForeign
        End Get
        Set(ByVal value As IndexZone)
            m_NewsForeign = value
        End Set
    End Property

    ''' <summary>
    ''' A write-only setter that applies one proxy to all three web service clients at once. Each of
    ''' them is dereferenced without a check, so they must exist when this is set.
    ''' </summary>
    Public WriteOnly Property SetIProxy() As System.Net.WebProxy
        Set(ByVal value As System.Net.WebProxy)
            ws_of_wcNews.Proxy = value
            ws_tab.Proxy = value
            wsColumnist.Proxy = value
        End Set
    End Property

    Public Property MyProxyRSS() As System.Net.WebProxy
        Get
            Return _MyProxyRSS
        End Get
        Set(ByVal value As System.Net.WebProxy)
            _MyProxyRSS = value
            ' The proxy is kept in _MyProxyRSS even when no RSS reader exists yet. Only a reader
            ' that already exists is updated immediately.
            If oRSS IsNot Nothing Then
                oRSS.oProxy = value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMyTimeOut() As Integer
        Set(ByVal value As Integer)
            ' Only ws_of_wcNews receives the timeout. ws_tab and wsColumnist keep whatever timeout
            ' they already have, and the value is dropped silently if ws_of_wcNews is Nothing.
            If ws_of_wcNews IsNot Nothing Then
                ws_of_wcNews.Timeout = value
            End If
        End Set
    End Property

    Public WriteOnly Property SetMyKeepAlive() As Boolean
        Set(ByVal value As Boolean)
            If ws_of_wcNews IsNot Nothing Then
                ws_of_wcNews.MyKeepAlive = value
            End If
            ' ws_of_wcNews and ws_tab are skipped when Nothing, while wsColumnist is assigned
            ' directly and so must already exist when this is set.
            If ws_tab IsNot Nothing Then
                ws_tab.MyKeepAlive = value
            End If
            wsColumnist.MyKeepAlive = value
        End Set
    End Property
End Class
