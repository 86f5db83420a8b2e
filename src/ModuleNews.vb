''' <summary>
''' State shared by the news control and its option dialog, and the error reporting they all use.
''' </summary>
Public Module ModuleNews
    Public frmOptionsNews As DialogOptions
    Public frmMainApp As wcNews
    Public strWebBrowserHeader As String = ""
    Public strSectorPreFix As String = ""
    Public dictIndustry As New Dictionary(Of String, List(Of String))
    Public doAddSourceToTreeView As Boolean = False
    ''' <summary>
    ''' Marker that a news type carries, in brackets, when its news is opened without a popup.
    ''' </summary>
    Public strFixNotReadNews As String = "NR"

    ''' <summary>
    ''' Reports an error (or, with ex Nothing, a message) to the host through the control's
    ''' SendErrorMsg event.
    ''' </summary>
    Public Sub DetectErrorMsg(ByVal strMethod As String, ByVal ex As Exception, ByVal strMessage As String)
        Try
            Dim strError As String = strMessage
            If ex IsNot Nothing Then
                strError = ex.Message & IIf(strMessage <> "", " " & strMessage, "")
            End If
            If frmMainApp IsNot Nothing Then
                frmMainApp.SendErrorMsgToMainApp(strMethod, strError)
            End If
        Catch
        End Try
    End Sub
End Module

Public Enum Language
    Thai = 0
    Eng = 1
    ThaiEng = 2
End Enum

Public Enum TypeDate
    Current = 0
    Previous = 1
    Between = 2
End Enum

Public Enum Multimedia
    multimedia_only = 0
    with_multimedia = 1
    without_multimedia = 2
End Enum

Public Enum IndexZone
    None = 0
    AsiaZone = 1
    AustraliaZone = 2
    AmericaZone = 3
    EuropeZone = 4
    TradingHour = 5
End Enum
