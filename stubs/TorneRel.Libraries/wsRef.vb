' Stand-in for the maker's library: SOAP client for the news service (ReturnValue, sync and async).
Imports System.ComponentModel
Imports System.Net
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace TorneRel.Libraries.WebService.wsRef

    Public Delegate Sub ReturnValueCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnValueCompletedEventArgs)

    <WebServiceBinding(Name:="ServiceSoap", Namespace:="http://tempuri.org/")>
    Public Class Service
        Inherits SoapHttpClientProtocol

        Private oReturnValueDone As System.Threading.SendOrPostCallback
        Private bKeepAlive As Boolean = True
        Private oHttpVersion As System.Version = HttpVersion.Version11

        Public Event ReturnValueCompleted As ReturnValueCompletedEventHandler

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property MyKeepAlive As Boolean
            Get
                Return bKeepAlive
            End Get
            Set(ByVal value As Boolean)
                bKeepAlive = value
            End Set
        End Property

        Public Property MyHttpVersion As System.Version
            Get
                Return oHttpVersion
            End Get
            Set(ByVal value As System.Version)
                oHttpVersion = value
            End Set
        End Property

        Protected Overrides Function GetWebRequest(ByVal oUri As Uri) As WebRequest
            Dim oRequest As WebRequest = MyBase.GetWebRequest(oUri)
            Dim oHttp As HttpWebRequest = TryCast(oRequest, HttpWebRequest)
            If oHttp IsNot Nothing Then
                oHttp.KeepAlive = bKeepAlive
                If oHttpVersion IsNot Nothing Then oHttp.ProtocolVersion = oHttpVersion
            End If
            Return oRequest
        End Function

        <SoapDocumentMethod("http://tempuri.org/ReturnValue", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ReturnValue(ByVal strKey As String, ByVal strCode As String, ByVal strParam As String) As String
            Dim aResults() As Object = Me.Invoke("ReturnValue", New Object() {strKey, strCode, strParam})
            Return CStr(aResults(0))
        End Function

        Public Overloads Sub ReturnValueAsync(ByVal strKey As String, ByVal strCode As String, ByVal strParam As String)
            Me.ReturnValueAsync(strKey, strCode, strParam, Nothing)
        End Sub

        Public Overloads Sub ReturnValueAsync(ByVal strKey As String, ByVal strCode As String, ByVal strParam As String, ByVal oUserState As Object)
            If oReturnValueDone Is Nothing Then
                oReturnValueDone = AddressOf OnReturnValueDone
            End If
            Me.InvokeAsync("ReturnValue", New Object() {strKey, strCode, strParam}, oReturnValueDone, oUserState)
        End Sub

        Private Sub OnReturnValueDone(ByVal oArg As Object)
            Dim oArgs As InvokeCompletedEventArgs = CType(oArg, InvokeCompletedEventArgs)
            RaiseEvent ReturnValueCompleted(Me, New ReturnValueCompletedEventArgs(oArgs.Results, oArgs.Error, oArgs.Cancelled, oArgs.UserState))
        End Sub
    End Class

    Public Class ReturnValueCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private aResults() As Object

        Friend Sub New(ByVal aResults() As Object, ByVal oError As Exception, ByVal bCancelled As Boolean, ByVal oUserState As Object)
            MyBase.New(oError, bCancelled, oUserState)
            Me.aResults = aResults
        End Sub

        Public ReadOnly Property Result As String
            Get
                Me.RaiseExceptionIfNecessary()
                Return CStr(aResults(0))
            End Get
        End Property
    End Class

End Namespace
