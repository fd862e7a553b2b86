' The rest of the srUserGroup proxy: the UserGroup client class, with the operations the program calls.
Namespace srUserGroup

    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserGroupSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/directory/")> _
    Public Class UserGroup
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.Url = Global.ALTAVEL.My.MySettings.Default.ALTAVEL_srUserGroup_UserGroup
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/directory/GetUserInfo", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUserInfo(ByVal userLoginName As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetUserInfo", New Object() {userLoginName})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/directory/GetGroupCollectionFromUser", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGroupCollectionFromUser(ByVal userLoginName As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetGroupCollectionFromUser", New Object() {userLoginName})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/directory/AddUserToGroup", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub AddUserToGroup(ByVal groupName As String, ByVal userName As String, ByVal userLoginName As String, ByVal userEmail As String, ByVal userNotes As String)
            Me.Invoke("AddUserToGroup", New Object() {groupName, userName, userLoginName, userEmail, userNotes})
        End Sub
    End Class
End Namespace
