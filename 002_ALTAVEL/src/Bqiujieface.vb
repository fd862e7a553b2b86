''' <summary>
''' Solver option tables. Each structure pairs a display label with an integer code, and the
''' separate Integer fields hold the selected values that get written to file.
''' </summary>
Module Bqiujieface
    ''' <summary>
    ''' Each structure field starts with the structure's default value until its matching Init
    ''' routine runs: Nothing for the String labels and 0 for the Integer codes.
    ''' </summary>
    Public Bjisuan_diedai As Bjisuan_diedaifangfa
    Public Bjisuan_ziyou As Bjisuan_ziyoudu
    Public Bjisuan_yueshuceluo As Bjisuan_yueshu
    Public Bjisuan_shouliankongzhi As Bjisuan_shoulian
    Public Bjisuan_shuchu As Bjisuan_shuchukongzhi
    Public Bjisuan_qiujiefangfa As Bjisuan_qiujie
    Public Bjisuan_fenxi As Bjisuan_fenxixuanxiang
    Public Bjisuan_Timekong As Timesqiujie

    ''' <summary>
    ''' These selected codes have no initializer, so they are 0 until set. The writers print them as
    ''' they are, with no check that the value matches a code from the option tables.
    ''' </summary>
    Public Bjisuan_shuchupinci As Integer
    Public Bjisuan_diedaikongzhi As Integer
    Public Bjisuan_ziyoukongzhi As Integer
    Public Bjisuan_yueshuceluokongzhi As Integer
    Public Bjisuan_shouliankongzhikongzhi As Integer
    Public Bjisuan_shukongzhi As Integer
    Public Bjisuan_qiujiefangfakongzhi As Integer
    Public Bjisuan_fenxikongzhi As Integer
    Public Bjisuan_shijiankongzhi As Integer

    Public Bjisuan_ziyouduceshi As Integer
    Public Bjisuan_shihengpanbie As Integer
    Public Bjisuan_shihengkongzhi As Integer
    Public Bjisuan_huchangzhongzhi As Integer
    ''' <summary>
    ''' These text values go into the file unchanged. While still Nothing, each one joins the output
    ''' line as empty text, so its column is left blank.
    ''' </summary>
    Public bjisuan_zuidachengzi As String
    Public bjisuan_zuixiaochengzi As String
    Public bjisuan_shurukongzhi As String
    Public bjisuan_weiyijixian As String
    Public bjisuan_zuidafenzhi As String
    Public bjisuan_zuidajizhijiedian As String
    ''' <summary>
    ''' A 0 here means the arc length multiplier lines are left out of Bm_WriteP3ToFile's output.
    ''' Any other value puts them in.
    ''' </summary>
    Public Bjisuan_yuyinglikongzhi As Integer = 0
    Public Bjisuan_shuchumeigediedaikongzhi As Integer = 0
    Public Bjisuan_shuchufenzhidian As Integer = 0
    Public Bjisuan_huchangfangfa As Integer = 0
    Public Structure Bjisuan_fenxixuanxiang
        Public maxdisply As String
        Public mindisply As String
    End Structure
    ''' <summary>
    ''' Each label field sits next to its code field. The code, not the label, is what a caller
    ''' would copy into Bjisuan_qiujiefangfakongzhi.
    ''' </summary>
    Public Structure Bjisuan_qiujie
        Public bandgeneral As String
        Public bg As Integer
        Public bandspd As String
        Public bs As Integer
        Public profilespd As String
        Public pf As Integer
        Public sparsegerneral As String
        Public sg As Integer
        Public umfpack As String
        Public up As Integer
        Public sparse As String
        Public sp As Integer
    End Structure
    Public Structure Bjisuan_diedaifangfa
        Public lineSearchNewton As String
        Public line As Integer
        Public broyden As String
        Public broy As Integer
        Public BFGS As String
        Public BFG As Integer
        Public krylovnewton As String
        Public kry As Integer
        Public fullnewton As String
        Public full As Integer
    End Structure
    Public Structure Bjisuan_ziyoudu
        Public RCM As String
        Public r As Integer
        Public plain As String
        Public p As Integer
    End Structure
    Public Structure Bjisuan_yueshu
        Public transformation As String
        Public t As Integer
        Public penalty As String
        Public p As Integer
        Public lagrange As String
        Public la As Integer
        Public plain As String
        Public pl As Integer
    End Structure
    Public Structure Bjisuan_shoulian
        Public canyuli As String
        Public c As Integer
        Public weiyi As String
        Public w As Integer
        Public nengliang As String
        Public n As Integer
    End Structure
    Public Structure Bjisuan_shuchukongzhi
        Public quanbu As String
        Public q As Integer
        Public jiben As String
        Public j As Integer
        Public zidingyi As String
        Public z As Integer
        Public pinci As String
        Public p As Integer
    End Structure
    ''' <summary>
    ''' Only text fields, with no codes. Bm_WriteP1ToFile writes six of them and Bm_WriteP2ToFile
    ''' writes the other two, under the time and convergence headers.
    ''' </summary>
    Public Structure Timesqiujie
        Public zonggongkong As String
        Public zidong As String
        Public shijianchang As String
        Public zuida As String
        Public zuixiao As String
        Public shuchun As String
        Public diedai As String
        Public shoulian As String


    End Structure
    ''' <summary>
    ''' Sets labels only; this group has no codes.
    ''' </summary>
    Public Sub Initfenxi()
        Bjisuan_fenxi = New Bjisuan_fenxixuanxiang
        Bjisuan_fenxi.maxdisply = "大位移静态分析"
        Bjisuan_fenxi.mindisply = "小位移静态分析"
    End Sub
    ''' <summary>
    ''' Each label is paired with a code from 1 to 6 in list order. The label text is kept exactly
    ''' as written.
    ''' </summary>
    Public Sub Initqiujie()
        Bjisuan_qiujiefangfa = New Bjisuan_qiujie
        Bjisuan_qiujiefangfa.bandgeneral = "BandGeneral"
        Bjisuan_qiujiefangfa.bg = 1
        Bjisuan_qiujiefangfa.bandspd = "BandSPD"
        Bjisuan_qiujiefangfa.bs = 2
        Bjisuan_qiujiefangfa.profilespd = "ProfileSPD"
        Bjisuan_qiujiefangfa.pf = 3
        Bjisuan_qiujiefangfa.sparsegerneral = "SparseGerneral"
        Bjisuan_qiujiefangfa.sg = 4
        Bjisuan_qiujiefangfa.umfpack = "UmfPack"
        Bjisuan_qiujiefangfa.up = 5
        Bjisuan_qiujiefangfa.sparse = "Sparse"
        Bjisuan_qiujiefangfa.sp = 6
    End Sub
    ''' <summary>
    ''' Codes run from 1 to 5 in field order.
    ''' </summary>
    Public Sub InitDiedai()
        Bjisuan_diedai = New Bjisuan_diedaifangfa
        Bjisuan_diedai.lineSearchNewton = "lineSearchNewton"
        Bjisuan_diedai.line = 1
        Bjisuan_diedai.broyden = "broyden"
        Bjisuan_diedai.broy = 2
        Bjisuan_diedai.BFGS = "BFGS"
        Bjisuan_diedai.BFG = 3
        Bjisuan_diedai.krylovnewton = "krylovnewton"
        Bjisuan_diedai.kry = 4
        ' This label differs from the field name and is stored as written.
        Bjisuan_diedai.fullnewton = "fullnewton-krylovnewton"
        Bjisuan_diedai.full = 5
    End Sub
    ''' <summary>
    ''' RCM is code 1 and plain is code 2.
    ''' </summary>
    Public Sub Initziyou()
        Bjisuan_ziyou = New Bjisuan_ziyoudu
        Bjisuan_ziyou.RCM = "RCM"
        Bjisuan_ziyou.r = 1
        Bjisuan_ziyou.plain = "plain"
        Bjisuan_ziyou.p = 2
    End Sub
    ''' <summary>
    ''' Always returns True. InitAll ignores the result.
    ''' </summary>
    Public Function Inityueshu() As Boolean
        ' bcg is set to True unconditionally before the return.
        Dim bcg As Boolean = False
        Bjisuan_yueshuceluo = New Bjisuan_yueshu
        Bjisuan_yueshuceluo.transformation = "transformation"
        Bjisuan_yueshuceluo.t = 1
        Bjisuan_yueshuceluo.penalty = "penalty"
        Bjisuan_yueshuceluo.p = 2
        Bjisuan_yueshuceluo.lagrange = "lagrange"
        Bjisuan_yueshuceluo.la = 3
        Bjisuan_yueshuceluo.plain = "plain"
        Bjisuan_yueshuceluo.pl = 4
        bcg = True
        Return bcg
    End Function
    ''' <summary>
    ''' Codes 1 to 3 follow the order of the three labels.
    ''' </summary>
    Public Sub Initshoulian()
        Bjisuan_shouliankongzhi = New Bjisuan_shoulian
        Bjisuan_shouliankongzhi.canyuli = "残余力控制"
        Bjisuan_shouliankongzhi.c = 1
        Bjisuan_shouliankongzhi.weiyi = "位移控制"
        Bjisuan_shouliankongzhi.w = 2
        Bjisuan_shouliankongzhi.nengliang = "能量控制"
        Bjisuan_shouliankongzhi.n = 3
    End Sub
    ''' <summary>
    ''' Codes 1 to 4 follow the order of the four labels.
    ''' </summary>
    Public Sub Initshuchu()
        Bjisuan_shuchu = New Bjisuan_shuchukongzhi
        Bjisuan_shuchu.quanbu = "全部输出"
        Bjisuan_shuchu.q = 1
        Bjisuan_shuchu.jiben = "基本输出"
        Bjisuan_shuchu.j = 2
        Bjisuan_shuchu.zidingyi = "自定义输出"
        Bjisuan_shuchu.z = 3
        Bjisuan_shuchu.pinci = "输出频次"
        Bjisuan_shuchu.p = 4

    End Sub
    ''' <summary>
    ''' Bjisuan_Timekong is created empty, so its fields are written as empty text until something
    ''' assigns them.
    ''' </summary>
    Public Sub InitAll()

        ' Each call replaces its table with a new structure, so running InitAll again restores
        ' every label and code. The last step also wipes any time values already assigned to
        ' Bjisuan_Timekong.
        Initfenxi()
        Initqiujie()
        InitDiedai()
        Initziyou()
        Inityueshu()
        Initshoulian()
        Initshuchu()
        Bjisuan_Timekong = New Timesqiujie
    End Sub
    ''' <summary>
    ''' Opened in the same gb2312 encoding as the other writers, with t choosing append or
    ''' overwrite.
    ''' </summary>
    Public Sub Bm_WriteP1ToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter
        ' With t True, text is added to the end of an existing file. With t False, the file is
        ' created or overwritten. Because each writer opens and closes the file itself, a later
        ' writer can add to the same file by passing True.
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ' Two spaces separate the columns on every header line and value line.
        ss = "  "
        jg = "分析选项"
        sw.WriteLine(jg)
        ' The Integer is converted to its decimal text by implicit conversion.
        jg = Bjisuan_fenxikongzhi
        sw.WriteLine(jg)
        jg = "计算预应力效应"
        sw.WriteLine(jg)
        jg = Bjisuan_yuyinglikongzhi
        sw.WriteLine(jg)
        jg = "步长控制"
        sw.WriteLine(jg)
        ' This header names two columns, and the next line fills them. For example, zonggongkong
        ' "10" and zidong "1" give "10  1".
        jg = "totalTime" & ss & "Auto"
        sw.WriteLine(jg)
        jg = Bjisuan_Timekong.zonggongkong & ss & Bjisuan_Timekong.zidong
        sw.WriteLine(jg)
        jg = "Num"
        sw.WriteLine(jg)
        ' This integer goes alone on the line under the "Num" header.
        jg = Bjisuan_shijiankongzhi
        sw.WriteLine(jg)
        jg = "时间步长" & ss & "最小时间步长" & ss & "最大时间步长"
        sw.WriteLine(jg)
        ' The minimum is written before the maximum to match the header line above.
        jg = Bjisuan_Timekong.shijianchang & ss & Bjisuan_Timekong.zuixiao & ss & Bjisuan_Timekong.zuida
        sw.WriteLine(jg)
        jg = "结果输出"
        sw.WriteLine(jg)
        jg = "输出类型" & ss & "输出频次" & ss & "输出N"
        sw.WriteLine(jg)
        ' Integer and String values are joined with &, so the integers become decimal text. For
        ' example, shukongzhi 2, shuchupinci 5 and an unset shuchun give "2  5  ", ending in an
        ' empty column.
        jg = Bjisuan_shukongzhi & ss & Bjisuan_shuchupinci & ss & Bjisuan_Timekong.shuchun
        sw.WriteLine(jg)
        ' Closing flushes the buffered text and releases the file, so the next writer can open the
        ' same path.
        sw.Close()
    End Sub
    Public Sub Bm_WriteP2ToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "求解选项"
        sw.WriteLine(jg)
        ' This header has seven columns, and the value line below fills them in the same order.
        ' Four of the values are integer codes and two are text from Bjisuan_Timekong.
        jg = "迭代方法" & ss & "自由度优化策略" & ss & "约束处理方法" & ss & "收敛控制选项" & ss & "收敛容差" & ss & "最大迭代次数" & ss & "输出每个迭代步信息"
        sw.WriteLine(jg)
        ' Bjisuan_shuchumeigediedaikongzhi is written here as the last value of this line.
        jg = Bjisuan_diedaikongzhi & ss & Bjisuan_ziyoukongzhi & ss & Bjisuan_yueshuceluokongzhi & ss & Bjisuan_shouliankongzhikongzhi & ss & Bjisuan_Timekong.shoulian & ss & Bjisuan_Timekong.diedai & ss & Bjisuan_shuchumeigediedaikongzhi
        ' For example, codes 1, 2, 3 and 1, tolerance "1e-6", iterations "50" and flag 0 give "1
        ' 2  3  1  1e-6  50  0".
        sw.WriteLine(jg)
        jg = "求解器"
        sw.WriteLine(jg)
        jg = "线性方程组求解器选择"
        sw.WriteLine(jg)
        ' This is the linear solver code, 1 to 6 if taken from Initqiujie. It goes alone on the
        ' line.
        jg = Bjisuan_qiujiefangfakongzhi
        sw.WriteLine(jg)
        sw.Close()
    End Sub
    Public Sub Bm_WriteP3ToFile(ByVal filename As System.String, ByVal t As Boolean)

        Dim sw As System.IO.StreamWriter
        ' Opened the same way as the other two writers. The stability section therefore goes after
        ' their output when t is True.
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "稳定性分析选项"
        sw.WriteLine(jg)
        jg = "自由度预测" & ss & "失稳判别准则" & ss & "失稳特征控制" & ss & "最大分支点数" & ss & "最大极值点数" & ss & "输出每个分支点信息"
        sw.WriteLine(jg)
        ' The six values follow the header order. Columns one to three and six are integers, while
        ' the branch point and extremum point counts are strings written exactly as stored.
        jg = Bjisuan_ziyouduceshi & ss & Bjisuan_shihengpanbie & ss & Bjisuan_shihengkongzhi & ss & bjisuan_zuidafenzhi & ss & bjisuan_zuidajizhijiedian & ss & Bjisuan_shuchufenzhidian
        sw.WriteLine(jg)
        jg = "弧长法选项"
        sw.WriteLine(jg)
        jg = "激活弧长法求解"
        sw.WriteLine(jg)
        ' The raw arc length switch is written first. The test below then checks the same value to
        ' decide whether the multiplier lines are included.
        jg = Bjisuan_huchangfangfa
        sw.WriteLine(jg)
        ' The multiplier header and value lines appear only when arc length is active. The number
        ' of lines in this section therefore depends on the value written just above.
        If (Bjisuan_huchangfangfa <> 0) Then
            jg = "最大乘子" & ss & "最小乘子"
            sw.WriteLine(jg)
            ' Both multipliers are written as stored text, so an unset value leaves an empty
            ' column.
            jg = bjisuan_zuidachengzi & ss & bjisuan_zuixiaochengzi
            sw.WriteLine(jg)
        End If
        ' This header and its value line are written whether or not arc length is active, so they
        ' always end the file.
        jg = "弧长法终止开关" & ss & "位移极限控制" & ss & "输入控制节点"
        sw.WriteLine(jg)
        ' For example, switch 1, limit "0.5" and control node "12" give "1  0.5  12".
        jg = Bjisuan_huchangzhongzhi & ss & bjisuan_weiyijixian & ss & bjisuan_shurukongzhi
        sw.WriteLine(jg)
        sw.Close()
    End Sub
End Module
