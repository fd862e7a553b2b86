' The rest of the srRegister proxy: the service contract that RegisterClient implements.
Namespace srRegister

    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="srRegister.IRegister")>  _
    Public Interface IRegister

        <System.ServiceModel.OperationContractAttribute()>  _
        Function GetDataUsingDataContract(ByVal composite As ALTAVEL.srRegister.CompositeType) As ALTAVEL.srRegister.CompositeType

        <System.ServiceModel.OperationContractAttribute()>  _
        Function GetPollCode(ByVal _identity As String, ByVal appName As String) As String

        <System.ServiceModel.OperationContractAttribute()>  _
        Function ExecuteProc(ByVal paramesInput As System.Collections.Generic.Dictionary(Of String, String), ByVal paramesOut() As String, ByVal procName As String) As String

        <System.ServiceModel.OperationContractAttribute()>  _
        Function RegisterUser(ByVal mbUser As ALTAVEL.srRegister.CustomMembershipUser) As String

        <System.ServiceModel.OperationContractAttribute()>  _
        Function UserLoginBehavior(ByVal userName As String, ByVal appName As String) As String

        <System.ServiceModel.OperationContractAttribute()>  _
        Function GetCustomMembershipUser(ByVal composite As ALTAVEL.srRegister.CustomMembershipUser) As ALTAVEL.srRegister.CustomMembershipUser

        <System.ServiceModel.OperationContractAttribute()>  _
        Function GetOnlineUser(ByVal time1 As String, ByVal time2 As String, ByVal appName As String) As System.Data.DataSet

        <System.ServiceModel.OperationContractAttribute()>  _
        Function AddUserToGroup(ByVal userName As String, ByVal groupName As String) As String

        <System.ServiceModel.OperationContractAttribute()>  _
        Function ScanPollCode(ByVal swhere As String, ByVal appName As String) As System.Data.DataSet

        <System.ServiceModel.OperationContractAttribute()>  _
        Function AddComputerSign(ByVal userName As String, ByVal computerSign As String, ByVal appName As String) As String

        <System.ServiceModel.OperationContractAttribute()>  _
        Function ChangeUserPassword(ByVal username As String, ByVal pwd As String, ByVal appName As String) As Boolean
    End Interface
End Namespace
