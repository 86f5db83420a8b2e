' Stand-in for the maker's library: parser for one "#"-separated broadcast message.
Namespace TorneRel.Libraries.BroadcastMsg

    Public Class Message

        Public Enum NEWS_NH
            DATE_SYS = 1
            DATETIME_NEWS = 1
            TVCH = 2
            NEWSHEADLINE = 2
            NEWS_SOURCE = 3
            SYMBOL = 4
            SECTOR = 5
            NEWS_CAT = 6
            NEWS_BULLET = 7
            NEWS_PREFIX = 8
            NEWS_SUFFIX = 9
            LANG = 10
            IMPORTANT_FLAG = 11
            TRACKING_NUMBER = 12
            LASTFOURDIGITNEWSID = 13
            LIST_OF_SERVICE_CODE = 14
            CUT_OFF_TIME = 15
            SUB_ID = 16
        End Enum

        Private aFields() As String = New String() {}

        Public Sub DataInMsg(ByVal strText As String)
            If strText Is Nothing Then
                aFields = New String() {}
            Else
                aFields = strText.Split("#"c)
            End If
        End Sub

        Public ReadOnly Property MsgType As String
            Get
                If aFields.Length = 0 Then Return ""
                Return aFields(0)
            End Get
        End Property

        Public Function GetValue(ByVal eField As NEWS_NH) As String
            Dim iIndex As Integer = CInt(eField)
            If iIndex < 0 OrElse iIndex >= aFields.Length Then Return ""
            Return aFields(iIndex)
        End Function

    End Class

End Namespace
