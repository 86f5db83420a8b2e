' Declares a WinForms UserControl's child controls (tab pages, panels, list views, tooltips,
' timers, settings forms), its working state and the public events a host can subscribe to. Only
' teardown runs here: Dispose frees the designer component container before handing off to the
' base control. The fields are shared by the rest of this partial class, and only members marked
' WithEvents can be wired to handlers with Handles clauses.
Imports System.Net
Imports System.Threading
Imports OnlineAsset.Libraries.WebService, OnlineAsset.Libraries.EncryptCharacter
Imports System.Resources

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class wcNews
    Inherits UserControl

#Region "Components"
    ''' <summary>
    ''' Container that owns designer-created components such as the tooltips and image list; Dispose
    ''' releases it, so a component added here is freed along with the control.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Five separate ToolTip instances, one per button or action, each able to hold its own delay
    ''' and text settings.
    ''' </summary>
    Friend WithEvents ToolTipNext As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipLast As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipReset As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipOptions As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipLanguage As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Controls hosted on the columnist tab, with a progress bar and top and bottom panels around
    ''' the tab control content.
    ''' </summary>
    Friend WithEvents tpColumnist As System.Windows.Forms.TabPage
    Friend WithEvents pnlColumnistContent As System.Windows.Forms.Panel
    Friend WithEvents tcColumnist As System.Windows.Forms.TabControl
    Friend WithEvents ProgressBarColumnist As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlColumnistTop As System.Windows.Forms.Panel
    Friend WithEvents pnlColumnistButtom As System.Windows.Forms.Panel
    Friend WithEvents lblColumnistTop As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblColumnistButtom As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnRefreshStockInsight As System.Windows.Forms.Button
    ''' <summary>
    ''' The list view on this tab has two column headers, so each item shows its text plus one
    ''' subitem.
    ''' </summary>
    Friend WithEvents tpBCSNews As System.Windows.Forms.TabPage
    Friend WithEvents pnlBCSNews As System.Windows.Forms.Panel
    Friend WithEvents lvBCSNews As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpTradeLineOrderLog As System.Windows.Forms.TabPage
    Friend WithEvents pnlTradLine As System.Windows.Forms.Panel
    Friend WithEvents lvTradeLineOrderLog As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
#End Region

    ''' <summary>
    ''' Working state shared by the partial class; public fields here can be read and replaced
    ''' directly by the hosting form.
    ''' </summary>
    Private oListOfForeignIdxCatId As List(Of String)
    Private oNewsColumnist As List(Of clsColumnist)
    Public CanUseeFinColumnist As Boolean
    Private TotalPage As Integer
    Public FlagHighLight As Boolean
    Public oSector As clsNode
    Public oSectorHighlight As clsNode
    Public oSource As clsNode
    Public oCategory As clsNode
    Public Event ItemDoubleClickBCS As ItemDoubleClickBCSEventHandler
    Public Event saveMsgBCS As saveMsgBCSEventHandler
    Public oTopicNews As clsTopicNews
    Private oListView As clsListView
    Private oAddSourceToTreeView As clsAddSourceToTreeView
    Public Event Activeted As ActivetedEventHandler
    Public Event ItemChanged As ItemChangedEventHandler
    Public Event DisplayStockInsightChange As DisplayStockInsightChangeEventHandler
    ''' <summary>
    ''' Unlike TimerAgreeMent, this timer is not WithEvents, so its Tick handler must be attached
    ''' with AddHandler rather than a Handles clause.
    ''' </summary>
    Private tmRetryLoadStockInsight As System.Windows.Forms.Timer
    Public Event ItemDoubleClick As ItemDoubleClickEventHandler
    Public Event SendErrorMsg As SendErrorMsgEventHandler
    Public Event LoadComplete As LoadCompleteEventHandler
    Public Event SendSourceName As SendSourceNameEventHandler
    Public Event StartGetWs As StartGetWsEventHandler
    Public Event OpenWith As OpenWithEventHandler
    Public Event EnableLoading As EnableLoadingEventHandler
    Public Event Disableloading As DisableloadingEventHandler
    Public Event OpenPopupNewsInsight As OpenPopupNewsInsightEventHandler
    Public Event OpenBackNewsInsight As OpenBackNewsInsightEventHandler
    ''' <summary>
    ''' Keyed by TabPage reference, so each tab maps to at most one data object, and a removed tab
    ''' keeps its entry until it is removed from the dictionary.
    ''' </summary>
    Public dictPageInfo As Dictionary(Of TabPage, clsTabPageData)
    Private DateTimeNow As String
    Private strSearch As String
    Private strKeyword As String
    Private ListOfNewTab As List(Of clsNewTab)
    Public bNewTabActive As Boolean
    Private bCanUseInsightNews As Boolean
    Private strMainWebUrl As String
    Private strXMLPath As String
    Private m_CustomerID As String
    Private strUserId As String
    Public dictAllNewsCategory As Dictionary(Of String, String)
    Private m_URL As String
    Private m_URLBCS As String
    Private m_NewsSource As String
    Private m_StartDate As String
    Private m_EndDate As String
    Public strTemp As String
    Private strValue As String()
    Private m_BgTextBoxColor As Color
    Private m_FontTextBoxColor As Color
    Private m_BgToolStripColor As Color
    Private m_FontToolStripColor As Color
    ''' <summary>
    ''' Proxy kept at control level so that every web request made through it uses the same
    ''' settings.
    ''' </summary>
    Private _MyProxyRSS As WebProxy
    Public Event ShowDetailInTitleBar As ShowDetailInTitleBarEventHandler
    Private bloaded As Boolean
    Private bIsReset As Boolean
    Private bGetFromLastRowOfPage As Boolean
    Private bGetFromFirstRowOfPage As Boolean
    Public Event UnRegisSpacebar As UnRegisSpacebarEventHandler
    Public Event RegisSpacebar As RegisSpacebarEventHandler
    Public Event Drag As DragEventHandler
    Public Event MouseUpOnListView As MouseUpOnListViewEventHandler
    Public Event AcceptAgreeMent As AcceptAgreeMentEventHandler
    Friend WithEvents TimerAgreeMent As System.Windows.Forms.Timer
    Public Event OpenNewWindowWithUrl As OpenNewWindowWithUrlEventHandler
    Private intGetRetryNumber As Integer
    Private lblErrorColumnist As Label
    ''' <summary>
    ''' WithEvents lets handlers in this class receive events from these settings forms through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents frmSetting As frmRSSSetting
    Friend WithEvents frmSettingGroup As frmFolderSetting
    Public Event SaveIntervalRSS As SaveIntervalRSSEventHandler
    Public Event OpenRSS As OpenRSSEventHandler
    Private bChangedTab As Boolean
    Private bLoadAction As Boolean
    Private bDoResizeProcess As Boolean
    Private bDoHideStockInsight As Boolean
    ''' <summary>
    ''' Non-generic Hashtable: keys and values are typed Object, so reads need a cast and a missing
    ''' key returns Nothing rather than throwing.
    ''' </summary>
    Private ListOfService As Hashtable
    Public oListOfReadMsg As clsNewsIDList
    Public Event AlertMessage As AlertMessageEventHandler
    Public Event AlertMinimum As AlertMinimumEventHandler

    ''' <summary>
    ''' Marked so that the debugger steps over this method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, where managed objects must not
        ' be touched, so the container is freed only on an explicit Dispose; it is Nothing when no
        ' component was registered.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called on both paths so that UserControl can release its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
