Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srRegister
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RegisterSoap", [Namespace]:="http://Microsoft.SDN/registerWS"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomMembershipUser))>  _
    Partial Public Class Register
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Document/literal wrapped binding: the argument goes inside a RegisterUser element in the
        ''' registerWS namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Microsoft.SDN/registerWS/RegisterUser", RequestNamespace:="http://Microsoft.SDN/registerWS", ResponseNamespace:="http://Microsoft.SDN/registerWS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegisterUser(ByVal strUserInfo As Object) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            ' Invoke serializes the single argument. The XmlInclude on the class lets a
            ' CustomMembershipUser passed as Object be written with its own type. results holds
            ' the reply parts in order.
            Dim results() As Object = Me.Invoke("RegisterUser", New Object() {strUserInfo})
            ' The first part is the nullable return element, so a nil reply comes back as Nothing.
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
