
Namespace WebHelpService

    ''' <summary>
    ''' Client of the help service (SOAP 1.1, namespace http://tempuri.org/). Its address is the
    ''' WebHelpServiceUrl setting.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="WebHelpServiceSoap", [Namespace]:="http://tempuri.org/")>
    Public Class WebHelpService
        Inherits SoapHttpClientProtocol

        ' Read once, before the protocol's own set-up loads the web services configuration.
        Private Shared ReadOnly ServiceUrl As String = System.Configuration.ConfigurationManager.AppSettings("WebHelpServiceUrl")

        Public Sub New()
            MyBase.New()
            Me.Url = ServiceUrl
        End Sub

        ''' <summary>
        ''' The help version of the product, raised whenever its topics change.
        ''' </summary>
        <SoapDocumentMethodAttribute("http://tempuri.org/GetVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetVersion(ByVal ProductId As String, ByVal UserName As String, ByVal Password As String) As Integer
            Return CType(Me.Invoke("GetVersion", New Object() {ProductId, UserName, Password})(0), Integer)
        End Function

        ''' <summary>
        ''' The product's topic list and version, as packed DataSet XML (see ProcessByteData).
        ''' </summary>
        <SoapDocumentMethodAttribute("http://tempuri.org/GetTopicMaster", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetTopicMaster(ByVal ProductId As String, ByVal UserName As String, ByVal Password As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Return CType(Me.Invoke("GetTopicMaster", New Object() {ProductId, UserName, Password})(0), Byte())
        End Function

        ''' <summary>
        ''' Greater than 0 when the service accepts the user name and password.
        ''' </summary>
        <SoapDocumentMethodAttribute("http://tempuri.org/IsUserValid", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function IsUserValid(ByVal UserName As String, ByVal Password As String) As Integer
            Return CType(Me.Invoke("IsUserValid", New Object() {UserName, Password})(0), Integer)
        End Function
    End Class
End Namespace
