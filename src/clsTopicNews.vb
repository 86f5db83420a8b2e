''' <summary>
''' Keeps the news query of the control and builds it for the service. The query is name=value
''' pairs joined by "&amp;", each value escaped with Uri.EscapeDataString (see the README).
''' </summary>
Public Class clsTopicNews

    ''' <summary>
    ''' The query state: search, dates, multimedia, language and page.
    ''' </summary>
    Public Class TopicValue
        Public strFiltersymbol As String = ""
        Public strTopic As String = ""
        Public strStartdate As String = ""
        Public strEnddate As String = ""
        ''' <summary>
        ''' GetTextDateTme reads "H" as hours, "D" as days and any other value as months.
        ''' </summary>
        Public strPrevtype As String = "M"
        Public strPrevnum As String = "1"
        Public intWheredate As TypeDate = TypeDate.Current
        Public intMultimedia As Multimedia = Multimedia.with_multimedia
        ''' <summary>
        ''' Set by SetLanguage to "T", "E" or "TE", never from the constructor.
        ''' </summary>
        Public strLanguage As String = "TE"
        Public intPage As Integer = 1
    End Class

    ''' <summary>
    ''' The one query state that BuildQuery reads. SetValueStrTemp, SetSearch and Setpage change it.
    ''' </summary>
    Public obj As New TopicValue
    Private RefNews As wcNews

    Public Sub New(ByVal oNews As wcNews)
        RefNews = oNews
    End Sub

    ''' <summary>
    ''' Takes the control's current settings.
    ''' </summary>
    Public Sub SetValueStrTemp()
        Try
            With obj
                ' The symbol is trimmed and upper-cased, while the topic below is only trimmed.
                .strFiltersymbol = RefNews.FilterSymbol.Trim.ToUpper
                .strTopic = RefNews.Topic.Trim
                .strStartdate = RefNews.StartDate
                .strEnddate = RefNews.EndDate
                .strPrevtype = RefNews.PrevTypeDate
                .strPrevnum = RefNews.PrevNum
                .intWheredate = RefNews.WhereDate
                .intMultimedia = RefNews.MultimediaType
                .intPage = RefNews.CurrentPage
            End With
            ' Language is not part of the With block; SetLanguage maps the control's Language
            ' here.
            SetLanguage()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Changes only the page, so the other settings of the last query stay in place.
    ''' </summary>
    Public Sub Setpage(ByVal intPage As Integer)
        obj.intPage = intPage
    End Sub

    Public Sub SetLanguage()
        Select Case RefNews.Language
            Case Language.Thai
                obj.strLanguage = "T"
            Case Language.Eng
                obj.strLanguage = "E"
            ' Any other Language value gives "TE".
            Case Else
                obj.strLanguage = "TE"
        End Select
    End Sub

    ''' <summary>
    ''' Takes the symbol and keyword from the two search boxes, leaving their placeholders out, and
    ''' makes them the control's FilterSymbol and Topic.
    ''' </summary>
    Public Sub SetSearch()
        Try
            ' Replace removes the placeholder words anywhere in the box. For example, "ptt Symbol"
            ' gives "PTT".
            obj.strFiltersymbol = RefNews.Box_searchsymbol.Text.Replace("Symbol", "").Replace("SYMBOL", "").Trim.ToUpper
            obj.strTopic = RefNews.TextBox_search.Text.Replace("Keyword", "").Trim
            ' Written back so the control's FilterSymbol and Topic match what the next query
            ' sends.
            RefNews.FilterSymbol = obj.strFiltersymbol
            RefNews.Topic = obj.strTopic
            RefNews.SetFixBugSearchNews()
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The main list's query, with the source, sector and category filters.
    ''' </summary>
    Public Function GetStrtemp() As String
        Dim strCategory As String = RefNews.Category
        ' With SupportTfexOnly and no category chosen, every category the control was given is
        ' sent instead.
        If RefNews.SupportTfexOnly AndAlso strCategory = "" Then strCategory = InitialNewsCategory()
        Return BuildQuery(RefNews.Source, RefNews.Sector, strCategory)
    End Function

    ''' <summary>
    ''' The active topic tab's query: a numeric ID is a category code, any other ID an industry
    ''' whose sectors come from dictIndustry.
    ''' </summary>
    Public Function GetParam() As String
        Dim strSector As String = "", strCategory As String = ""
        Try
            Dim strID As String = RefNews.PageActive.ID
            ' A numeric ID such as "12" gives category "'12'" and no sector.
            If IsNumeric(strID) Then
                strCategory = "'" & strID & "'"
            ElseIf dictIndustry IsNot Nothing AndAlso dictIndustry.ContainsKey(strID) Then
                For Each strItem As String In dictIndustry(strID)
                    ' With SectorPrefix "SET", the item "SETBANK" is sent as "'BANK'". Items
                    ' without the prefix are sent whole.
                    If RefNews.SectorPrefix <> "" AndAlso strItem.StartsWith(RefNews.SectorPrefix.Trim) Then
                        strItem = strItem.Substring(RefNews.SectorPrefix.Trim.Length)
                    End If
                    ' Sectors are joined as "'BANK','FIN'".
                    strSector &= IIf(strSector = "", "", ",") & "'" & strItem & "'"
                Next
            End If
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
        ' A topic tab's query never carries a source. After a caught error, it is built from
        ' whatever was gathered.
        Return BuildQuery("", strSector, strCategory)
    End Function

    Private Function BuildQuery(ByVal strSource As String, ByVal strSector As String, ByVal strCategory As String) As String
        ' The row order fixes the parameter order. Number values become text because the array is
        ' of String.
        Dim arrPair As String(,) = {{"lang", obj.strLanguage}, {"symbol", obj.strFiltersymbol}, {"keyword", obj.strTopic},
            {"source", strSource}, {"sector", strSector}, {"category", strCategory},
            {"wheredate", CInt(obj.intWheredate)}, {"start", ToQueryDate(obj.strStartdate)}, {"end", ToQueryDate(obj.strEnddate)},
            {"prevnum", obj.strPrevnum}, {"prevtype", obj.strPrevtype}, {"multimedia", CInt(obj.intMultimedia)},
            {"page", obj.intPage}, {"pagesize", RefNews.oPage}}
        Dim strQuery As String = ""
        For i As Integer = 0 To arrPair.GetUpperBound(0)
            ' If turns Nothing into "", so every name is sent. EscapeDataString turns "a,b" into
            ' "a%2Cb", and only the first pair has no "&", for example "lang=TE&symbol=PTT&...".
            strQuery &= IIf(i = 0, "", "&") & arrPair(i, 0) & "=" & Uri.EscapeDataString(If(arrPair(i, 1), ""))
        Next
        Return strQuery
    End Function

    Private Function ToQueryDate(ByVal strDate As String) As String
        ' An empty or unparsable date becomes today, so start and end always have a value. CDate
        ' parses with the current culture, and the output is always yyyy-MM-dd.
        If strDate <> "" AndAlso IsDate(strDate) Then Return CDate(strDate).ToString("yyyy-MM-dd")
        Return Now.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' The date range of the query as shown in Label_date.
    ''' </summary>
    Public Function GetTextDateTme() As String
        Dim strText As String = ""
        Try
            Select Case obj.intWheredate
                Case TypeDate.Between
                    ' Dates go through ToQueryDate, so an empty start date shows today.
                    strText = "Date : " & CDate(ToQueryDate(obj.strStartdate)).ToString("dd/MM/yyyy") & " - " & CDate(ToQueryDate(obj.strEnddate)).ToString("dd/MM/yyyy")
                Case TypeDate.Previous
                    ' For example, prevnum "3" with prevtype "D" gives "Previous 3 Day(s)".
                    strText = "Previous " & obj.strPrevnum & " " & IIf(obj.strPrevtype = "H", "Hour(s)", IIf(obj.strPrevtype = "D", "Day(s)", "Month(s)"))
                Case Else
                    strText = "Date : " & Now.ToString("dd/MM/yyyy")
            End Select
            ' Sets Label_date as well as returning the text.
            RefNews.LabelDate.Text = strText
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
        Return strText
    End Function

    ''' <summary>
    ''' The categories the control was given (NewsOptions), as 'code','code'.
    ''' </summary>
    Public Function InitialNewsCategory() As String
        Dim strCategory As String = ""
        If RefNews.dictAllNewsCategory IsNot Nothing Then
            ' Follows the dictionary's key order. Keys "1" and "5" give "'1','5'", and no
            ' dictionary or no keys give "".
            For Each strCode As String In RefNews.dictAllNewsCategory.Keys
                strCategory &= IIf(strCategory = "", "", ",") & "'" & strCode & "'"
            Next
        End If
        Return strCategory
    End Function
End Class
