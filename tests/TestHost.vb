Imports System.Diagnostics
Imports System.IO
Imports System.Linq.Expressions
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the controls on one UI thread with a message loop, as a host program does, and starts
''' the stand-in news server on a copy of its data folder.
''' </summary>
Public Module TestHost
    Private oUI As Control
    Private oServer As Process
    Private m_strDataDir As String

    ''' <summary>
    ''' The server's data folder, a copy the tests may edit.
    ''' </summary>
    Public ReadOnly Property strDataDir As String
        Get
            Start()
            Return m_strDataDir
        End Get
    End Property
    Public strUrl As String

    Private Sub Start()
        If oUI IsNot Nothing Then Exit Sub
        Dim oReady As New ManualResetEvent(False)
        Dim oThread As New Thread(Sub()
                                      Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
                                      oUI = New Control()
                                      oUI.CreateControl()
                                      Dim h = oUI.Handle
                                      oReady.Set()
                                      Application.Run()
                                  End Sub)
        oThread.IsBackground = True
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.Start()
        oReady.WaitOne()

        Dim strBin As String = Path.GetDirectoryName(GetType(TestHost).Assembly.Location)
        Dim strRoot As String = Path.GetFullPath(Path.Combine(strBin, "..", "..", "..", ".."))
        m_strDataDir = Path.Combine(Path.GetTempPath(), "newsdata-" & Guid.NewGuid().ToString("N"))
        CopyFolder(Path.Combine(strRoot, "stubs", "NewsServer", "data"), m_strDataDir)
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim intPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        oServer = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(strBin, "NewsServer.exe") & """ " & intPort & " """ & strDataDir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        oServer.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() oServer.Kill()
        strUrl = "http://127.0.0.1:" & intPort & "/"
    End Sub

    Private Sub CopyFolder(ByVal strFrom As String, ByVal strTo As String)
        Directory.CreateDirectory(strTo)
        For Each strFile As String In Directory.GetFiles(strFrom)
            File.Copy(strFile, Path.Combine(strTo, Path.GetFileName(strFile)))
        Next
        For Each strDir As String In Directory.GetDirectories(strFrom)
            CopyFolder(strDir, Path.Combine(strTo, Path.GetFileName(strDir)))
        Next
    End Sub

    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Start()
        Return CType(oUI.Invoke(f), T)
    End Function

    Public Sub Run(ByVal a As Action)
        Start()
        oUI.Invoke(a)
    End Sub

    ''' <summary>
    ''' Waits, letting the UI thread work, until the condition holds on the UI thread.
    ''' </summary>
    Public Function WaitFor(ByVal f As Func(Of Boolean), Optional ByVal intMs As Integer = 20000) As Boolean
        Dim dtEnd As Date = Now.AddMilliseconds(intMs)
        While Now < dtEnd
            If Run(f) Then Return True
            Thread.Sleep(100)
        End While
        Return False
    End Function

    ''' <summary>
    ''' A shown form holding a new control, set up by the test and then loaded; its events are
    ''' written into the log.
    ''' </summary>
    Public Function NewNews(ByVal oLog As List(Of String), Optional ByVal oSetup As Action(Of wcNews) = Nothing, Optional ByVal bLoad As Boolean = True) As wcNews
        Return Run(Function()
                       ' Each control gets a new options dialog, as in a new program.
                       If frmOptionsNews IsNot Nothing Then frmOptionsNews.Dispose()
                       frmOptionsNews = Nothing
                       Dim oForm As New Form With {.Width = 1200, .Height = 700}
                       Dim oNews As New wcNews With {.Dock = DockStyle.Fill, .URL = strUrl, .UserId = "u1"}
                       For Each oEvent As EventInfo In GetType(wcNews).GetEvents(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                           Dim arrParam = oEvent.EventHandlerType.GetMethod("Invoke").GetParameters().Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray()
                           Dim oBody = Expression.Call(Expression.Constant(New EventRecorder With {.oLog = oLog, .strName = oEvent.Name}), GetType(EventRecorder).GetMethod("Add"),
                               Expression.NewArrayInit(GetType(Object), arrParam.Select(Function(p) Expression.Convert(p, GetType(Object)))))
                           oEvent.AddEventHandler(oNews, Expression.Lambda(oEvent.EventHandlerType, oBody, arrParam).Compile())
                       Next
                       If oSetup IsNot Nothing Then oSetup(oNews)
                       oForm.Controls.Add(oNews)
                       oForm.Show()
                       If bLoad Then oNews.LoadControl()
                       Return oNews
                   End Function)
    End Function

    Public Class EventRecorder
        Public oLog As List(Of String)
        Public strName As String
        Public Sub Add(ByVal arrArgs As Object())
            SyncLock oLog
                oLog.Add(strName & "(" & String.Join(", ", arrArgs.Select(Function(o) If(o, "").ToString())) & ")")
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' Runs an action on the UI thread and waits until the control has loaded a list again.
    ''' </summary>
    Public Sub Reload(ByVal oLog As List(Of String), ByVal a As Action)
        Dim intCount As Integer = Count(oLog, "LoadComplete(")
        Run(a)
        Assert.True(WaitFor(Function() Count(oLog, "LoadComplete(") > intCount), "no reload")
        Thread.Sleep(200)
    End Sub

    Public Function Count(ByVal oLog As List(Of String), ByVal strStart As String) As Integer
        SyncLock oLog
            Return oLog.Where(Function(x) x.StartsWith(strStart)).Count()
        End SyncLock
    End Function

    ''' <summary>
    ''' A live news broadcast message ("NH") with the given fields.
    ''' </summary>
    Public Function NewsMsg(ByVal strTime As String, ByVal strHeadline As String, ByVal strSource As String, ByVal strSymbol As String, ByVal strSector As String, ByVal strCategory As String, Optional ByVal strBullet As String = "1") As String
        Return String.Join("#", {"NH", Now.ToString("yyyy-MM-dd") & " " & strTime, strHeadline, strSource, strSymbol, strSector, strCategory & ";;;;", strBullet, "P", "S", "E", "N", "T1", "N1", "", "", "SUB1"})
    End Function

    Public Function Rows(ByVal lv As ListView) As List(Of String)
        Return Run(Function() lv.Items.Cast(Of ListViewItem).Select(Function(i) If(i.SubItems.Count > 1, i.SubItems(1).Text, "")).ToList())
    End Function

    Public Function Find(Of T As Control)(ByVal oNews As wcNews, ByVal strName As String) As T
        Return CType(oNews.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' A control of the options dialog.
    ''' </summary>
    Public Function Dlg(Of T As Control)(ByVal strName As String) As T
        Return CType(frmOptionsNews.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Opens the options dialog with its button, once the last ShowDialog has returned. It is
    ''' shown modal, so the click is posted.
    ''' </summary>
    Public Sub OpenDialog(ByVal oNews As wcNews)
        Assert.True(WaitFor(Function() Not frmOptionsNews.Visible AndAlso Not frmOptionsNews.Modal))
        Run(Sub() oNews.BeginInvoke(Sub() Find(Of Button)(oNews, "Button_option").PerformClick()))
        Assert.True(WaitFor(Function() frmOptionsNews.Visible))
    End Sub

    ''' <summary>
    ''' Raises a control's event as Windows Forms does, through its protected On… method.
    ''' </summary>
    Public Sub Raise(ByVal oControl As Control, ByVal strMethod As String, ByVal e As EventArgs)
        oControl.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(oControl, New Object() {e})
    End Sub
End Module
