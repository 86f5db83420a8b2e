' Stand-in for the maker's library: reversible symbol encoding (upper-case hex of the UTF-8 bytes).
Imports System.Text

Namespace TorneRel.Libraries.EncryptCharacter

    Public Class EncryptCharacter

        Public Function Encode(ByVal strValue As String) As String
            If String.IsNullOrEmpty(strValue) Then Return ""
            Dim oBuilder As New StringBuilder()
            For Each bValue As Byte In Encoding.UTF8.GetBytes(strValue)
                oBuilder.Append(bValue.ToString("X2"))
            Next
            Return oBuilder.ToString()
        End Function

        Public Function Decode(ByVal strValue As String) As String
            If String.IsNullOrEmpty(strValue) Then Return ""
            Dim strHex As String = strValue.Trim()
            If strHex.Length Mod 2 <> 0 Then Throw New FormatException("Encoded symbol has an odd length.")
            Dim aBytes(strHex.Length \ 2 - 1) As Byte
            For i As Integer = 0 To aBytes.Length - 1
                aBytes(i) = Convert.ToByte(strHex.Substring(i * 2, 2), 16)
            Next
            Return Encoding.UTF8.GetString(aBytes)
        End Function

    End Class

End Namespace
