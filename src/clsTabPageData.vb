''' <summary>
''' The page and query state of one tab, kept so the tab shows the same page and dates when it is
''' selected again.
''' </summary>
Public Class clsTabPageData
    Public TextDateTime As String = ""
    Public TotalPage As Integer = 1
    Public CurPageIdx As Integer = 1
    Public PrevDateType As String = "M"
    Public Prevnum As Integer = 1
    Public WhereDate As TypeDate = TypeDate.Current
    Public MultimediaType As Multimedia = Multimedia.with_multimedia
    Public StartDate As String = ""
    Public EndDate As String = ""
    Public TextKeyword As String = ""
    Public TextSearch As String = ""
    Public DateTime As String = ""
End Class
