Imports System.IO
Imports System.Random
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data

Imports System.Data.SqlClient

Imports Microsoft.Office.Core
Imports ALTAVEL.PRIDELIO
Module Loadcheck
	''' <summary>
	''' UserName and UserPass are shared by the whole module: Laodcheck fills them from the config
	''' file, ZXDLoad and GetNotify log in with them, and Savecheck writes them back, so Laodcheck
	''' must run before ZXDLoad.
	''' </summary>
	Public UserName, UserPass As String
    ''' <summary>
    ''' ZXDLoad shows the latest notification through this form, so it must be assigned before
    ''' ZXDLoad reaches that step.
    ''' </summary>
    Public inform As InformationForm

    ''' <summary>
    ''' Passed to MD5Decrypt for the admin password, so it must match the key that produced the
    ''' stored adminUserPwd value. DES also needs it to give exactly 8 ASCII bytes.
    ''' </summary>
    Private key As String = "CHANGEME"
    ''' <summary>
    ''' Read once, when the module is first used, and sent with every login-behaviour record.
    ''' </summary>
    Private appName As String = (System.Web.Configuration.WebConfigurationManager.AppSettings("appName"))


    ''' <summary>
    ''' Returns Nothing when any exception occurs, after showing a connection error, so callers
    ''' check for Nothing before reading ErrorCode. The session cookie comes back through the ByRef
    ''' cookie argument for later service calls.
    ''' </summary>
    Public Function DoLogin(ByVal uName As String, ByVal upwd As String, ByRef cookie As System.Net.CookieContainer) As ALTAVEL.srAuthentication.LoginResult
        Try
            Dim authSvc As ALTAVEL.srAuthentication.Authentication = New ALTAVEL.srAuthentication.Authentication()
            '//_myServerRoot需要登陆的站点的url

            authSvc.Url = System.Configuration.ConfigurationManager.AppSettings("endpointAddress").ToString + "_vti_bin/Authentication.asmx"

            ' A fresh container is needed so the cookie issued by Login is captured and can be
            ' handed back to the caller.
            authSvc.CookieContainer = New System.Net.CookieContainer()
            Dim _loginResult As ALTAVEL.srAuthentication.LoginResult = authSvc.Login(uName, upwd)
            '//登陆
            cookie = authSvc.CookieContainer
            Return _loginResult
        Catch ex As Exception
            MsgBox("无法连接到服务器，请检查网络连接！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Despite the name, this encrypts with DES, using the ASCII bytes of sKey as both key and IV.
    ''' The ciphertext is returned as uppercase hex, two characters per byte, so 8 bytes of
    ''' ciphertext give 16 characters.
    ''' </summary>
    Private Function MD5Encrypt(ByVal pToEncrypt As String, ByVal sKey As String) As String
        Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider
        Dim inputByteArray() As Byte
        inputByteArray = Encoding.Default.GetBytes(pToEncrypt)
        '建立加密对象的密钥和偏移量，此值重要，不能修改
        des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
        Dim cs As CryptoStream = New CryptoStream(ms, _
                                                  des.CreateEncryptor(), _
                                                  CryptoStreamMode.Write)
        ' FlushFinalBlock writes the padded last block. Without it, the hex output would lack the
        ' final 8 bytes.
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Dim ret As StringBuilder = New StringBuilder()
        Dim b As Byte

        For Each b In ms.ToArray()
            ret.AppendFormat("{0:X2}", b)
        Next
        Return ret.ToString()
    End Function

    ''' <summary>
    ''' Reverses MD5Encrypt: it parses hex pairs back to bytes, then DES-decrypts with the same key
    ''' and IV rules. The text is decoded with Encoding.Default, which matches the encoding used
    ''' when encrypting.
    ''' </summary>
    Public Function MD5Decrypt(ByVal pToDecrypt As String, ByVal sKey As String) As String
        Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider()
        ' The bound is Length/2, so the array holds one spare byte. For 32 hex characters that is
        ' 17 elements, of which 16 are filled.
        Dim inputByteArray(pToDecrypt.Length / 2) As Byte
        Dim x, i As Int32
        For x = 0 To pToDecrypt.Length / 2 - 1
            i = Convert.ToInt32(pToDecrypt.Substring(x * 2, 2), 16)
            inputByteArray(x) = Convert.ToByte(i)
        Next x
        des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
        Dim cs As CryptoStream = New CryptoStream(ms, _
                                                  des.CreateDecryptor(), _
                                                  CryptoStreamMode.Write)
        ' Length - 1 leaves out the spare trailing byte, so only the parsed bytes (16 in the
        ' 32-character case) reach the decryptor.
        cs.Write(inputByteArray, 0, inputByteArray.Length - 1)
        cs.FlushFinalBlock()
        Dim ret As StringBuilder = New StringBuilder()

        Return System.Text.Encoding.Default.GetString(ms.ToArray())
    End Function
    ''' <summary>
    ''' The service's reply is turned into a message: "1" maps to the success text and any other
    ''' value to the failure text. The result is returned through the function name.
    ''' </summary>
    Public Function LoginBehavior(ByVal _userName As String) As String

        '更新用户登录时间，登录次数
        Dim objRegister As ALTAVEL.srRegister.RegisterClient = New ALTAVEL.srRegister.RegisterClient()


        LoginBehavior = objRegister.UserLoginBehavior(_userName, appName)
        If LoginBehavior = "1" Then
            LoginBehavior = "登录成功!"
        Else
            LoginBehavior = "登录失败!"
        End If
    End Function

    ''' <summary>
    ''' Logs in again with the given credentials, then queries the list through Lists.asmx using the
    ''' new session cookie. It returns Nothing if login fails, otherwise a DataSet with one table
    ''' and one Title column.
    ''' </summary>
    Public Function GetNotify(ByVal userName As String, ByVal pwd As String) As DataSet
        Dim _dataset As DataSet = New DataSet()
        Dim cookie As System.Net.CookieContainer = Nothing

        Dim _loginResult As ALTAVEL.srAuthentication.LoginResult = DoLogin(userName, pwd, cookie)
        Dim tableList As String
        If _loginResult Is Nothing Then
            Return Nothing
        End If
        If _loginResult.ErrorCode.ToString <> "NoError" Then
            MsgBox("账户或密码错误！", MsgBoxStyle.Critical, "桥梁荷载试验分析系统——BLT")
            Return Nothing
        End If

        Dim endpointAddress As String = System.Configuration.ConfigurationManager.AppSettings("endpointAddress").ToString
        Dim objLists As ALTAVEL.srLists.Lists = New ALTAVEL.srLists.Lists
        objLists.Url = endpointAddress + "_vti_bin/Lists.asmx"
        objLists.CookieContainer = cookie
        Dim xNode As System.Xml.XmlNode = Nothing
        Dim listID As String
        Dim _root, _ViewFieldsNode, _QueryOptionsNode, _WhereNode As System.Xml.XmlElement
        Dim _rowLimit As String

        Dim xDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        tableList = "通知"
        listID = "{8595F186-E121-400B-916F-E0F8F9A3745E}"
        ' At most 150 items come back. The empty Where clause applies no filter.
        _rowLimit = "150"
        _root = xDoc.CreateElement("Query")
        _ViewFieldsNode = xDoc.CreateElement("ViewFields")
        _QueryOptionsNode = xDoc.CreateElement("QueryOptions")

        _root.InnerXml = "<Where></Where>"
        _ViewFieldsNode.InnerXml = "<FieldRef Name=""Title"" />"
        _QueryOptionsNode.InnerXml = ""

        xNode = objLists.GetListItems(tableList, listID, _root, _ViewFieldsNode, _rowLimit, _QueryOptionsNode, Nothing)


        ' The reply's inner XML is reparsed so that the first child is the element whose children
        ' are the item rows.
        xDoc.LoadXml(xNode.InnerXml)


        Dim _table As DataTable = New DataTable()
        Dim _row As DataRow


        _table.Columns.Add("Title")

        For Each _node As System.Xml.XmlNode In xDoc.FirstChild.ChildNodes
            _row = _table.NewRow()
            ' Rows lacking ows_Title are still added, with an empty Title, so row count equals
            ' item count.
            If _node.Attributes("ows_Title") IsNot Nothing Then
                _row.Item("Title") = _node.Attributes("ows_Title").Value
            End If
            _table.Rows.Add(_row)
        Next

        _dataset.Tables.Add(_table)
        Return _dataset


    End Function

