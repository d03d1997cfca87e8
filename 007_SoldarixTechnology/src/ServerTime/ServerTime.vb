' Client proxy that asks a SOAP web service for its current time, either local or UTC. Each
' operation comes in two forms. The synchronous call sends a document-literal, wrapped request
' with no arguments and casts the first returned value to Date. The asynchronous form is a
' Begin/End pair: the End method must receive the IAsyncResult from the matching Begin call to
' obtain that Date.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ServerTime

    <System.Web.Services.WebServiceBindingAttribute(Name:="ServerTimeSoap", [Namespace]:="http://api.soldarix.co.uk/"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ServerTime
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' Sets only a default endpoint; assign Url after construction to reach a different
            ' server.
            Me.Url = "http://localhost/DataService/ServerTime.asmx"
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.soldarix.co.uk/GetTime", RequestNamespace:="http://api.soldarix.co.uk/", ResponseNamespace:="http://api.soldarix.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetTime() As Date
            ' New Object(-1) {} is an empty argument array, since GetTime takes no parameters; the
            ' reply's single return value arrives as results(0).
            Dim results() As Object = Me.Invoke("GetTime", New Object(-1) {})
            Return CType(results(0), Date)
        End Function

        Public Function BeginGetTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTime", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pass the IAsyncResult returned by BeginGetTime; EndInvoke waits for the reply if it has
        ''' not yet arrived.
        ''' </summary>
        Public Function EndGetTime(ByVal asyncResult As System.IAsyncResult) As Date
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Date)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.soldarix.co.uk/GetUTCTime", RequestNamespace:="http://api.soldarix.co.uk/", ResponseNamespace:="http://api.soldarix.co.uk/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUTCTime() As Date
            ' Works like GetTime, except that the request names GetUTCTime, so the service answers
            ' with its UTC time instead.
            Dim results() As Object = Me.Invoke("GetUTCTime", New Object(-1) {})
            Return CType(results(0), Date)
        End Function

        Public Function BeginGetUTCTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUTCTime", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGetUTCTime(ByVal asyncResult As System.IAsyncResult) As Date
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Date)
        End Function
    End Class

End Namespace
