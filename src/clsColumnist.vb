''' <summary>
''' One columnist of the Columns tab: its title, its page address and the browser on its tab page.
''' Tag stays Nothing until the page has been loaded once.
''' </summary>
Public Class clsColumnist
    Public Title As String = ""
    Public Url As String = ""
    Public Tag As Object
    Public webBrowser As clsExtendedWebBrowser
End Class
