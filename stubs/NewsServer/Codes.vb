' Stand-in for the maker's news server: computes the answer of each ReturnValue code from the data files.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports TorneRel.Libraries.Compression
Imports TorneRel.Libraries.EncryptCharacter

Module Codes

    Private Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

    Public Function Answer(ByVal strFolder As String, ByVal strKey As String, ByVal strCode As String, ByVal strParam As String, ByVal strHost As String) As String
        Select Case strCode
            Case "#003COMMA"
                Return NewsList(strFolder, strKey, strParam)
            Case "200"
                Return DateTime.Now.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
            Case "067"
                Return String.Join("|", ReadDataLines(Path.Combine(strFolder, "services.txt")))
            Case "066"
                Return BrokerMessages(strFolder, strParam)
            Case "070"
                Return Columnists(strFolder, strHost)
            Case Else
                Throw New ArgumentException("Unknown code: " & strCode)
        End Select
    End Function

    ' Data lines of a file: blank lines and lines starting with "'" are skipped.
    Private Function ReadDataLines(ByVal strFile As String) As List(Of String)
        Dim oLines As New List(Of String)
        For Each strLine As String In File.ReadAllLines(strFile, Encoding.UTF8)
            If strLine.Trim() = "" OrElse strLine.StartsWith("'") Then Continue For
            oLines.Add(strLine)
        Next
        Return oLines
    End Function

    ' "yyyy-MM-dd HH:mm:ss", or "D-n HH:mm:ss" for n days before today.
    Private Function ResolveDate(ByVal strValue As String, ByRef dtResult As DateTime) As Boolean
        strValue = strValue.Trim()
        If strValue.StartsWith("D-") Then
            Dim aParts() As String = strValue.Substring(2).Split(" "c)
            Dim iDays As Integer
            Dim oTime As TimeSpan
            If aParts.Length <> 2 OrElse Not Integer.TryParse(aParts(0), iDays) OrElse
               Not TimeSpan.TryParseExact(aParts(1), "hh\:mm\:ss", CultureInfo.InvariantCulture, oTime) Then Return False
            dtResult = DateTime.Today.AddDays(-iDays).Add(oTime)
            Return True
        End If
        Return DateTime.TryParseExact(strValue, DATE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, dtResult)
    End Function

    ' A list like 'S1','S2' as a set; empty list = Nothing (any value).
    Private Function ParseList(ByVal strValue As String) As HashSet(Of String)
        Dim oSet As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each strItem As String In strValue.Split(","c)
            Dim strClean As String = strItem.Trim().Trim("'"c).Trim()
            If strClean <> "" Then oSet.Add(strClean)
        Next
        If oSet.Count = 0 Then Return Nothing
        Return oSet
    End Function

    Private Function ToInt(ByVal strValue As String, ByVal iDefault As Integer) As Integer
        Dim iValue As Integer
        If Integer.TryParse(strValue, iValue) Then Return iValue
        Return iDefault
    End Function

    Private Function NewsList(ByVal strFolder As String, ByVal strKey As String, ByVal strParam As String) As String
        Dim strQuery As String = strParam
        Dim iBar As Integer = strParam.LastIndexOf("|"c)
        If iBar >= 0 Then strQuery = strParam.Substring(0, iBar)

        Dim oQuery As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each strPair As String In strQuery.Split("&"c)
            If strPair = "" Then Continue For
            Dim iEq As Integer = strPair.IndexOf("="c)
            If iEq < 0 Then
                oQuery(strPair) = ""
            Else
                oQuery(strPair.Substring(0, iEq)) = Uri.UnescapeDataString(strPair.Substring(iEq + 1))
            End If
        Next
        Dim GetQ As Func(Of String, String) = Function(strName) If(oQuery.ContainsKey(strName), oQuery(strName).Trim(), "")

        Dim strLang As String = GetQ("lang").ToUpperInvariant()
        Dim strSymbol As String = GetQ("symbol")
        Dim strKeyword As String = GetQ("keyword")
        Dim oSources As HashSet(Of String) = ParseList(GetQ("source"))
        Dim oSectors As HashSet(Of String) = ParseList(GetQ("sector"))
        Dim oCategories As HashSet(Of String) = ParseList(GetQ("category"))
        Dim strWhereDate As String = GetQ("wheredate")
        Dim iPrevNum As Integer = ToInt(GetQ("prevnum"), 0)
        Dim strPrevType As String = GetQ("prevtype").ToUpperInvariant()
        Dim strMultimedia As String = GetQ("multimedia")
        Dim iPage As Integer = Math.Max(1, ToInt(GetQ("page"), 1))
        Dim iPageSize As Integer = ToInt(GetQ("pagesize"), 50)
        If iPageSize <= 0 Then iPageSize = 50

        Dim dtFrom As DateTime = DateTime.MinValue
        Dim dtTo As DateTime = DateTime.MaxValue
        Select Case strWhereDate
            Case "0"
                dtFrom = DateTime.Today
                dtTo = DateTime.Today.AddDays(1).AddTicks(-1)
            Case "1"
                Select Case strPrevType
                    Case "H" : dtFrom = DateTime.Now.AddHours(-iPrevNum)
                    Case "M" : dtFrom = DateTime.Now.AddMonths(-iPrevNum)
                    Case Else : dtFrom = DateTime.Now.AddDays(-iPrevNum)
                End Select
            Case "2"
                Dim dtDate As DateTime
                If DateTime.TryParseExact(GetQ("start"), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtDate) Then dtFrom = dtDate
                If DateTime.TryParseExact(GetQ("end"), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtDate) Then dtTo = dtDate.AddDays(1).AddTicks(-1)
        End Select

        Dim oMatches As New List(Of KeyValuePair(Of DateTime, String()))
        For Each strLine As String In ReadDataLines(Path.Combine(strFolder, "news.txt"))
            Dim aFields() As String = strLine.Split("#"c)
            If aFields.Length < 11 Then Continue For
            Dim dtNews As DateTime
            If Not ResolveDate(aFields(2), dtNews) Then Continue For
            Dim strRecLang As String = aFields(8).Trim().ToUpperInvariant()
            If (strLang = "T" OrElse strLang = "E") AndAlso strRecLang <> strLang Then Continue For
            If strSymbol <> "" AndAlso Not String.Equals(aFields(0).Trim(), strSymbol, StringComparison.OrdinalIgnoreCase) Then Continue For
            If strKeyword <> "" AndAlso aFields(1).IndexOf(strKeyword, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            If oSources IsNot Nothing AndAlso Not oSources.Contains(aFields(4).Trim()) Then Continue For
            If oSectors IsNot Nothing AndAlso Not oSectors.Contains(aFields(6).Trim()) Then Continue For
            If oCategories IsNot Nothing AndAlso Not aFields(5).Split(";"c).Any(Function(s) oCategories.Contains(s.Trim())) Then Continue For
            If dtNews < dtFrom OrElse dtNews > dtTo Then Continue For
            Dim strBullet As String = aFields(10).Trim()
            If strMultimedia = "0" AndAlso strBullet <> "4" Then Continue For
            If strMultimedia = "2" AndAlso strBullet = "4" Then Continue For
            oMatches.Add(New KeyValuePair(Of DateTime, String())(dtNews, aFields))
        Next

        Dim oSorted As List(Of KeyValuePair(Of DateTime, String())) = oMatches.OrderByDescending(Function(p) p.Key).ToList()
        Dim iTotalPages As Integer = Math.Max(1, CInt(Math.Ceiling(oSorted.Count / iPageSize)))
        Dim oEncoder As New EncryptCharacter()
        Dim oRows As New List(Of String)
        For Each oPair As KeyValuePair(Of DateTime, String()) In oSorted.Skip((iPage - 1) * iPageSize).Take(iPageSize)
            Dim aOut() As String = CType(oPair.Value.Clone(), String())
            If aOut.Length < 12 Then ReDim Preserve aOut(11)
            For i As Integer = 0 To aOut.Length - 1
                If aOut(i) Is Nothing Then aOut(i) = ""
            Next
            aOut(0) = oEncoder.Encode(aOut(0).Trim())
            aOut(2) = oPair.Key.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
            oRows.Add(String.Join("#", aOut))
        Next

        Dim oCompress As New CompressString(Encoding.UTF8)
        oCompress.Passphrase = strKey
        oCompress.UnCompressed = String.Join(",,", oRows) & "|" & iTotalPages.ToString(CultureInfo.InvariantCulture)
        Return oCompress.Compressed
    End Function

    Private Function BrokerMessages(ByVal strFolder As String, ByVal strParam As String) As String
        Dim aParam() As String = strParam.Split("|"c)
        If aParam.Length < 4 Then Throw New ArgumentException("066 needs CustomerID|rows|supportTradeLine|userId|accounts")
        Dim strCustomer As String = aParam(0).Trim()
        Dim iRows As Integer = ToInt(aParam(1), Integer.MaxValue)
        If iRows < 0 Then iRows = Integer.MaxValue
        Dim bTradeLine As Boolean = String.Equals(aParam(2).Trim(), "True", StringComparison.OrdinalIgnoreCase)
        Dim strUserId As String = aParam(3).Trim()
        Dim oAccounts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If aParam.Length >= 5 Then
            For Each strAccount As String In aParam(4).Split(";"c)
                If strAccount.Trim() <> "" Then oAccounts.Add(strAccount.Trim())
            Next
        End If

        Dim oMatches As New List(Of KeyValuePair(Of DateTime, String()))
        For Each strLine As String In ReadDataLines(Path.Combine(strFolder, "bcs.txt"))
            Dim aFields() As String = strLine.Split(";"c)
            If aFields.Length < 7 Then Continue For
            If aFields(3).Trim() <> strCustomer Then Continue For
            If aFields.Length >= 18 Then
                If Not bTradeLine Then Continue For
                If Not oAccounts.Contains(aFields(17).Trim()) AndAlso aFields(15).Trim() <> strUserId Then Continue For
            End If
            Dim dtRow As DateTime
            If Not ResolveDate(aFields(2), dtRow) Then Continue For
            aFields(2) = dtRow.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
            oMatches.Add(New KeyValuePair(Of DateTime, String())(dtRow, aFields))
        Next

        Return String.Join("|", oMatches.OrderByDescending(Function(p) p.Key).Take(iRows).Select(Function(p) String.Join(";", p.Value)))
    End Function

    Private Function Columnists(ByVal strFolder As String, ByVal strHost As String) As String
        If String.IsNullOrEmpty(strHost) Then strHost = "127.0.0.1"
        Dim oItems As New List(Of String)
        For Each strLine As String In ReadDataLines(Path.Combine(strFolder, "columnists.txt"))
            Dim iSemi As Integer = strLine.LastIndexOf(";"c)
            If iSemi < 0 Then Continue For
            oItems.Add(strLine.Substring(0, iSemi) & ";http://" & strHost & "/" & strLine.Substring(iSemi + 1).Trim().TrimStart("/"c))
        Next
        Return String.Join("|", oItems)
    End Function

End Module
