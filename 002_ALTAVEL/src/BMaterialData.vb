''' <summary>
''' Holds five module-level records of analysis input values, all kept as strings, and writes them
''' to a GB2312-encoded text file. InitData resets every record to its default, where each field is
''' Nothing. Each Bm_Write…ToFile routine opens its own writer, writes a title line, a label line
''' and the matching values joined by two spaces, then closes the file. Bm_WriteDataToFile chains
''' the five writers into one file in a fixed order, so a reader of that file must expect the
''' sections in that sequence.
''' </summary>
Module BMaterialData

    ''' <summary>
    ''' Shared state read by every writer below; as these are structures they exist before InitData
    ''' runs, and an unassigned field is written as empty text.
    ''' </summary>
    Public Bm_hun As Bm_hunningtu
    Public Bm_gang As Bm_gangjin
    Public Bm_Pm As Bm_PMM
    Public Bm_wan As Bm_wanju
    Public Bm_jie As Bm_jiemian
    ''' <summary>
    ''' Replaces all five records with default instances, discarding any values stored in them
    ''' before.
    ''' </summary>
    Public Sub InitData()
        Bm_hun = New Bm_hunningtu
        Bm_gang = New Bm_gangjin
        Bm_Pm = New Bm_PMM
        Bm_wan = New Bm_wanju
        Bm_jie = New Bm_jiemian
    End Sub
    Public Structure Bm_hunningtu      '混凝土
        Public jixianqiangdu As String
        Public jixianqiangduyingbian As String
        Public canyuqiangdu As String
        Public canyuqiangduyingbian As String
    End Structure
    Public Structure Bm_gangjin
        Public qufuqiangdu As String
        Public tanxingmoxing As String
        Public yinghuaxishu As String
    End Structure
    Public Structure Bm_PMM           'PMM
        Public zhouyalifenduan As String
    End Structure
    Public Structure Bm_wanju         '弯矩曲率
        Public shijiazhouli As String
        Public wanjufangxiang As String
        Public qulvxianzhi As String
    End Structure
    Public Structure Bm_jiemian        '截面
        Public leixing As String
        Public b As String
        Public h As String
        Public gangjindaobianju As String
        Public jiaobuzhijing As String
        Public x1 As String
        Public x2 As String
        Public y1 As String
        Public y2 As String
        Public danyuangedaxiao As String
    End Structure

    Public Sub Bm_WritehunToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter '读入代表对象
        ' The second argument is the append flag: True adds to the end of an existing file, False
        ' creates or truncates it.
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "混凝土材料属性"
        sw.WriteLine(jg)
        ' The label line and the values line share the same separator and column order, so they
        ' must be edited together to keep each label paired with its value.
        jg = "极限强度(mpa)" & ss & "极限强度应变" & ss & "参与强度" & ss & "参与强度应变"
        sw.WriteLine(jg)
        jg = Bm_hun.jixianqiangdu & ss & Bm_hun.jixianqiangduyingbian & ss & Bm_hun.canyuqiangdu & ss & Bm_hun.canyuqiangduyingbian
        sw.WriteLine(jg)
        sw.Close()
    End Sub
    Public Sub Bm_WritegangToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter '读入代表对象
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "钢筋材料属性"
        sw.WriteLine(jg)
        jg = "屈服强度" & ss & "弹性模型" & ss & "硬化系数"
        sw.WriteLine(jg)
        jg = Bm_gang.qufuqiangdu & ss & Bm_gang.tanxingmoxing & ss & Bm_gang.yinghuaxishu
        sw.WriteLine(jg)
        sw.Close()
    End Sub
    Public Sub Bm_WritewanToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "弯矩曲率分析"
        sw.WriteLine(jg)
        jg = "施加轴力" & ss & "弯矩方向夹角" & ss & "最大曲率限值"
        sw.WriteLine(jg)
        jg = Bm_wan.shijiazhouli & ss & Bm_wan.wanjufangxiang & ss & Bm_wan.qulvxianzhi
        sw.WriteLine(jg)
        sw.Close()
    End Sub
    Public Sub Bm_WritePMToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "PMM分析"
        sw.WriteLine(jg)
        jg = "轴压力分段"
        sw.WriteLine(jg)
        ' This section has a single value, written alone with no separators.
        jg = Bm_Pm.zhouyalifenduan
        sw.WriteLine(jg)
        sw.Close()
    End Sub
    Public Sub Bm_WritejieToFile(ByVal filename As System.String, ByVal t As Boolean)
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(filename, t, System.Text.Encoding.GetEncoding("gb2312"))
        Dim jg As String
        Dim ss As String
        jg = ""
        ss = "  "
        jg = "截面数据"
        sw.WriteLine(jg)
        jg = "截面类型"
        sw.WriteLine(jg)
        jg = Bm_jie.leixing
        sw.WriteLine(jg)
        ' Nine labels pair with the nine values written next; the section type is written on its
        ' own line before them.
        jg = "截面宽度B(mm)" & ss & "截面高度H(mm)" & ss & "钢筋到边距" & ss & "脚部钢筋直径" & ss & "X方向钢筋1" & ss & "X方向钢筋2" & ss & "Y方向钢筋1" & ss & "Y方向钢筋2" & ss & "划分单元格大小"
        sw.WriteLine(jg)
        jg = Bm_jie.b & ss & Bm_jie.h & ss & Bm_jie.gangjindaobianju & ss & Bm_jie.jiaobuzhijing & ss & Bm_jie.x1 & ss & Bm_jie.x2 & ss & Bm_jie.y1 & ss & Bm_jie.y2 & ss & Bm_jie.danyuangedaxiao
        sw.WriteLine(jg)
        sw.Close()
    End Sub
    Public Sub Bm_WriteDataToFile(ByVal filename As System.String, ByVal t As Boolean)
        ' Only this first call uses the caller's flag and the rest always append, so t = False
        ' rebuilds the file as Bm_hun, Bm_gang, Bm_Pm, Bm_wan then Bm_jie sections, while t = True
        ' appends all five after existing content.
        Call Bm_WritehunToFile(filename, t)
        Call Bm_WritegangToFile(filename, True)
        Call Bm_WritePMToFile(filename, True)
        Call Bm_WritewanToFile(filename, True)
        Call Bm_WritejieToFile(filename, True)
    End Sub
End Module
