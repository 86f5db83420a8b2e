' Example host: a form with a docked news control. Each Name=Value argument sets a property or
' public field of the control; each line of standard input is a broadcast message (DataInBCS
' when it starts with "BCS ", else DataIn), or "ORDERS …" / "ORDER …" for the trade line order
' log; every event the control raises is written to standard output as one line.
Imports System.Drawing
Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports prjNews

Public Module NewsHost
    Private oForm As Form
    Private oNews As wcNews

    Public Sub Main(ByVal args As String())
        ' The terminal runs in the en-GB culture, which the control's dates are written in.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Application.EnableVisualStyles()
        oForm = New Form With {.Text = "News", .Width = 1200, .Height = 700}
        oNews = New wcNews With {.Dock = DockStyle.Fill}
        For Each strArg As String In args
            Dim intPos As Integer = strArg.IndexOf("="c)
            If intPos > 0 Then SetMember(strArg.Substring(0, intPos), strArg.Substring(intPos + 1))
        Next
        For Each oEvent As EventInfo In GetType(wcNews).GetEvents(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            Dim arrParam = oEvent.EventHandlerType.GetMethod("Invoke").GetParameters().Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray()
            Dim oBody = Expression.Call(GetType(NewsHost).GetMethod("PrintEvent"), Expression.Constant(oEvent.Name),
                Expression.NewArrayInit(GetType(Object), arrParam.Select(Function(p) Expression.Convert(p, GetType(Object)))))
            oEvent.AddEventHandler(oNews, Expression.Lambda(oEvent.EventHandlerType, oBody, arrParam).Compile())
        Next
        AddHandler oNews.saveMsgBCS, Sub(oReadMsg As clsNewsIDList) oReadMsg.Save(oNews.XMLPath)
        oForm.Controls.Add(oNews)
        AddHandler oForm.Shown, AddressOf Form_Shown
        Application.Run(oForm)
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As EventArgs)
        oNews.LoadControl()
        ' The broker list is asked for once the news list has come in (only one request runs at a time).
        If oNews.IsSupportBCS AndAlso oNews.IsSupportTradLineOrderLog Then
            oNews.InitialBCS()
        ElseIf oNews.IsSupportBCS Then
            AddHandler oNews.LoadComplete, AddressOf News_LoadComplete
        End If
        Dim oReader As New Thread(AddressOf ReadInput) With {.IsBackground = True}
        oReader.Start()
    End Sub

    Private Sub News_LoadComplete(ByVal strSymbol As String, ByVal strStatus As String)
        RemoveHandler oNews.LoadComplete, AddressOf News_LoadComplete
        oNews.InitialBCS()
    End Sub

    Private Sub ReadInput()
        Dim strLine As String = Console.ReadLine()
        While strLine IsNot Nothing
            Dim strMsg As String = strLine
            oForm.Invoke(Sub() HandleLine(strMsg))
            strLine = Console.ReadLine()
        End While
    End Sub

    Private Sub HandleLine(ByVal strLine As String)
        If strLine.StartsWith("BCS ") Then
            oNews.DataInBCS(strLine.Substring(4))
        ElseIf strLine.StartsWith("ORDERS ") Then
            oNews.InitializeTradeLineOrder(strLine.Substring(7).Split("|"c).Select(AddressOf ToOrder).ToList())
        ElseIf strLine.StartsWith("ORDER ") Then
            oNews.AddTradeLineOrder(ToOrder(strLine.Substring(6)))
        Else
            oNews.DataIn(strLine)
        End If
    End Sub

    ''' <summary>
    ''' An order as "id;symbol;side;price;volume;status;timestamp".
    ''' </summary>
    Private Function ToOrder(ByVal strOrder As String) As NewsBarTradeLineItem
        Dim arr As String() = strOrder.Split(";"c)
        Dim oItem As New NewsBarTradeLineItem With {.id = arr(0), .symbol = arr(1), .side = arr(2), .price = arr(3), .vol = arr(4), .status = arr(5), .timestamp = arr(6)}
        Return oNews.InitializeTradeLineOrderTitle(oItem)
    End Function

    Public Sub PrintEvent(ByVal strName As String, ByVal arrArgs As Object())
        Dim arrText = arrArgs.Select(Function(o) If(TypeOf o Is clsNewsIDList, String.Join(";", CType(o, clsNewsIDList).ListOfReadMsg.Select(Function(m) m.NewsID)),
            If(TypeOf o Is MouseEventArgs, CType(o, MouseEventArgs).Button.ToString(), If(o, "").ToString())))
        Console.WriteLine(strName & "(" & String.Join(", ", arrText) & ")")
    End Sub

    ''' <summary>
    ''' Sets a property or public field from its text: colours as names or #RRGGBB, enums by name,
    ''' lists as "a;b", dictionaries as "key:value;key:value" (an Industry value as "S1,S2").
    ''' </summary>
    Private Sub SetMember(ByVal strName As String, ByVal strValue As String)
        Dim oProp As PropertyInfo = GetType(wcNews).GetProperty(strName)
        Dim oField As FieldInfo = GetType(wcNews).GetField(strName)
        Dim oType As Type = If(oProp IsNot Nothing, oProp.PropertyType, If(oField IsNot Nothing, oField.FieldType, Nothing))
        If oType Is Nothing Then
            Console.Error.WriteLine("Unknown setting " & strName)
            Return
        End If
        Dim oValue As Object
        If oType Is GetType(Color) Then
            oValue = ColorTranslator.FromHtml(strValue)
        ElseIf oType.IsEnum Then
            oValue = [Enum].Parse(oType, strValue, True)
        ElseIf oType Is GetType(List(Of String)) Then
            oValue = strValue.Split(";"c).ToList()
        ElseIf oType.IsGenericType AndAlso oType.GetGenericTypeDefinition() Is GetType(Dictionary(Of ,)) Then
            Dim oDict As IDictionary = Activator.CreateInstance(oType)
            For Each strPair As String In strValue.Split(";"c)
                Dim arr As String() = strPair.Split(New Char() {":"c}, 2)
                Dim oValueType As Type = oType.GetGenericArguments()(1)
                If oValueType Is GetType(List(Of String)) Then
                    oDict(arr(0)) = arr(1).Split(","c).ToList()
                ElseIf oValueType Is GetType(GetTradeLineStatusItem) Then
                    oDict(arr(0)) = New GetTradeLineStatusItem With {.status = arr(0), .cmd = arr(1)}
                Else
                    oDict(arr(0)) = arr(1)
                End If
            Next
            oValue = oDict
        Else
            oValue = Convert.ChangeType(strValue, oType, Globalization.CultureInfo.InvariantCulture)
        End If
        If oProp IsNot Nothing Then oProp.SetValue(oNews, oValue) Else oField.SetValue(oNews, oValue)
    End Sub
End Module
