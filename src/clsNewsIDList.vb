Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The ids of the broker messages and orders already read, kept in BCSMsg.xml in the XML folder.
''' </summary>
Public Class clsNewsIDList
    ''' <summary>
    ''' XmlSerializer in Save writes this public list, so each read id becomes one clsNewsID element
    ''' in BCSMsg.xml.
    ''' </summary>
    Public ListOfReadMsg As New List(Of clsNewsID)

    Public Function ChkOpenMsg(ByVal strNewsID As String) As Boolean
        ' Compares each kept id in turn with an exact, case-sensitive match; an empty list gives
        ' False.
        Return ListOfReadMsg.Any(Function(m) m.NewsID = strNewsID)
    End Function

    Public Sub Save(ByVal strFolder As String)
        Try
            ' An empty folder saves nothing. CreateDirectory also makes any missing parent
            ' folders, and StreamWriter replaces an older BCSMsg.xml.
            If strFolder = "" Then Exit Sub
            Directory.CreateDirectory(strFolder)
            Using oWriter As New StreamWriter(Path.Combine(strFolder, "BCSMsg.xml"))
                Dim oSerializer As New XmlSerializer(GetType(clsNewsIDList))
                oSerializer.Serialize(oWriter, Me)
            End Using
        Catch ex As Exception
            DetectErrorMsg(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.ToString & ", " & System.Reflection.MethodBase.GetCurrentMethod.ToString(), ex, "")
        End Try
    End Sub
End Class

Public Class clsNewsID
    Public NewsID As String = ""
End Class
