''' <summary>
''' One broker message or trade line order of the order log.
''' </summary>
Public Class NewsBarTradeLineItem
    Public id As String = ""
    Public title As String = ""
    Public lang As String = ""
    Public service_id As String = ""
    Public service_name As String = ""
    Public timestamp As String = ""
    Public img_idx As Integer = -1
    Public symbol As String = ""
    Public side As String = ""
    Public price As String = ""
    Public vol As String = ""
    Public status As String = ""
    Public trade_line_condition_id As enumConditions
    Public user_id As String = ""
    Public broker_id As String = ""
    Public account_id As String = ""
End Class

''' <summary>
''' The condition of a trade line order, sent by its number.
''' </summary>
Public Enum enumConditions
    None = 0
    PriceGreaterOrEqual = 1
    PriceLessOrEqual = 2
    Time = 3
End Enum

''' <summary>
''' An order status of the trade line master data: its title template, in which {$SIDE},
''' {$SYMBOL} and {$TIMESTAMP} are filled in.
''' </summary>
Public Class GetTradeLineStatusItem
    Public status As String = ""
    Public cmd As String = ""
End Class
