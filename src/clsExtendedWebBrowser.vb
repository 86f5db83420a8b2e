Imports System.ComponentModel

''' <summary>
''' A WebBrowser that passes on what the browser itself reports as three extra events:
''' NavigatingExtended (url and frame, cancellable), NewWindowExtended (the address the new window
''' would open, cancellable) and WBWantsToClose (the page asked to close its window).
''' </summary>
Public Class clsExtendedWebBrowser
    Inherits WebBrowser

    Public Event NavigatingExtended(ByVal sender As Object, ByVal e As clsWebBrowserNavigator)
    Public Event NewWindowExtended(ByVal sender As Object, ByVal e As clsWebBrowserNewWindow)
    Public Event WBWantsToClose()

    Private Const WM_DESTROY As Integer = &H2
    Private Const WM_PARENTNOTIFY As Integer = &H210

    ''' <summary>
    ''' Last non-empty status text. While the mouse is over a link the status text is the link's
    ''' address, so this is the link a click on a new-window link came from.
    ''' </summary>
    Private strLastStatusText As String = ""

    Protected Overrides Sub OnNavigating(ByVal e As WebBrowserNavigatingEventArgs)
        Try
            Dim strUrl As String = ""
            If e.Url IsNot Nothing Then
                strUrl = e.Url.ToString
            End If
            Dim oNavigator As New clsWebBrowserNavigator(strUrl, e.TargetFrameName)
            RaiseEvent NavigatingExtended(Me, oNavigator)
            ' A handler that sets Cancel stops the navigation itself.
            If oNavigator.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        MyBase.OnNavigating(e)
    End Sub

    Protected Overrides Sub OnStatusTextChanged(ByVal e As EventArgs)
        Try
            Dim strStatus As String = Me.StatusText
            If strStatus IsNot Nothing AndAlso strStatus.Trim <> "" Then
                strLastStatusText = strStatus.Trim
            End If
        Catch ex As Exception
        End Try
        MyBase.OnStatusTextChanged(e)
    End Sub

    Protected Overrides Sub OnNewWindow(ByVal e As CancelEventArgs)
        Try
            Dim oNewWindow As New clsWebBrowserNewWindow
            oNewWindow.Url = GetNewWindowUrl()
            ' The page that asks for the new window.
            If Me.Url IsNot Nothing Then
                oNewWindow.UrlContext = Me.Url.ToString
            End If
            oNewWindow.Cancel = e.Cancel
            RaiseEvent NewWindowExtended(Me, oNewWindow)
            e.Cancel = oNewWindow.Cancel
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod().ToString, ex, "")
        End Try
        MyBase.OnNewWindow(e)
    End Sub

    ''' <summary>
    ''' The plain WebBrowser does not tell which address a new window is for. The link that has the
    ''' focus (a clicked link) is taken first, then the last link shown in the status text.
    ''' </summary>
    Private Function GetNewWindowUrl() As String
        Dim strUrl As String = ""
        Try
            If Me.Document IsNot Nothing AndAlso Me.Document.ActiveElement IsNot Nothing Then
                strUrl = Me.Document.ActiveElement.GetAttribute("href")
            End If
        Catch ex As Exception
            strUrl = ""
        End Try
        If strUrl Is Nothing OrElse strUrl.Trim = "" Then
            strUrl = strLastStatusText
        End If
        Return strUrl
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' window.close() in the page destroys the browser's document window, which the control
        ' hears as WM_PARENTNOTIFY carrying WM_DESTROY.
        If m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt64 And &HFFFF) = WM_DESTROY Then
            RaiseEvent WBWantsToClose()
        End If
        MyBase.WndProc(m)
    End Sub
End Class

''' <summary>
''' The address and target frame of a navigation that is about to start. Cancel stops it.
''' </summary>
Public Class clsWebBrowserNavigator
    Inherits CancelEventArgs
    Public Url As String = ""
    Public Frame As String = ""

    Public Sub New(ByVal strUrl As String, ByVal strFrame As String)
        Url = strUrl
        Frame = strFrame
    End Sub
End Class

''' <summary>
''' A new window the page asks for: Url is its address, UrlContext the page asking. Cancel keeps the
''' browser from opening it.
''' </summary>
Public Class clsWebBrowserNewWindow
    Inherits CancelEventArgs
    Public Url As String = ""
    Public UrlContext As String = ""
End Class
