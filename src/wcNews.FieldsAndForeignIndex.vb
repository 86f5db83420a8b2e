' Holds the news control's state fields and constructor, and decides whether a news item belongs
' to the foreign-index group, either by its symbol or by its category ids. The category test turns
' the comma-separated NewsForeignIndexCategoryId into oListOfForeignIdxCatId the first time it
' runs and reuses that list afterwards. The symbol test joins SymbolPrefixForeignIndex to the
' upper-cased symbol and looks the result up in arrSymbolForeignIndex. Each method catches its own
' exceptions, reports them through DetectErrorMsg with the declaring type and method signature,
' and then returns its default.
Imports TorneRel.Libraries.WebService
Imports TorneRel.Libraries.BroadcastMsg

Imports System.Threading
Imports System.Drawing.Drawing2D
Imports prjNews.wcNews
Imports System.Text.RegularExpressions

Partial Public Class wcNews
    Inherits UserControl

    'Provide new group of foreign index news
    Private WithEvents ws_of_wcNews As New wsRef.Service
    ''' <summary>
    ''' Joined in front of an upper-cased symbol before the lookup in arrSymbolForeignIndex. While
    ''' this is empty, CheckNewsSymbolIsForeignIndexNews returns False for every symbol.
    ''' </summary>
    Public SymbolPrefixForeignIndex As String = ""

    ''' <summary>
    ''' Entries must already carry the prefix in the same case, because List.Contains compares
    ''' strings exactly. For example, with prefix "X." the symbol " abc " is looked up as "X.ABC".
    ''' </summary>
    Public arrSymbolForeignIndex As New List(Of String)

    ''' <summary>
    ''' Comma-separated category ids, parsed only on the first category check that finds the list
    ''' unset. Once the list exists, later changes to this string have no effect.
    ''' </summary>
    Public NewsForeignIndexCategoryId As String = ""

    Private _booBudistDate As Boolean = False

    Private WithEvents bgWorker1 As New System.ComponentModel.BackgroundWorker
    Public TabeFinColumnist As String = "N"
    Private WithEvents wsColumnist As New wsRef.Service
    Private WithEvents ws As New wsRef.Service
    Private Loaded As Boolean = False
    Private intLang As Language = prjNews.Language.ThaiEng
    Private int_i As Long = 0
    Private bScriptErrorsSuppressed As Boolean = True
    Private m_CurrentDate As String = ""
    Public oListAccountId As New List(Of String)
    Public strShowRecord As String = "30"
    Private WithEvents bgWorker As New System.ComponentModel.BackgroundWorker
    Private LoadedBCS As Boolean = False
    Private m_FlashInterval As Integer = 1000
    Public HashStock As New Hashtable
    Public HashSector As New Hashtable
    Public TempHashStock As New Hashtable
    Public TempHashSector As New Hashtable
    Public dictRssFeedProblems As New Dictionary(Of String, RssFeedProblemItem)
    ''' <summary>
    ''' Field initializers run before the constructor body, so this text is formatted with the
    ''' thread's culture as it was before the en-GB culture is set below.
    ''' </summary>
    Public CurrentDate As String = CStr(Now)
    Public NamesSector As String = ""
    Private FlagGetWs As Boolean = True
    Private intReloadStockInsightNumber As Integer = 0
    Private WithEvents ws_tab As New wsRef.Service
    Private WithEvents bgWorker2 As New System.ComponentModel.BackgroundWorker
    Public initLimitNewsForNewTab As Object = 50
    Public PageActive As New clsNewTab
    Private strNewTab As String = ""
    Private strStockInsightLimit As String = ""
    Private dblStockInsightWidth As Double = 0
    Private strStockInsightPath As String = ""
    Private oEncryptDecrypt As New TorneRel.Libraries.EncryptCharacter.EncryptCharacter
    Public dictTempTabPages As New Dictionary(Of String, clsTabPageData)
    Private bDisplayStockInsight As Boolean = False
    Private bIsSupportTradLineOrderLog As Boolean = False
    Private bIsSupportBCS As Boolean = False
    Private _HighLightColor As Color = Color.Blue
    Private bIsSupportTradeLineOrder As Boolean = False
    Private strTabSectorHighlight As String = ""
    Private strStockInsightSymbol As String = ""
    Private bSupportTfexOnly As Boolean = False
    Private _ExceptCatgory As New List(Of String)
    Private _CanNotReadCategoryNews As New List(Of String)
    Private m_AutoComplete As Boolean = True
    Private m_KeyAuth As String = "KEY_AUTH_PLACEHOLDER"
    Private m_FontSize As Integer = 12
    Private m_FontName As String = "MS SANS SERIF"
    Private m_Language As Language = prjNews.Language.ThaiEng
    Private m_WhereDate As TypeDate = TypeDate.Current
    Private m_PrevNum As Integer = 1
    Private m_Multimedia As Multimedia = Multimedia.with_multimedia
    Private m_Prevtype As String = "M"
    Private m_CurrentPage As Integer = 1
    Private m_FilterSymbol As String = ""
    Private m_CheckBoxHighlight As Boolean = True
    Private m_HighLightStock As String = ""
    Private m_HighLightSector As String = ""
    Private m_Sector As String = ""
    Private m_Source As String = ""
    Private m_Category As String = ""
    Private m_Topic As String = ""
    Private m_BgColor As Color = Color.Black
    Private m_FontColor As Color = Color.GreenYellow
    Private m_HotNewsColor As Color = Color.Red
    Private m_Flash As Boolean = True
    Private m_FlashColor As Color = Color.Coral
    Private m_Interval As Double = 1000
    Private m_NewsForeign As IndexZone = IndexZone.None
    Public oPage As String = "50"
    Private m_SymbolList As String = ""
    Public strURLRSSDiscliamer As String = ""
    Public strLimitData As Integer = 3
    Private oMsg As New TorneRel.Libraries.BroadcastMsg.Message
    Public dictNewsTypeColor As New Dictionary(Of String, String)
    Private m_SymbolBoxClickCount As Single = 0
    Private m_SearchBoxClickCount As Single = 0
    Public bResetFixbugSearch As Boolean = False
    Public CanUseRSS As Boolean = True
    Private WithEvents oRSS As clsRSS = Nothing
    Public NotYetReadEFT As Integer = 0
    ''' <summary>
    ''' Interval names separated by semicolons.
    ''' </summary>
    Public strIntervalList As String = "30-Second;1-Minute;5-Minute;10-Minute;15-Minute"
    ''' <summary>
    ''' Entries are separated by "|", and each entry has the form "source,title;url".
    ''' </summary>
    Public DEFAULT_RSS As String = "AP,Top Headlines;http://hosted2.ap.org/atom/APDEFAULT/3d281c11a96b4ad082fe88aa0db04305|AP,Business;http://hosted2.ap.org/atom/APDEFAULT/f70471f764144b2fab526d39972d37b3|BBC,Top Stories;http://feeds.bbci.co.uk/news/rss.xml|BBC,Business;http://feeds.bbci.co.uk/news/business/rss.xml|Bloomberg,Surveillance;http://www.bloomberg.com/tvradio/podcast/surveillance.xml|Bloomberg,First Word;http://www.bloomberg.com/tvradio/podcast/firstword.xml|Bloomberg,Bloomberg Markets Magazine;http://www.bloomberg.com/tvradio/podcast/marketsmag.xml|Bloomberg,Bloomberg On the Economy;http://www.bloomberg.com/tvradio/podcast/ontheeconomy.xml|Bloomberg,The Hays Advantage;http://www.bloomberg.com/tvradio/podcast/haysadvantage.xml|Bloomberg,ETF Report;http://www.bloomberg.com/tvradio/podcast/etf.xml|CNN,Top Stories;http://rss.cnn.com/rss/edition.rss|CNN,Business 360;http://rss.cnn.com/rss/edition_business360.rss|CNN,World Business;http://rss.cnn.com/rss/edition_business.rss|Reuters,Top News;http://feeds.reuters.com/reuters/topNews|Reuters,Business News;http://feeds.reuters.com/reuters/businessNews|Reuters,Economy;http://feeds.reuters.com/reuters/GCAeconomicNews|Reuters,Hedge Funds;http://feeds.reuters.com/reuters/hedgefundsNews|Voice of America(VOA),ธุรกิจและการเงิน;http://www.voanews.com/templates/Articles.rss?sectionPath=/thai/news/economy-business|Voice of America(VOA),Economy;http://www.voanews.com/templates/Articles.rss?sectionPath=/english/news/economy-and-business|Xinhuanet,Business;http://www.xinhuanet.com/english2010/rss/businessrss.xml"
    Public strRSS As String = ""
    Public strGroup As String = ""
    Public strInterValRSS As String = ""
    Private LoadedRSS As Boolean = False
    Public doAgreeRSS As Boolean = False
    Public StartDefaultRSS As Boolean = False
    Private dictWebBrowser As New Dictionary(Of clsExtendedWebBrowser, clsColumnist)
    Private intGetMaxRetryNumber As Integer = 10
    Public ListOfReadedRSS As New List(Of String)
    Private doTimerSetRSSNumber As Boolean = False
    Private WithEvents tmResizeNewsColumn As System.Timers.Timer = Nothing
    Private intGetWebServiceBrokerNewsNumber As Integer = 0
    Public dictTradeLineStatus As New Dictionary(Of String, GetTradeLineStatusItem)
    Private oListOfMsgs As New List(Of NewsBarTradeLineItem)

    ''' <summary>
    ''' Builds the designer controls first and then the tree, list and topic helpers. Several
    ''' helpers receive Me, so they can reach back into this control.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
            oSector = New clsNode
            oSource = New clsNode
            oCategory = New clsNode
            oSectorHighlight = New clsNode
            oListView = New clsListView
            ' Gives the list view and the shared module a reference back to this instance, so they
            ' can call into it.
            oListView.RefMain = Me
            ModuleNews.frmMainApp = Me
            oAddSourceToTreeView = New clsAddSourceToTreeView(Me)
            oTopicNews = New clsTopicNews(Me)
            ' Changes only the calling thread's culture. Date and number formatting on other
            ' threads, such as background workers, does not pick this up.
            Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Catch ex As Exception
            ' Any failure during construction is reported rather than rethrown, so the control may
            ' exist only partly initialised.
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the category id list only when it is still Nothing and the source string is not
    ''' empty, so the work happens at most once per instance.
    ''' </summary>
    Private Sub GetNewsFrIdxCategory()
        Dim arrCatId() As String = Nothing
        Try
            If oListOfForeignIdxCatId Is Nothing AndAlso NewsForeignIndexCategoryId <> "" Then
                oListOfForeignIdxCatId = New List(Of String)

                ' A limit of -1 keeps every piece. For example, "12, 15,,20 " splits into "12", "
                ' 15", "" and "20 ".
                arrCatId = Split(NewsForeignIndexCategoryId, ",", -1, CompareMethod.Text)

                If arrCatId IsNot Nothing AndAlso arrCatId.Length > 0 Then
                    ' This local shadows the Long field of the same name, so the loop never
                    ' changes that field.
                    Dim int_i As Integer

                    For int_i = 0 To UBound(arrCatId)
                        ' Blank pieces are dropped and the rest are trimmed, so the example above
                        ' yields 12, 15 and 20. If every piece is blank, the list stays empty but
                        ' is no longer Nothing, so it is never parsed again.
                        If arrCatId(int_i).Trim() <> "" Then
                            oListOfForeignIdxCatId.Add(arrCatId(int_i).Trim())
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the prefix is set and the prefixed, upper-cased symbol is in
    ''' arrSymbolForeignIndex. An exception is reported and gives False.
    ''' </summary>
    Private Function CheckNewsSymbolIsForeignIndexNews(ByVal strSymbol As String) As Boolean
        Dim booIs As Boolean = False

        Try
            ' A Nothing symbol is treated as empty, which skips the lookup and gives False.
            If strSymbol Is Nothing Then
                strSymbol = ""
            End If

            strSymbol = strSymbol.Trim.ToUpper()

            ' An empty symbol is not looked up, so the bare prefix on its own can never match.
            If strSymbol <> "" AndAlso SymbolPrefixForeignIndex <> "" Then
                booIs = arrSymbolForeignIndex.Contains(SymbolPrefixForeignIndex & strSymbol)
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try

        Return booIs
    End Function

    ''' <summary>
    ''' Returns True if any of the five category ids is in the foreign-index list. The ids are
    ''' trimmed but not case-folded, so the match is exact.
    ''' </summary>
    Private Function CheckNewsCatIsForeignIndexNews(ByVal cat_id As String, ByVal cat_id2 As String, ByVal cat_id3 As String, ByVal cat_id4 As String, ByVal cat_id5 As String) As Boolean
        Dim booIs As Boolean = False

        Try
            ' A Nothing id becomes "", which can never match because blank ids are never added to
            ' the list.
            If cat_id Is Nothing Then
                cat_id = ""
            Else
                cat_id = cat_id.Trim()
            End If

            If cat_id2 Is Nothing Then
                cat_id2 = ""
            Else
                cat_id2 = cat_id2.Trim()
            End If

            If cat_id3 Is Nothing Then
                cat_id3 = ""
            Else
                cat_id3 = cat_id3.Trim()
            End If

            If cat_id4 Is Nothing Then
                cat_id4 = ""
            Else
                cat_id4 = cat_id4.Trim()
            End If

            If cat_id5 Is Nothing Then
                cat_id5 = ""
            Else
                cat_id5 = cat_id5.Trim()
            End If

            ' Makes sure the list has been built from NewsForeignIndexCategoryId before it is
            ' searched.
            Call GetNewsFrIdxCategory()

            ' If the list is still Nothing or empty, every item is reported as not foreign-index.
            If oListOfForeignIdxCatId IsNot Nothing AndAlso oListOfForeignIdxCatId.Count > 0 Then
                booIs = oListOfForeignIdxCatId.Contains(cat_id)

                ' Exit Try jumps to the Return with booIs already True, so the remaining ids are
                ' not checked. For example, ids ("7", "12", ...) against the list 12, 15, 20 miss
                ' on the first id and stop at the second.
                If booIs Then Exit Try
                booIs = oListOfForeignIdxCatId.Contains(cat_id2)

                If booIs Then Exit Try
                booIs = oListOfForeignIdxCatId.Contains(cat_id3)

                If booIs Then Exit Try
                booIs = oListOfForeignIdxCatId.Contains(cat_id4)

                If booIs Then Exit Try
                booIs = oListOfForeignIdxCatId.Contains(cat_id5)

                ' Reached with booIs False when none of the five ids matched.
                If booIs Then Exit Try
            End If
        Catch ex As Exception
            DetectErrorMsg(Reflection.MethodInfo.GetCurrentMethod().DeclaringType.ToString & ", " & Reflection.MethodInfo.GetCurrentMethod().ToString, ex, "")
        End Try

        Return booIs
    End Function
End Class
