''' <summary>
''' A topic tab: a category code or an industry key, its page, its list and its running count.
''' </summary>
Public Class clsNewTab
    Public ID As String = ""
    Public TabText As String = ""
    Public TabPage As TabPage
    Public ListView As ListView
    Public Create As Boolean = False
    Public Index As Integer = 0
    Public NewsNumber As Integer = 0
End Class
