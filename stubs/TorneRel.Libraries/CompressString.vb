' Stand-in for the maker's library: text compression (GZip, then AES-CBC keyed by a passphrase, then Base64).
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text

Namespace TorneRel.Libraries.Compression

    Public Class CompressString

        Private Shared ReadOnly aSalt() As Byte = Encoding.ASCII.GetBytes("NewsStandInSalt1")
        Private oEncoding As Encoding
        Private strPassphrase As String = ""
        Private strCompressed As String = ""
        Private strUnCompressed As String = ""

        Public Sub New(ByVal oEncoding As Encoding)
            If oEncoding Is Nothing Then oEncoding = Encoding.UTF8
            Me.oEncoding = oEncoding
        End Sub

        Public Property Passphrase As String
            Get
                Return strPassphrase
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                strPassphrase = value
            End Set
        End Property

        Public Property Compressed As String
            Get
                Return strCompressed
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then
                    strCompressed = ""
                    strUnCompressed = ""
                    Return
                End If
                Dim aPlain() As Byte = Crypt(Convert.FromBase64String(value.Trim()), False)
                Using oInput As New MemoryStream(aPlain), oZip As New GZipStream(oInput, CompressionMode.Decompress), oOutput As New MemoryStream()
                    oZip.CopyTo(oOutput)
                    strUnCompressed = oEncoding.GetString(oOutput.ToArray())
                End Using
                strCompressed = value
            End Set
        End Property

        Public Property UnCompressed As String
            Get
                Return strUnCompressed
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then
                    strUnCompressed = ""
                    strCompressed = ""
                    Return
                End If
                Dim aZipped() As Byte
                Using oOutput As New MemoryStream()
                    Using oZip As New GZipStream(oOutput, CompressionMode.Compress)
                        Dim aBytes() As Byte = oEncoding.GetBytes(value)
                        oZip.Write(aBytes, 0, aBytes.Length)
                    End Using
                    aZipped = oOutput.ToArray()
                End Using
                strCompressed = Convert.ToBase64String(Crypt(aZipped, True))
                strUnCompressed = value
            End Set
        End Property

        Private Function Crypt(ByVal aData() As Byte, ByVal bEncrypt As Boolean) As Byte()
            Using oDerive As New Rfc2898DeriveBytes(strPassphrase, aSalt, 1000), oAes As Aes = Aes.Create()
                oAes.Mode = CipherMode.CBC
                oAes.Padding = PaddingMode.PKCS7
                oAes.Key = oDerive.GetBytes(32)
                oAes.IV = oDerive.GetBytes(16)
                Dim oTransform As ICryptoTransform
                If bEncrypt Then
                    oTransform = oAes.CreateEncryptor()
                Else
                    oTransform = oAes.CreateDecryptor()
                End If
                Using oTransform
                    Return oTransform.TransformFinalBlock(aData, 0, aData.Length)
                End Using
            End Using
        End Function

    End Class

End Namespace
