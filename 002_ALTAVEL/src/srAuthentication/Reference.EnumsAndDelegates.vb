' The rest of the srAuthentication proxy: the enums and completed-event delegates that
' Reference.vb's Authentication, LoginResult and the event-args classes use.
Namespace srAuthentication

    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum LoginErrorCode
        NoError
        NotInFormsAuthenticationMode
        PasswordNotMatch
    End Enum

    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum AuthenticationMode
        Windows
        Passport
        Forms
        None
    End Enum

    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)

    Public Delegate Sub ModeCompletedEventHandler(ByVal sender As Object, ByVal e As ModeCompletedEventArgs)
End Namespace