#Region "载入检查"
    ''' <summary>
    ''' Returns False unless every step completes. The order is: user login, a login-behaviour
    ''' record, an admin login for the group lookup, the notification display, and finally saving
    ''' credentials.
    ''' </summary>
    Function ZXDLoad() As Boolean
        Dim xn As Integer
        ZXDLoad = False

        Dim _cookie As System.Net.CookieContainer = Nothing
        Dim _loginResult As ALTAVEL.srAuthentication.LoginResult = DoLogin(UserName, UserPass, _cookie)
        Dim notify As DataSet
        If _loginResult Is Nothing Then
            Exit Function
        ElseIf _loginResult.ErrorCode.ToString() <> "NoError" Then
            MsgBox("账户或密码错误！", MsgBoxStyle.Critical, "桥梁荷载试验分析系统——BLT")
            Return ZXDLoad
        End If

        ' A failure here only shows a message; loading continues.
        Try
            Dim _returnstr As String = LoginBehavior(UserName)
            MsgBox(_returnstr, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Catch ex As Exception
            MsgBox("网络登录失败！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try


        Try
            _loginResult = New ALTAVEL.srAuthentication.LoginResult
            ' The admin password is decrypted from config with key. DoLogin overwrites _cookie
            ' with the admin session. If DoLogin returns Nothing, reading ErrorCode below throws,
            ' and the catch ends the load with False.
            _loginResult = DoLogin(System.Configuration.ConfigurationManager.AppSettings("adminUser").ToString, MD5Decrypt(System.Configuration.ConfigurationManager.AppSettings("adminUserPwd").ToString, key), _cookie)
            If _loginResult.ErrorCode.ToString = "NoError" Then
                Dim tipString As String = "用户所属组："
                Dim _userGroup As ALTAVEL.srUserGroup.UserGroup = New ALTAVEL.srUserGroup.UserGroup()

                _userGroup.Url = System.Configuration.ConfigurationManager.AppSettings("endpointAddress").ToString + "_vti_bin/UserGroup.asmx"
                _userGroup.CookieContainer = _cookie
                ' The trimmed user name is wrapped in a fixed identity prefix before the group
                ' lookup.
                Dim xNode As System.Xml.XmlNode = _userGroup.GetGroupCollectionFromUser(String.Format("i:0#.f|aspnetmembership|{0}", UserName.Trim))
                Dim _xNodeList As System.Xml.XmlNodeList = xNode.FirstChild.ChildNodes
                For Each _xNode As System.Xml.XmlNode In _xNodeList
                    tipString += String.Format("{0}", _xNode.Attributes("Name").Value)
                Next
            Else
                Throw New Exception("账户或密码错误！")
            End If
        Catch ex As Exception
            MsgBox("获取用户组失败！", MsgBoxStyle.Critical, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End Try


        notify = GetNotify(UserName, UserPass)
        If notify IsNot Nothing Then
            ' The last row is shown. With 3 rows, xn is 2, giving the third row. With no rows, xn
            ' is -1 and nothing is shown.
            xn = notify.Tables(0).Rows.Count - 1
            If xn > -1 Then
                Dim notifystr As String
                notifystr = notify.Tables(0).Rows(xn).ItemArray(0).ToString
                Loadcheck.inform.Show("用户通知:", notifystr, 500, 1000000, 500)
            End If
        End If


        ' Credentials are persisted only after a successful login and group lookup.
        Savecheck()


        ZXDLoad = True

    End Function
#End Region
    '=================================================================
    '函数名称:
    'LoadcheckDLL/Laodcheck()
    '功能描述:
    '存储模块登陆名及密码
    '=================================================================
    Public Sub Laodcheck()
        ' Reads the same file and keys that Savecheck writes, using the section Compatibility and
        ' the same key names.
        Dim pich As String
        pich = mainprog.Mypic_Path & "\bltconfig.bmp"

        '声明并设置读出的值 

        Assistance.loadform = READWRITE.GetPrivateFileString("Compatibility", "npshow：", pich)
        UserName = READWRITE.GetPrivateFileString("Compatibility", "UserName：", pich)
        UserPass = READWRITE.GetPrivateFileString("Compatibility", "UserPass：", pich)


    End Sub


    '=================================================================
    '函数名称:
    'LoadcheckDLL/Savecheck()
    '功能描述:
    '存储登陆名及密码
    '=================================================================
    Public Sub Savecheck()


        Dim pich As String
        pich = mainprog.Mypic_Path & "\bltconfig.bmp"

        '使用ini文件写入 
       
        READWRITE.WritePrivateFileString("Compatibility", "npshow：", Drawpicture.FORMATI(Assistance.loadform, 5), pich)
        READWRITE.WritePrivateFileString("Compatibility", "UserName：", UserName, pich)
        READWRITE.WritePrivateFileString("Compatibility", "UserPass：", UserPass, pich)


    End Sub

End Module
