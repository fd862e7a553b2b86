Option Strict On
Option Explicit On


Namespace srRegister
    
    ''' <summary>
    ''' User record exchanged with the register service. The Name and Namespace here must match the
    ''' service's contract, or no member will map.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="CustomMembershipUser", [Namespace]:="http://schemas.datacontract.org/2004/07/RegisterService"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CustomMembershipUser
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements the service sends that this class has no member for. They are sent back
        ''' on the next call instead of being lost.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets the formatters accept serialized data where this field is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UAnswerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UAppNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UCompanyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UDepartmentField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UEmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UPositionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UPwdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UQQField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UQuestionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private URealNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UTelephoneField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataMember without IsRequired, so a missing element in a message leaves the property at
        ''' Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UAnswer() As String
            Get
                Return Me.UAnswerField
            End Get
            Set
                ' Compares references, not text. Assigning an equal but separate string still
                ' raises PropertyChanged, while assigning the same instance, or Nothing over
                ' Nothing, raises nothing.
                If (object.ReferenceEquals(Me.UAnswerField, value) <> true) Then
                    Me.UAnswerField = value
                    Me.RaisePropertyChanged("UAnswer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UAppName() As String
            Get
                Return Me.UAppNameField
            End Get
            Set
                If (object.ReferenceEquals(Me.UAppNameField, value) <> true) Then
                    Me.UAppNameField = value
                    Me.RaisePropertyChanged("UAppName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UCompany() As String
            Get
                Return Me.UCompanyField
            End Get
            Set
                If (object.ReferenceEquals(Me.UCompanyField, value) <> true) Then
                    Me.UCompanyField = value
                    Me.RaisePropertyChanged("UCompany")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UDepartment() As String
            Get
                Return Me.UDepartmentField
            End Get
            Set
                If (object.ReferenceEquals(Me.UDepartmentField, value) <> true) Then
                    Me.UDepartmentField = value
                    Me.RaisePropertyChanged("UDepartment")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UEmail() As String
            Get
                Return Me.UEmailField
            End Get
            Set
                If (object.ReferenceEquals(Me.UEmailField, value) <> true) Then
                    Me.UEmailField = value
                    Me.RaisePropertyChanged("UEmail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UName() As String
            Get
                Return Me.UNameField
            End Get
            Set
                If (object.ReferenceEquals(Me.UNameField, value) <> true) Then
                    Me.UNameField = value
                    Me.RaisePropertyChanged("UName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UPosition() As String
            Get
                Return Me.UPositionField
            End Get
            Set
                If (object.ReferenceEquals(Me.UPositionField, value) <> true) Then
                    Me.UPositionField = value
                    Me.RaisePropertyChanged("UPosition")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UPwd() As String
            Get
                Return Me.UPwdField
            End Get
            Set
                If (object.ReferenceEquals(Me.UPwdField, value) <> true) Then
                    Me.UPwdField = value
                    Me.RaisePropertyChanged("UPwd")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UQQ() As String
            Get
                Return Me.UQQField
            End Get
            Set
                If (object.ReferenceEquals(Me.UQQField, value) <> true) Then
                    Me.UQQField = value
                    Me.RaisePropertyChanged("UQQ")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UQuestion() As String
            Get
                Return Me.UQuestionField
            End Get
            Set
                If (object.ReferenceEquals(Me.UQuestionField, value) <> true) Then
                    Me.UQuestionField = value
                    Me.RaisePropertyChanged("UQuestion")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property URealName() As String
            Get
                Return Me.URealNameField
            End Get
            Set
                If (object.ReferenceEquals(Me.URealNameField, value) <> true) Then
                    Me.URealNameField = value
                    Me.RaisePropertyChanged("URealName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UTelephone() As String
            Get
                Return Me.UTelephoneField
            End Get
            Set
                If (object.ReferenceEquals(Me.UTelephoneField, value) <> true) Then
                    Me.UTelephoneField = value
                    Me.RaisePropertyChanged("UTelephone")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Handlers run on the setter's thread before the setter returns.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Contract with a Boolean and a string member, used by GetDataUsingDataContract.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="CompositeType", [Namespace]:="http://schemas.datacontract.org/2004/07/RegisterService"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CompositeType
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BoolValueField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StringValueField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BoolValue() As Boolean
            Get
                Return Me.BoolValueField
            End Get
            Set
                ' The Boolean is compared by value, unlike the string members, so assigning the
                ' current value raises no event.
                If (Me.BoolValueField.Equals(value) <> true) Then
                    Me.BoolValueField = value
                    Me.RaisePropertyChanged("BoolValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StringValue() As String
            Get
                Return Me.StringValueField
            End Get
            Set
                If (object.ReferenceEquals(Me.StringValueField, value) <> true) Then
                    Me.StringValueField = value
                    Me.RaisePropertyChanged("StringValue")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client for the register service; every method forwards to the channel and blocks until
    ''' the reply arrives. Once the channel is faulted, further calls fail, and a new client is
    ''' needed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class RegisterClient
        Inherits System.ServiceModel.ClientBase(Of ALTAVEL.srRegister.IRegister)
        Implements ALTAVEL.srRegister.IRegister
        
        ''' <summary>
        ''' Uses the single IRegister endpoint in the config file. If there is none, or more than
        ''' one, construction throws.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' endpointConfigurationName must match the name of an endpoint in the config file.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the configured binding but replaces the configured address with remoteAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Ignores the config file entirely; binding and address come only from the arguments.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function GetDataUsingDataContract(ByVal composite As ALTAVEL.srRegister.CompositeType) As ALTAVEL.srRegister.CompositeType Implements ALTAVEL.srRegister.IRegister.GetDataUsingDataContract
            Return MyBase.Channel.GetDataUsingDataContract(composite)
        End Function
        
        '''<summary>
        '''得到一个验证码;
        '''</summary>
        Public Function GetPollCode(ByVal _identity As String, ByVal appName As String) As String Implements ALTAVEL.srRegister.IRegister.GetPollCode
            Return MyBase.Channel.GetPollCode(_identity, appName)
        End Function
        
        '''<summary>
        '''执行存储过程;
        '''</summary>
        Public Function ExecuteProc(ByVal paramesInput As System.Collections.Generic.Dictionary(Of String, String), ByVal paramesOut() As String, ByVal procName As String) As String Implements ALTAVEL.srRegister.IRegister.ExecuteProc
            ' Arguments go to the service unchanged; the client checks neither the names nor the
            ' values.
            Return MyBase.Channel.ExecuteProc(paramesInput, paramesOut, procName)
        End Function
        
        '''<summary>
        '''注册用户;
        '''</summary>
        Public Function RegisterUser(ByVal mbUser As ALTAVEL.srRegister.CustomMembershipUser) As String Implements ALTAVEL.srRegister.IRegister.RegisterUser
            Return MyBase.Channel.RegisterUser(mbUser)
        End Function
        
        Public Function UserLoginBehavior(ByVal userName As String, ByVal appName As String) As String Implements ALTAVEL.srRegister.IRegister.UserLoginBehavior
            Return MyBase.Channel.UserLoginBehavior(userName, appName)
        End Function
        
        '''<summary>
        '''根据登录的用户名返回用户详情
        '''</summary>
        Public Function GetCustomMembershipUser(ByVal composite As ALTAVEL.srRegister.CustomMembershipUser) As ALTAVEL.srRegister.CustomMembershipUser Implements ALTAVEL.srRegister.IRegister.GetCustomMembershipUser
            ' The reply is a new instance built from the response, so changing it does not affect
            ' the argument passed in.
            Return MyBase.Channel.GetCustomMembershipUser(composite)
        End Function
        
        '''<summary>
        '''获取某时段内的在线用户;
        '''</summary>
        Public Function GetOnlineUser(ByVal time1 As String, ByVal time2 As String, ByVal appName As String) As System.Data.DataSet Implements ALTAVEL.srRegister.IRegister.GetOnlineUser
            ' time1 and time2 are plain strings, so their format is whatever the service parses.
            ' The DataSet arrives as XML together with its schema.
            Return MyBase.Channel.GetOnlineUser(time1, time2, appName)
        End Function
        
        '''<summary>
        '''添加用户到组;
        '''</summary>
        Public Function AddUserToGroup(ByVal userName As String, ByVal groupName As String) As String Implements ALTAVEL.srRegister.IRegister.AddUserToGroup
            Return MyBase.Channel.AddUserToGroup(userName, groupName)
        End Function
        
        '''<summary>
        '''获取验证码;
        '''</summary>
        Public Function ScanPollCode(ByVal swhere As String, ByVal appName As String) As System.Data.DataSet Implements ALTAVEL.srRegister.IRegister.ScanPollCode
            ' swhere is sent to the service as given.
            Return MyBase.Channel.ScanPollCode(swhere, appName)
        End Function
        
        '''<summary>
        '''指定机器与指定用户绑定;
        '''</summary>
        Public Function AddComputerSign(ByVal userName As String, ByVal computerSign As String, ByVal appName As String) As String Implements ALTAVEL.srRegister.IRegister.AddComputerSign
            Return MyBase.Channel.AddComputerSign(userName, computerSign, appName)
        End Function
        
        '''<summary>
        '''改变用户密码;
        '''</summary>
        Public Function ChangeUserPassword(ByVal username As String, ByVal pwd As String, ByVal appName As String) As Boolean Implements ALTAVEL.srRegister.IRegister.ChangeUserPassword
            ' Returns Boolean, while the other user operations return their outcome as a string.
            Return MyBase.Channel.ChangeUserPassword(username, pwd, appName)
        End Function
    End Class
End Namespace
