Namespace My

    ''' <summary>
    ''' See the documentation of the Application object for more information
    ''' </summary>
    Partial Class MyApplication

    End Class
End Namespace
