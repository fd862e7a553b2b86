' Builds the bridge load-test report inputs and figures. Button3_Click either opens a user's
' measured-data workbook or generates one listing every measuring point with its computed value.
' Button6_Click reads columns K and L of that workbook back into CeshiRes and Jiaoyan, then calls
' HotKey(1), so Button3 must run first or Button6 offers to continue with empty arrays. OutMap
' redraws MainForm's picture boxes under temporary sizes and global display flags, crops the
' captures and saves JPEG figures under OUTPath; it also fills CedianDYH and CedianDYW, which
' GetCDZDJ and GetCDXYJ read afterwards. The remaining members are Word automation helpers that
' act through oWord's Selection or through oDoc.
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word
Public Class HZSYFA
    ''' <summary>
    ''' Set to True only in OutMap, after the completion message that appears when VNeiX is 0.
    ''' </summary>
    Private tu As Boolean = False
    ''' <summary>
    ''' Button3_Click checks this before building the template; while it is False it first calls
    ''' Assistance.READOUTFILE and stops with a failure message if that returns False.
    ''' </summary>
    Private ResJ As Boolean  '表示成功计算出结果
    ''' <summary>
    ''' Replaced by a new instance on each path of Button3_Click that reaches Excel; Button6_Click
    ''' calls Quit on it only when sjlrfs is 1.
    ''' </summary>
    Private objApp As Excel.Application '声明Excel Application变量
    ''' <summary>
    ''' Set by Button3_Click, either to a new blank workbook or to the file the user opened, and
    ''' read by Button6_Click from its first worksheet.
    ''' </summary>
    Private objBook As Excel._Workbook ' 声明Workbook变量
    ''' <summary>
    ''' Button6_Click fills this from column K, rows 2 to CDZS+1; a multi-cell Excel Range.Value
    ''' arrives as a 1-based (CDZS, 1) array, so point n sits at (n, 1). Without a workbook it is
    ''' instead ReDim'd empty with zero-based bounds.
    ''' </summary>
    Private CeshiRes As Object(,)
    ''' <summary>
    ''' Filled the same way from column L, the K/J ratio formulas that Button3_Click writes, so each
    ''' entry is the value Excel computed for that row.
    ''' </summary>
    Private Jiaoyan As Object(,)
    Private Canyu As Object(,)
    ''' <summary>
    ''' Only Button3_Click sets it, from Dialog2's radio buttons. It stays unchanged if neither
    ''' radio is checked or the dialog is cancelled.
    ''' </summary>
    Private sjlrfs As Integer '实测数据输入方式,1代表Excel，2代表手工输入
    ''' <summary>
    ''' ReDim'd to (HZGKZS, CDZS) at the start of OutMap's measuring-point stage and indexed from 1.
    ''' Each cell holds the length that OutMap computes from the element row's SXZ coordinates,
    ''' rounded to three decimals; GetCDXYJ reads it.
    ''' </summary>
    Private CedianDYH As Single(,)
    ''' <summary>
    ''' Filled alongside CedianDYH with JieMianKuanDu(row, 1, 0, 0, 0) for the same case and point;
    ''' GetCDZDJ halves it.
    ''' </summary>
    Private CedianDYW As Single(,)
    ''' <summary>
    ''' Word automation state: every Selection-based helper goes through oWord, while BookMarkExist,
    ''' AddHeaders and AddWatermark go through oDoc.
    ''' </summary>
    Private oWord As Word.Application
    Private oDoc As Word.Document
    Private oRange As Word.Range
    Private oSelection As Word.Selection
    Private oTable As Word.Table
    Private oTable1 As Word.Table
    ''' <summary>
    ''' This array and the other HZGKZS-sized table arrays are sized when the form instance is
    ''' constructed, so a later change to HZGKZS does not resize them.
    ''' </summary>
    Private oTable2(HZGKZS) As Word.Table
    Private oTable3(HZGKZS) As Word.Table
    Private oTable4 As Word.Table
    Private oTable5 As Word.Table
    Private oTable6 As Word.Table
    Private oTable7(HZGKZS) As Word.Table
    Private oTable8(HZGKZS) As Word.Table
    Private oTable9(HZGKZS) As Word.Table
    Private oTable10 As Word.Table
    Private oTable11 As Word.Table
    Private oTable12 As Word.Table
    Private oTable13 As Word.Table
    Private oTable14 As Word.Table
    Private oPara1, oPara2, oPara3, oPara4 As Word.Paragraph

#Region "工具方法"
    '新建word文件
    Public Sub newword()
        ' Starts a visible Word instance; the Selection helpers below need oWord, so this or
        ' NewDocWithModel must run before them.
        oWord = New Word.Application
        oWord.Visible = True
    End Sub
    ''' <summary>
    ''' Starts Word through late-bound CreateObject, adds a document based on the FileName template
    ''' and activates it, storing it in oDoc. Unlike newword, it does not set Word visible.
    ''' </summary>
    Public Sub NewDocWithModel(ByVal FileName As String)
        Dim missing As System.Reflection.Missing = System.Reflection.Missing.Value
        Dim Template As Boolean = True
        Dim filename2 As String = FileName
        oWord = CreateObject("Word.Application", "")
        oDoc = oWord.Documents.Add(filename2)
        oDoc.Activate()
    End Sub
    '插入文本
    Public Sub InsertText(ByVal text As String)
        ' Types at the current insertion point, so successive calls append in order and leave the
        ' cursor after the new text.
        oWord.Selection.TypeText(text)
    End Sub
    '插入空行
    Public Sub InsertLineBreak(ByVal lines As Integer)

        Dim i As Integer
        ' Each pass adds one paragraph mark at the selection; a count of zero or less adds nothing
        ' because the loop does not run.
        For i = 1 To lines
            oWord.Selection.TypeParagraph()
        Next
    End Sub
    '设置字体样式
    Public Sub SetZStyle(ByVal strFont As String)
        ' Strings other than the three cases leave the font unchanged. The setting stays on the
        ' selection, so text typed afterwards inherits it until it is reset.
        Select Case strFont
            Case "bold"

                oWord.Selection.Font.Bold = 1

            Case "italic"
                oWord.Selection.Font.Italic = 1
            Case "underlined"
                oWord.Selection.Font.Subscript = 1
        End Select
    End Sub

    '设置字体大小
    Public Sub SetFontSize(ByVal nSize As Integer)
        ' Applies to the Selection, so the size holds for text typed afterwards at that point.
        oWord.Selection.Font.Size = nSize
    End Sub
    '插入分页符
    Public Sub InsertPageBreak()
        Dim lBreak As Integer
        Dim vBktype As Object
        ' The break type goes through an Object because InsertBreak takes a variant argument
        ' through interop; reassigning lBreak afterwards does not touch the document.
        lBreak = Word.WdBreakType.wdPageBreak
        vBktype = lBreak
        oWord.Selection.InsertBreak(vBktype)
        lBreak = vBktype
    End Sub
    '移动至书签
    Public Sub GotoBookMark(ByVal strBookMark As String)
        Dim iType As Integer
        Dim vOpt As System.Reflection.Missing
        vOpt = System.Reflection.Missing.Value
        iType = -1
        ' iType is passed as the What argument and the bookmark name as Name; the two Missing
        ' values leave Which and Count at Word's defaults. A name that does not exist makes Word
        ' raise an error, so BookMarkExist can be checked first.
        oWord.Selection.GoTo(iType, vOpt, vOpt, strBookMark)
    End Sub
    '检测书签是否存在
    Public Function BookMarkExist(ByVal strBookMark As String) As Boolean
        ' Uses oDoc, which in this class only NewDocWithModel sets; after newword alone it is
        ' still Nothing.
        BookMarkExist = oDoc.Bookmarks.Exists(strBookMark)
    End Function
    '跳至文档结束
    Public Sub GotoTheEnd()
        Dim oOpt As System.Reflection.Missing
        Dim lUnit As Word.WdUnits

        oOpt = System.Reflection.Missing.Value
        lUnit = Word.WdUnits.wdStory

        ' wdStory moves to the end of the whole main text, and Missing for Extend lets the
        ' selection collapse there rather than extend.
        oWord.Selection.EndKey(lUnit, oOpt)
    End Sub
    '跳至文档开始处
    Public Sub GotoTheBegining()
        Dim oOpt As System.Reflection.Missing
        Dim lUnit As Word.WdUnits

        oOpt = System.Reflection.Missing.Value
        lUnit = Word.WdUnits.wdStory

        ' Same as GotoTheEnd but moves to the start of the main text.
        oWord.Selection.HomeKey(lUnit, oOpt)

    End Sub
    '插入图片
    Public Sub InsertPic(ByVal FileName As String)
        Dim oOpt As System.Reflection.Missing
        oOpt = System.Reflection.Missing.Value

        ' Embeds the picture inline at the selection instead of linking it, so the saved document
        ' keeps the image without the source file; the Missing Range means it goes at the
        ' selection.
        oWord.Selection.InlineShapes.AddPicture(FileName:=FileName, LinkToFile:=False, SaveWithDocument:=True, Range:=oOpt)

    End Sub
#End Region

    ''' <summary>
    ''' Clears HZBG before HotKey(1); Button6_Click makes the same call with HZBG set to True first.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        HZBG = False
        HotKey(1)
    End Sub

    ''' <summary>
    ''' Runs each time the form gains focus. It resets YXX_YN and ZhiDianShow, restores the saved
    ''' dock layout or shows four default panes, rebuilds the JTPSTR2 label table and redraws
    ''' MainForm.
    ''' </summary>
    Private Sub HZSYFA_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        YXX_YN = False
        ZhiDianShow = 0 '代表对话框未运行
        ' The layout is keyed by the form's Name, and Deactivate saves it under the same key. The
        ' four panes are shown only when no saved layout loads.
        If Not LoadDockLayout(Me.Name.ToString) Then

            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Show()
            MainForm.UltraDockManager1.ControlPanes("截面2").Show()
        End If
        ' ReDim without Preserve discards the previous table on every activation. Row 0 holds
        ' member categories, row 1 quantity names and row 2 units, with columns matched by index.
        ReDim JTPSTR2(2, 4)
        JTPSTR2(0, 0) = "  桥面系"
        JTPSTR2(0, 1) = "  非桥面系"
        JTPSTR2(0, 2) = "  拉索"
        JTPSTR2(0, 3) = "  支撑杆件"

        JTPSTR2(1, 0) = "  弯矩"
        JTPSTR2(1, 2) = "  轴力"
        JTPSTR2(1, 3) = "  挠度"

        JTPSTR2(2, 0) = "kN.m"
        JTPSTR2(2, 1) = "kN"
        JTPSTR2(2, 2) = "kN"
        JTPSTR2(2, 3) = "mm"
        JTPSTR2(2, 4) = "mm"

        MainForm.ReDraw()
    End Sub

    Private Sub HZSYFA_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString)
    End Sub

    ''' <summary>
    ''' Closes the same four panes that Activated may show, so they do not stay open in MainForm
    ''' after this form closes.
    ''' </summary>
    Private Sub HZSYFA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MainForm.UltraDockManager1.ControlPanes("截面1").Close()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Close()
        MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
        MainForm.UltraDockManager1.ControlPanes("截面2").Close()
    End Sub

    Private Sub HZSYFA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only F1 is handled; every other key is ignored here.
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
    End Sub

    Private Sub HZSYFA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One grid row per load case. Column 0 gets the 1-based case number, column 1 gets
        ' HZGKXXS(i) and column 2 gets the text form of True.
        DataGridView1.RowCount = HZGKZS
        TextBox7.Text = Getnameofpath(filename)
        For i As Integer = 1 To HZGKZS
            SetText(DataGridView1, i, 0, CType(i, String))
            SetText(DataGridView1, i, 1, HZGKXXS(i))
            SetText(DataGridView1, i, 2, CType(True, String))
        Next
    End Sub
    ''' <summary>
    ''' Copies the inclusive rectangle start..pend into a new bitmap of (pend.X-start.X+1) by
    ''' (pend.Y-start.Y+1) pixels. Each source pixel is read at (i+1, j+1), one right of and one
    ''' below the nominal point. For example, start (150,50) and pend (1050,650) give 901 by 601
    ''' pixels from source x 151 to 1051. pend must therefore stay at least two inside the source
    ''' width and height, or GetPixel throws; callers that clamp Px to Width-2 or Height-2 keep the
    ''' read in range. The return type is undeclared, so callers get an Object.
    ''' </summary>
    Public Function BitmapCutImage(ByVal start As Point, ByVal pend As Point, ByVal b As Bitmap)
        Dim b2 As New Bitmap(pend.X + 1 - start.X, pend.Y + 1 - start.Y)
        Dim i, j As Integer
        Dim m As Color
        For i = start.X To pend.X
            For j = start.Y To pend.Y
                m = b.GetPixel(i + 1, j + 1)
                b2.SetPixel(i - start.X, j - start.Y, m)
            Next
        Next
        Return b2
    End Function
    '位图横向拉伸，柱间线
    Public Function BitmapExpandImage(ByVal start As Point, ByVal pend As Point, ByVal b As Bitmap, ByVal a As Integer)
        Dim b2 As New Bitmap(pend.X - start.X + 1, a * (pend.Y - start.Y + 1))
        Dim i, j, k As Integer
        Dim m As Color
        For i = start.X To pend.X
            For j = start.Y To pend.Y
                m = b.GetPixel(i + 1, j + 1)
                For k = 0 To a - 1
                    b2.SetPixel(i - start.X, a * (j - start.Y) + k, m)
                Next
            Next
        Next
        Return b2
    End Function

    Private Function jieM()

        '偷懒方法避免测点>9时的出错。
        On Error Resume Next

        Dim Hb, Hj As Single
        Dim colb, rb, colj, rj
        ' The flag in JTST(HZGK, 3) only picks column 3 or column 4 of JEOR for the element row;
        ' both branches then draw and add the same way.
        If JTST(HZGK, 3) = 1 Then

            row1 = JEOR(JTST(HZGK, 2), 3)

            ElementWeb0(DanYuanShow)

            drawHDM(Nmax, row1, col1, Mi)

            If SectZH_YN Then 'ZuHeXS为二时画两个截面表示加载前后截面

                colb = col2

                Hb = Qmax

                rb = row2
                ' Runs only when SectZH_YN is set. colb, Hb and rb are assigned only inside this
                ' method.
                ADDFQMX(DanYuanShow, 1)

            End If
        Else
            row1 = JEOR(JTST(HZGK, 2), 4)
            ElementWeb0(DanYuanShow)

            drawHDM(Nmax, row1, col1, Mi)
            If SectZH_YN Then 'ZuHeXS为二时画两个截面表示加载前后截面

                colb = col2

                Hb = Qmax

                rb = row2
                ADDFQMX(DanYuanShow, 1)

            End If

        End If
    End Function


    ''' <summary>
    ''' Asks through Dialog2 how measured data will be supplied. The Excel option jumps to label 200
    ''' to open an existing workbook; the other option falls to label 100, where a workbook of
    ''' computed values is generated for the user to fill in. Any runtime error after On Error GoTo
    ''' L1 ends at the failure message.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim op As New OpenFileDialog
        Dim Dlg2 As New Dialog2
        Dlg2.TopMost = True
        Dlg2.StartPosition = FormStartPosition.CenterScreen
        On Error GoTo L1
        ' Cancelling the dialog leaves sjlrfs, objApp and objBook unchanged. OK with neither radio
        ' checked falls through to label 100 like option 2, but keeps the previous sjlrfs.
        If Dlg2.ShowDialog = DialogResult.OK Then
            If Dlg2.Rexcelb.Checked = True Then
                sjlrfs = 1
                GoTo 200
            ElseIf Dlg2.Rsysjb.Checked = True Then
                sjlrfs = 2
            Else

            End If
        Else
            Exit Sub
        End If
100:
        ' Computed results are required for column J, so while ResJ is False they are produced
        ' first, with a wait cursor during the call.
        If Not ResJ Then
            Cursor = Cursors.WaitCursor
            If Not Assistance.READOUTFILE Then
                Cursor = Cursors.Default
                MsgBox("试验报告输出失败！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            Cursor = Cursors.Default
        End If
        ' A fresh Excel instance on every run; the previous objApp reference is simply replaced.
        objApp = New Excel.Application
        Dim objBooks As Excel.Workbooks
        Dim bkA As Excel.Workbook
        Dim i, intI As Integer
        Dim Rng As Excel.Range '声明Range变量
        objBooks = objApp.Workbooks
        bkA = objBooks.Add
        objBook = bkA
        Dim ShsB As Excel.Sheets = objBook.Worksheets()

        Dim ShA As Excel.Worksheet
        ShA = CType(ShsB.Item(1), Excel.Worksheet)

        ' Header in row 1, columns A to L; data starts at row 2, so sheet row r holds measuring
        ' point r-1.
        ShA.Cells(1, 1).value = "编号"
        ShA.Cells(1, 2).value = "名称"
        ShA.Cells(1, 3).value = "工况"
        ShA.Cells(1, 4).value = "类型"
        ShA.Cells(1, 5).value = "桩号"
        ShA.Cells(1, 6).value = "支距"
        ShA.Cells(1, 7).value = "桥面距"
        ShA.Cells(1, 8).value = "轴偏角"
        ShA.Cells(1, 9).value = "水平角"
        ShA.Cells(1, 10).value = "计算值"
        ShA.Cells(1, 11).value = "实测值"
        ShA.Cells(1, 12).value = "校验系数"
        With ShA.Range("A1", "L1")

            .Font.Bold = True
            ' -4108 is Excel's xlCenter constant, so the header cells are centred vertically.
            .VerticalAlignment = -4108

        End With

        Dim arry As Object(,)

        ' Bounds (CDZS, 11) give CDZS+1 rows and 12 columns. Excel fills A2:K(CDZS+1) from the
        ' array's top-left, so the extra row and the twelfth column are never written.
        ReDim arry(CDZS, 11)
        For intI = 0 To CDZS - 1

            arry(intI, 0) = intI + 1
            arry(intI, 1) = CedianXXS(intI + 1)
            arry(intI, 2) = CedianXXG(intI + 1)
            ' Type code 1 is labelled as a stress point; any other code is labelled as a
            ' displacement point.
            If CedianXXI(intI + 1) = 1 Then
                arry(intI, 3) = "应力"
            Else
                arry(intI, 3) = "位移"
            End If
            arry(intI, 4) = CedianXXD(intI + 1, 0)
            arry(intI, 5) = CedianXXD(intI + 1, 1)
            arry(intI, 6) = CedianXXD(intI + 1, 2)
            arry(intI, 7) = CedianXXD(intI + 1, 3)
            arry(intI, 8) = CedianXXD(intI + 1, 4)
            ' New String("0", 3) makes the pattern "0.000", so a value of 12.3456 is written as
            ' the text 12.346.
            arry(intI, 9) = Format(CedianRes(intI + 1), "0." & New String("0", 3))
            ' The measured column starts at 0 for the user to overwrite.
            arry(intI, 10) = 0

        Next
        ShA.Range("A2", "K" & CDZS + 1).Value = arry

        Dim YWRng As Excel.Range
        YWRng = ShA.Range("L2", "L" & CDZS + 1)

        ' A relative formula assigned to the whole column range is shifted per row by Excel, so L5
        ' gets =K5/J5. While K is 0 the ratio shows 0, and a J of 0 gives #DIV/0!.
        YWRng.Formula = "=K2/J2"

        ' Visible together with UserControl leaves Excel open for the user after this method drops
        ' its references.
        objApp.Visible = True
        objApp.UserControl = True
        Rng = Nothing '释放Range变量
        ShA = Nothing
        ShsB = Nothing
        bkA = Nothing
        objBooks = Nothing
        Exit Sub

200:
        ' A project path shorter than three characters is treated as no path, so the dialog starts
        ' in My Documents.
        If Len(filename) < 3 Then
            op.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Else
            ' The project's folder, the text up to the last backslash or slash of its file name.
            op.InitialDirectory = Mid(filename, 1, Math.Max(InStrRev(filename, "\"), InStrRev(filename, "/")))
        End If
        Dim Excelmc As String
        op.Filter = "实测数据 (*.xls)|*.xls|实测数据(*.xlsx)|*.xlsx"
        ' FilterIndex is 1-based, so 2 preselects the .xlsx filter.
        op.FilterIndex = 2
        If op.ShowDialog(Me) = DialogResult.OK Then
            Excelmc = op.FileName
            objApp = New Excel.Application
            ' Opens the file in a hidden Excel instance and keeps it in objBook for Button6_Click;
            ' the success message refers to opening only, since nothing is read until Button6.
            objBook = objApp.Workbooks.Open(Excelmc)
            MsgBox("数据导入成功！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End If
        Exit Sub
L1:

        MsgBox("数据导入失败！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Pulls the measured values and ratios back from the first sheet of objBook, then sets HZBG
    ''' and calls HotKey(1).
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim objRange As Excel.Range
        ' If objBook is Nothing or has no sheet, the error jumps to L0 with Err set. On success
        ' execution reaches L0 with Err.Number 0, so the one label serves both cases.
        On Error GoTo L0
        Dim intS, intI As Integer '循环工况划分
        Dim ShB As Excel._Worksheet
        Dim ShsB As Excel.Sheets
        ShsB = objBook.Worksheets
        ShB = CType(ShsB.Item(1), Excel.Worksheet)
L0:
        If Err().Number <> 0 Then
            If MsgBox("注意：未导入实测数据，是否继续生成荷载试验检测报告？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
                Exit Sub
            Else
                ' Answering Yes continues with empty zero-based arrays of CDZS+2 by 2 in place of
                ' sheet data.
                ReDim CeshiRes(CDZS + 1, 1)
                ReDim Jiaoyan(CDZS + 1, 1)
            End If
        Else
            ' These ranges mirror the layout Button3_Click writes, rows 2 to CDZS+1. For example,
            ' point 3 is in sheet row 4 and arrives at CeshiRes(3, 1).
            objRange = ShB.Range("K2", "K" & CDZS + 1)
            CeshiRes = objRange.Value


            objRange = ShB.Range("L2", "L" & CDZS + 1)
            Jiaoyan = objRange.Value

            objRange = Nothing
            ShB = Nothing
            ShsB = Nothing

            ' Excel is quit only when the data came from a user-chosen file (sjlrfs 1); otherwise
            ' the instance stays open for the user.
            If sjlrfs = 1 Then
                objApp.Quit()
            End If
        End If
100:
        HZBG = True
        HotKey(1)
    End Sub
    ''' <summary>
    ''' Renders the report figures. For each figure the code resizes a MainForm drawing control,
    ''' raises a global display flag, forces a repaint with Update, captures it with DrawToBitmap,
    ''' crops with BitmapCutImage and saves a JPEG under OUTPath. Each stage then restores the
    ''' control's size and lowers its flag. Output covers the overall elevation, the all-case and
    ''' per-case test-section elevations, each case's vehicle cross-section, plan and elevation, and
    ''' each case's stress and displacement measuring-point sections. Any exception shows its
    ''' message and returns False, and files already saved stay on disk.
    ''' </summary>
    Public Function OutMap() As Boolean
        Try
            Dim height, width, i, j, k, l As Integer '图片宽度
            Dim OutPicFolder As String
            Dim mkkka, laja As Single

            Dim d As Boolean = False

            Dim base As Single

            Dim ycjzx As Single
            Dim zjzd As Point
            Dim Maxzbz, MaxLx, Minzbz, MinLx, kz As Single
            Dim dzts As String
            Dim Bmp, Bmp2 As Bitmap
            Dim Leftnum As Integer
            Dim chang As Integer
            Dim Px As Point
            Dim Tpc As Single

            Dim Sec As Single
            ' Despite the names, Minzbz takes the largest mean of SXZ columns 3 and 7 over
            ' elements 1 to JE0, and Maxzbz the smallest mean of columns 4 and 8. Their difference
            ' times Huatubili is the drawn height that sizes every elevation crop below.
            Minzbz = -100000
            Maxzbz = 100000


            For i = 1 To JE0
                If (SXZ(i, 3) + SXZ(i, 7)) / 2 > Minzbz Then
                    Minzbz = (SXZ(i, 3) + SXZ(i, 7)) / 2
                End If
                If (SXZ(i, 4) + SXZ(i, 8)) / 2 < Maxzbz Then
                    Maxzbz = (SXZ(i, 4) + SXZ(i, 8)) / 2
                End If
            Next

            '全体形状输出
            OutPicFolder = OUTPath & "\结构立面图"
            ' CreateDirectory runs only when the folder is absent, and it also creates any missing
            ' parent folders.
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If
            ' The original size is kept for restoring afterwards; the fixed 1200 by 700 canvas is
            ' what the crop coordinates below assume.
            mkkka = MainForm.Picture1.Width
            laja = MainForm.Picture1.Height
            MainForm.Picture1.Width = 1200
            MainForm.Picture1.Height = 700
            ' Set only around this capture and cleared once the file is saved, so normal drawing
            ' of Picture1 is unaffected.
            CCBZTU = True

            HZGK = 0
            ' Update runs pending paints now, so DrawToBitmap captures the drawing that the flags
            ' select.
            MainForm.Picture1.Update()
            Bmp = New Bitmap(MainForm.Picture1.Width, MainForm.Picture1.Height)
            MainForm.Picture1.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))


            ' With drawn height h, a value of h+100 under 600 crops a band centred on y = 350,
            ' from 300-h/2 to 400+h/2. For example, h = 200 gives rows 200 to 500. Otherwise rows
            ' 50 to 650 are taken. Columns are always 150 to 1050, which is 901 pixels.
            If CInt((Minzbz - Maxzbz) * Huatubili) + 100 < 600 Then
                Bmp2 = New Bitmap(900, CInt((Minzbz - Maxzbz) * Huatubili) + 100)
                Zjzd.X = 150
                Zjzd.Y = 300 - CInt((Minzbz - Maxzbz) * Huatubili) / 2
                Px.X = 1050
                Px.Y = 400 + CInt((Minzbz - Maxzbz) * Huatubili) / 2
            Else
                Bmp2 = New Bitmap(900, 600)
                Zjzd.X = 150
                Zjzd.Y = 50
                Px.X = 1050
                Px.Y = 650
            End If


            Bmp2 = BitmapCutImage(Zjzd, Px, Bmp)


            dzts = OUTPath & "\结构立面图\结构立面图.jpg"

            ' LMPATH ends up holding the path of the last elevation image written here.
            LMPATH = dzts

            SaveJPG(Bmp2, dzts)
            MainForm.Picture1.Width = mkkka
            MainForm.Picture1.Height = laja
            CCBZTU = False
            MainForm.Picture1.Update()

            ' With no load cases, only the overall elevation is produced and the method reports
            ' success.
            If HZGKZS < 1 Then
                OutMap = True
                Exit Try
            End If

            '立面图工况测试断面

            OutPicFolder = OUTPath & "\结构立面图"
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If
            mkkka = MainForm.Picture1.Width
            laja = MainForm.Picture1.Height
            MainForm.Picture1.Width = 1200
            MainForm.Picture1.Height = 700
            CCBZTU2 = True

            MainForm.Picture1.Update()
            Bmp = New Bitmap(MainForm.Picture1.Width, MainForm.Picture1.Height)
            MainForm.Picture1.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))


            If CInt((Minzbz - Maxzbz) * Huatubili) + 100 < 600 Then
                Bmp2 = New Bitmap(900, CInt((Minzbz - Maxzbz) * Huatubili) + 100)
                Zjzd.X = 150
                Zjzd.Y = 300 - CInt((Minzbz - Maxzbz) * Huatubili) / 2
                Px.X = 1050
                Px.Y = 400 + CInt((Minzbz - Maxzbz) * Huatubili) / 2
            Else
                Bmp2 = New Bitmap(900, 600)
                Zjzd.X = 150
                Zjzd.Y = 50
                Px.X = 1050
                Px.Y = 650
            End If

            Bmp2 = BitmapCutImage(Zjzd, Px, Bmp)


            dzts = OUTPath & "\结构立面图\全工况测试断面图.jpg"

            LMPATH = dzts

            SaveJPG(Bmp2, dzts)
            MainForm.Picture1.Width = mkkka
            MainForm.Picture1.Height = laja
            CCBZTU2 = False
            MainForm.Picture1.Update()

            OutPicFolder = OUTPath & "\结构立面图"
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If
            mkkka = MainForm.Picture1.Width
            laja = MainForm.Picture1.Height
            MainForm.Picture1.Width = 1200
            MainForm.Picture1.Height = 700

            CCBZTU1 = True
            For i = 1 To HZGKZS
                kzjmshow = True
                ' HZGK and kzjmhao are shared state that the redraw reads; after this loop HZGK
                ' remains at the last case number.
                HZGK = i
                kzjmhao = HZGK


                MainForm.Picture1.Update()
                Bmp = New Bitmap(MainForm.Picture1.Width, MainForm.Picture1.Height)
                MainForm.Picture1.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))


                If CInt((Minzbz - Maxzbz) * Huatubili) + 100 < 600 Then

                    Bmp2 = New Bitmap(900, CInt((Minzbz - Maxzbz) * Huatubili) + 100)

                    Zjzd.X = 150
                    Zjzd.Y = 300 - CInt((Minzbz - Maxzbz) * Huatubili) / 2
                    Px.X = 1050
                    Px.Y = 400 + CInt((Minzbz - Maxzbz) * Huatubili) / 2

                Else
                    Bmp2 = New Bitmap(900, 600)

                    Zjzd.X = 150
                    Zjzd.Y = 50
                    Px.X = 1050
                    Px.Y = 650
                End If

                Bmp2 = BitmapCutImage(Zjzd, Px, Bmp)

                ' One file per case, named by the case number i.
                dzts = OUTPath & "\结构立面图\工况" & i & "测试断面图.jpg"
                LMPATH = dzts

                SaveJPG(Bmp2, dzts)

            Next

            MainForm.Picture1.Width = mkkka
            MainForm.Picture1.Height = laja
            CCBZTU1 = False
            kzjmshow = False
            MainForm.Picture1.Update()

            '设置输出图片格式

            OutPicFolder = OUTPath & "\车辆布置"
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If


            mkkka = MainForm.section1.Width
            laja = MainForm.section1.Height
            ' The cross-section view is captured at a fixed 600 by 300 size, which the crop
            ' numbers below assume.
            MainForm.section1.Width = 600
            MainForm.section1.Height = 300

            SolidChange = False
            FillYN = False

            Dim QZYZ As Integer
            For i = 1 To HZGKZS
                QZYZ = 0

                HZGK = i
                CCBZTU3 = True

                ' For each vehicle j, counts how many vehicles from j onward share its
                ' QCHZXXD(.,1) value, and keeps in qc the first j with the highest count, so ties
                ' go to the lower index. For example, positions 5, 8, 5, 5 give counts 3, 1, 2, 1,
                ' so qc = 1.
                For j = 1 To QCHZS(HZGK)
                    l = 1
                    For k = j + 1 To QCHZS(HZGK)
                        If QCHZXXD(j, 1, HZGK) = QCHZXXD(k, 1, HZGK) Then
                            l = l + 1
                        End If
                    Next
                    If l > QZYZ Then
                        QZYZ = l
                        qc = j
                    End If
                Next
                ' The most common vehicle position goes to ZHinDY before section1 is repainted.
                ZHinDY(QCHZXXD(qc, 1, HZGK))

                MainForm.section1.Update()

                Bmp = New Bitmap(MainForm.section1.Width, MainForm.section1.Height)

                MainForm.section1.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))

                dzts = OUTPath & "\车辆布置\工况" & i & "车辆横断面图.jpg"

                Zjzd.X = 50
                ' The crop spans x 50 to 550 and vertically 150 ± Huatubili times half of Pomg,
                ' with an extra 40 Pomhzg above and 10 Pomhzg below, and the top clamped at 0.
                Zjzd.Y = 150 - Huatubili * ((Pomg / 2 + 40 * Pomhzg))

                If Zjzd.Y < 0 Then Zjzd.Y = 0

                Px.X = 550
                Px.Y = 150 + Huatubili * ((Pomg / 2 + 10 * Pomhzg))

                Bmp2 = New Bitmap(500, CInt(Huatubili * ((Pomg + 50 * Pomhzg))))

                ' Bands taller than 296 pixels fall back to rows 2 to 298. For example, Huatubili
                ' 2, Pomg 100 and Pomhzg 1 give 2 × 150 = 300 > 296, so rows 2 to 298 are used.
                If Huatubili * ((Pomg + 50 * Pomhzg)) > 296 Then
                    Zjzd.Y = 2
                    Px.Y = 298
                    Bmp2 = New Bitmap(500, 296)
                End If


                Bmp2 = BitmapCutImage(Zjzd, Px, Bmp)

                SaveJPG(Bmp2, dzts)

            Next

            MainForm.section1.Width = mkkka
            MainForm.section1.Height = laja
            CCBZTU3 = False
            MainForm.section1.Update()

            OutPicFolder = OUTPath & "\车辆布置"
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If


            mkkka = MainForm.PicturePM.Width
            laja = MainForm.PicturePM.Height

            '平面图选择适宜宽度截取

            Dim Kuandu As Integer

            ' The plan extent times 12.5 gives a trial width in pixels. Above 5000 it is capped
            ' and Tpc records the shrink factor; below 350, Tpc records the needed growth factor.
            ' Otherwise Tpc keeps its initial 0.
            Kuandu = (SXZBPM(JED, 7) - SXZBPM(1, 1)) * 12.5
            If Kuandu > 5000 Then
                Tpc = 5000 / Kuandu
                Kuandu = 5000
            End If
            If Kuandu < 350 Then
                Tpc = 350 / Kuandu  '350为最小判断值
            End If
            ' Trial height from the plan's transverse extent plus ten times QCLXD(0,1), at 15
            ' pixels per unit.
            chang = CInt((SXZBPM(JED, 6) - SXZBPM(JED, 8) + 10 * QCLXD(0, 1)) * 15)
            ' A height over 700 is scaled to 700 and the width scaled by the same factor Kz,
            ' unless Tpc is larger; in that case the height is scaled by Tpc and the width set to
            ' 3000. For example, width 2000 and height 1400 give Kz 0.5, so the result is 1000 by
            ' 700.
            If chang > 700 Then '700为判断值

                Kz = 700 / chang
                If Kz > Tpc Then

                    chang = 700
                    Kuandu = Kz * Kuandu
                Else

                    chang = chang * Tpc
                    Kuandu = 3000


                End If

            End If
            ' The mirror rule for heights under 300. For example, height 150 and width 2000 give
            ' Kz 2, so the result is 4000 by 300.
            If chang < 300 Then
                Kz = 300 / chang
                If Kz > Tpc Then
                    chang = 300
                    Kuandu = Kz * Kuandu

                Else
                    chang = chang * Tpc
                    Kuandu = 350
                End If
            End If
            MainForm.PicturePM.Width = Kuandu
            MainForm.PicturePM.Height = chang


            For i = 1 To HZGKZS
                HZGK = i


                ' getchelun is called only when at least one vehicle type exists.
                If QCLXZS > 0 Then
                    getchelun()
                End If
                Gefs = True
                HZ_Show = True
                CCBZTU = True
                MainForm.PicturePM.Update()

                Bmp = New Bitmap(MainForm.PicturePM.Width, MainForm.PicturePM.Height)

                Dim Xmin, Xmax As Single
                Dim qc, qc1 As Integer
                Dim dx, dx1 As Single
                Dim ddx, ddx1 As Boolean
                d = False
                Xmin = 1000000
                Xmax = -1000000
                ' Finds the vehicles at the smallest and largest QCHZXXD(.,1) position.
                ' QCHZXXI(.,2) then decides whether the summed QCLXD columns 3, 5, 7 and 9 of that
                ' vehicle's type extend past the recorded position, so the range covers the whole
                ' vehicle.
                For j = 1 To QCHZS(HZGK)
                    If QCHZXXD(j, 1, HZGK) < Xmin Then
                        Xmin = QCHZXXD(j, 1, HZGK)
                        qc = j
                    End If
                    If QCHZXXD(j, 1, HZGK) > Xmax Then
                        Xmax = QCHZXXD(j, 1, HZGK)
                        qc1 = j
                    End If

                Next
                If QCHZXXI(qc, 2, HZGK) = 1 Then
                    Xmin = QCHZXXD(qc, 1, HZGK)
                Else
                    Xmin = QCHZXXD(qc, 1, HZGK) - (QCLXD(QCHZXXI(qc, 1, HZGK), 3) + QCLXD(QCHZXXI(qc, 1, HZGK), 5) + QCLXD(QCHZXXI(qc, 1, HZGK), 7) + QCLXD(QCHZXXI(qc, 1, HZGK), 9))
                End If
                If QCHZXXI(qc1, 2, HZGK) = 1 Then
                    Xmax = QCHZXXD(qc1, 1, HZGK) + (QCLXD(QCHZXXI(qc1, 1, HZGK), 3) + QCLXD(QCHZXXI(qc1, 1, HZGK), 5) + QCLXD(QCHZXXI(qc1, 1, HZGK), 7) + QCLXD(QCHZXXI(qc1, 1, HZGK), 9))
                Else
                    Xmax = QCHZXXD(qc1, 1, HZGK)
                End If

                Dim minxb As Single = 1000
                Dim maxxb As Single = 1000
                ' Snaps Xmin down to the nearest SXZ(JE0+k,1) at or below it, and Xmax up to the
                ' nearest at or above, each within 1000. For example, Xmin 23.5 with candidates
                ' 20, 30 and 40 becomes 20, and Xmax 33 becomes 40.
                For k = 1 To JLB
                    If Math.Abs(SXZ(JE0 + k, 1) - Xmin) < minxb And SXZ(JE0 + k, 1) <= Xmin Then
                        minxb = Math.Abs(SXZ(JE0 + k, 1) - Xmin)
                        dx = SXZ(JE0 + k, 1)
                        ddx = True
                    End If
                    If Math.Abs(SXZ(JE0 + k, 1) - Xmax) < maxxb And SXZ(JE0 + k, 1) >= Xmax Then
                        maxxb = Math.Abs(SXZ(JE0 + k, 1) - Xmax)
                        dx1 = SXZ(JE0 + k, 1)
                        ddx1 = True
                    End If
                Next
                If ddx Then Xmin = dx
                If ddx1 Then Xmax = dx1
                ' Both ends become offsets from SXZ(1,1) before the crop width, Huatubili × (18 +
                ' span), is taken and capped at Kuandu.
                Xmin = Xmin - SXZ(1, 1)
                Xmax = Xmax - SXZ(1, 1)
                Px.X = Huatubili * (18 + Xmax - Xmin)
                If Px.X > Kuandu Then
                    Px.X = Kuandu
                End If
                Bmp2 = New Bitmap(Px.X, chang)
                MainForm.PicturePM.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))

                ' base is the world length of ten pixels, used as a margin unit.
                base = 10 * (MainForm.XmaxA(3) - MainForm.XminA(3)) / (Bmp.Width)
                ' World-to-pixel mapping: x maps to W/2 + Huatubili × (x - centreX) and y to H/2 -
                ' Huatubili × (y - centreY), with the centre taken from MainForm's view-3 limits.
                ' The crop runs from 3 units left of Xmin to 3 right of Xmax, and between
                ' SXZBPM(JED,6) and SXZBPM(JED,8) widened by 3 base.
                zjzd.X = 0.5 * Bmp.Width + Huatubili * (Xmin - 3 - 0.5 * (MainForm.XmaxA(3) + MainForm.XminA(3)))
                If zjzd.X < 0 Then zjzd.X = 1
                zjzd.Y = 0.5 * Bmp.Height - Huatubili * (SXZBPM(JED, 6) + 3 * base - 0.5 * (MainForm.YmaxA(3) + MainForm.YminA(3)))
                Px.X = 0.5 * Bmp.Width + Huatubili * (Xmax + 3 - 0.5 * (MainForm.XmaxA(3) + MainForm.XminA(3)))
                If Px.X > Bmp.Width Then
                    Px.X = Bmp.Width - 2
                End If

                Px.Y = 0.5 * Bmp.Height - Huatubili * (SXZBPM(JED, 8) - 3 * base - 0.5 * (MainForm.YmaxA(3) + MainForm.YminA(3)))
                Bmp2 = BitmapCutImage(zjzd, Px, Bmp)
                dzts = OUTPath & "\车辆布置\工况" & i & "车辆布置平面图.jpg"
                SaveJPG(Bmp2, dzts)
            Next
            MainForm.PicturePM.Width = mkkka
            MainForm.PicturePM.Height = laja
            Gefs = False
            HZ_Show = False
            CCBZTU = False
            MainForm.PicturePM.Update()



            OutPicFolder = OUTPath & "\车辆布置"
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If
            mkkka = MainForm.Picture1.Width
            laja = MainForm.Picture1.Height
            If QCLXZS > 0 Then
                getchelun()
            End If
            ' Same sizing as the plan but for Picture1, from the SXZ(JED,5) - SXZ(1,1) span, with
            ' a lower limit of 700.
            kuandu = CInt((SXZ(JED, 5) - SXZ(1, 1)) * 12.5)
            If kuandu > 5000 Then

                Tpc = 5000 / kuandu
                kuandu = 5000
            End If
            If kuandu < 700 Then

                Tpc = 700 / kuandu '700为最小判断值
            End If


            Maxzbz = -1000
            ' Leftnum is the first element with the largest |SXZ(i,3) - SXZ(i,4)|; Maxzbz is
            ' reused here as a scratch maximum.
            For i = 1 To JED
                If Math.Abs(SXZ(i, 3) - SXZ(i, 4)) > Maxzbz Then
                    Maxzbz = Math.Abs(SXZ(i, 3) - SXZ(i, 4))
                    Leftnum = i
                End If
            Next

            Dim maxd As Single = -1000
            For i = 1 To JLB
                If Math.Abs(SXZ(JE0 + i, 3)) > maxd Then
                    maxd = Math.Abs(SXZ(JE0 + i, 3))
                End If
            Next

            ' base turns the largest |SXZ(JE0+i,3)| into a margin per pixel of the control's
            ' original height.
            base = 10 * maxd / laja
            chang = CInt((SXZ(Leftnum, 3) - SXZ(Leftnum, 4) + 10 * QCLXD(0, 1) + 8 * base) * 20)
            If chang > 700 Then '700为判断值

                Kz = 700 / chang
                If Kz > Tpc Then

                    chang = 700
                    kuandu = Kz * kuandu
                Else

                    chang = chang * Tpc
                    kuandu = 3000

                End If
            End If
            If chang < 300 Then
                Kz = 300 / chang
                If Kz > Tpc Then
                    chang = 300
                    kuandu = Kz * kuandu
                Else
                    chang = chang * Tpc
                    kuandu = 700
                End If
            End If


            MainForm.Picture1.Width = kuandu
            MainForm.Picture1.Height = chang
            For i = 1 To HZGKZS
                HZGK = i


                CCBZTU = True
                HZ_Show = True
                MainForm.Picture1.Update()
                Bmp = New Bitmap(MainForm.Picture1.Width, MainForm.Picture1.Height)

                Dim Xmin, Xmax As Single
                Dim qc, qc1 As Integer
                Dim dx, dx1 As Single
                Dim ddx, ddx1 As Boolean
                d = False
                Xmin = 1000000
                Xmax = -1000000
                For j = 1 To QCHZS(HZGK)
                    If QCHZXXD(j, 1, HZGK) < Xmin Then
                        Xmin = QCHZXXD(j, 1, HZGK)
                        qc = j
                    End If
                    If QCHZXXD(j, 1, HZGK) > Xmax Then
                        Xmax = QCHZXXD(j, 1, HZGK)
                        qc1 = j
                    End If

                Next
                If QCHZXXI(qc, 2, HZGK) = 1 Then
                    Xmin = QCHZXXD(qc, 1, HZGK)
                Else
                    Xmin = QCHZXXD(qc, 1, HZGK) - (QCLXD(QCHZXXI(qc, 1, HZGK), 3) + QCLXD(QCHZXXI(qc, 1, HZGK), 5) + QCLXD(QCHZXXI(qc, 1, HZGK), 7) + QCLXD(QCHZXXI(qc, 1, HZGK), 9))
                End If
                If QCHZXXI(qc1, 2, HZGK) = 1 Then
                    Xmax = QCHZXXD(qc1, 1, HZGK) + (QCLXD(QCHZXXI(qc1, 1, HZGK), 3) + QCLXD(QCHZXXI(qc1, 1, HZGK), 5) + QCLXD(QCHZXXI(qc1, 1, HZGK), 7) + QCLXD(QCHZXXI(qc1, 1, HZGK), 9))
                Else
                    Xmax = QCHZXXD(qc1, 1, HZGK)
                End If

                Dim minxb As Single = 1000
                Dim maxxb As Single = 1000
                For k = 1 To JLB
                    If Math.Abs(SXZ(JE0 + k, 1) - Xmin) < minxb And SXZ(JE0 + k, 1) <= Xmin Then
                        minxb = Math.Abs(SXZ(JE0 + k, 1) - Xmin)
                        dx = SXZ(JE0 + k, 1)
                        ddx = True
                    End If
                    If Math.Abs(SXZ(JE0 + k, 1) - Xmax) < maxxb And SXZ(JE0 + k, 1) >= Xmax Then
                        maxxb = Math.Abs(SXZ(JE0 + k, 1) - Xmax)
                        dx1 = SXZ(JE0 + k, 1)
                        ddx1 = True
                    End If
                Next
                If ddx Then Xmin = dx
                If ddx1 Then Xmax = dx1

                ' Uses a 15-unit margin instead of the plan's 18, and clamps both crop ends inside
                ' the capture.
                Px.X = Huatubili * (15 + Xmax - Xmin)
                If Px.X > Kuandu Then
                    Px.X = Kuandu
                End If
                Bmp2 = New Bitmap(Px.X, chang)

                MainForm.Picture1.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))
                base = 10 * (MainForm.XmaxA(0) - MainForm.XminA(0)) / (Bmp.Width)
                zjzd.X = 0.5 * Bmp.Width + Huatubili * (Xmin - 3 - 0.5 * (MainForm.XmaxA(0) + MainForm.XminA(0)))
                zjzd.Y = 0.5 * Bmp.Height - Huatubili * (SXZ(Leftnum, 3) + 10 * QCLXD(0, 1) + 6 * base - 0.5 * (MainForm.YmaxA(0) + MainForm.YminA(0)))
                If zjzd.X < 0 Then zjzd.X = 1
                If zjzd.Y < 0 Then zjzd.Y = 1
                Px.X = 0.5 * Bmp.Width + Huatubili * (Xmax + 3 - 0.5 * (MainForm.XmaxA(0) + MainForm.XminA(0)))
                Px.Y = 0.5 * Bmp.Height - Huatubili * (SXZ(Leftnum, 4) - 2 * base - 0.5 * (MainForm.YmaxA(0) + MainForm.YminA(0)))
                If Px.X > Bmp.Width Then
                    Px.X = Bmp.Width - 2
                End If
                If Px.Y > Bmp.Height Then
                    Px.Y = Bmp.Height - 2
                End If
                Bmp2 = BitmapCutImage(zjzd, Px, Bmp)
                dzts = OUTPath & "\车辆布置\工况" & i & "车辆布置立面图.jpg"
                SaveJPG(Bmp2, dzts)
            Next
            MainForm.Picture1.Width = mkkka
            MainForm.Picture1.Height = laja
            CCBZTU = False
            HZ_Show = False
            MainForm.Picture1.Update()

            '各工况布置测点图

            OutPicFolder = OUTPath & "\测点布置图"
            If Directory.Exists(OutPicFolder) Then
                OutPicFolder = Nothing
            Else
                Directory.CreateDirectory(OutPicFolder)
            End If


            mkkka = MainForm.section1.Width
            laja = MainForm.section1.Height
            MainForm.section1.Width = 600
            MainForm.section1.Height = 300

            SolidChange = False
            FillYN = False
            ' ReDim clears both arrays on each call, so values from a previous run do not survive.
            ReDim CedianDYH(HZGKZS, CDZS)
            ReDim CedianDYW(HZGKZS, CDZS)
            Dim DMSSCD(CDZS) As Integer

            For i = 1 To HZGKZS
                HZGK = i
                CCBZTU = True

                ' Pass 1 handles points of type 1, which Button3_Click labels as stress, and pass
                ' 2 handles type 2, displacement; the pass number goes to the shared CDLXTU.
                For j = 1 To 2
                    CDLXTU = j
                    ' Collects the distinct CedianXXD(k,0) positions of this case's points of this
                    ' type, in first-seen order; DMSSCD keeps the first point index of each. For
                    ' example, positions 12, 15, 12, 20 give dmss = 12, 15, 20 and dmsss = 3.
                    ' Indices 1 to 10 hold at most ten distinct positions.
                    Dim dmss(10) As Single
                    Dim dmsss As Integer = 0
                    Dim YN As Boolean = False
                    For k = 1 To CDZS
                        YN = False
                        If CedianXXG(k) = HZGK And CedianXXI(k) = CDLXTU Then
                            If dmsss > 0 Then
                                For n As Integer = 1 To dmsss
                                    If CedianXXD(k, 0) = dmss(n) Then
                                        YN = True
                                        Exit For
                                    End If

                                Next
                                If Not YN Then
                                    dmsss = dmsss + 1
                                    DMSSCD(dmsss) = k
                                    dmss(dmsss) = CedianXXD(k, 0)
                                End If
                            Else
                                dmsss = 1
                                DMSSCD(dmsss) = k
                                dmss(dmsss) = CedianXXD(k, 0)
                            End If
                        End If

                    Next
                    For m As Integer = 1 To dmsss
                        Dim dyn As Integer
                        cddmss = m
                        ' dyn is tested for 1 or 2 after this call, and row is read from shared
                        ' state after it.
                        CDinDY(dmss(m), dyn)
                        MainForm.section1.Update()

                        Bmp = New Bitmap(MainForm.section1.Width, MainForm.section1.Height)

                        MainForm.section1.DrawToBitmap(Bmp, New System.Drawing.Rectangle(0, 0, Bmp.Width, Bmp.Height))
                        Dim dzgs() As String
                        If CDLXTU = 1 Then
                            ' A single section gets an unnumbered file name. With several
                            ' sections, m is appended, as in 工况2应力测点布置图1.jpg to …3.jpg.
                            If dmsss = 1 Then
                                dzts = OUTPath & "\测点布置图\工况" & i & "应力测点布置图.jpg"
                            Else
                                dzgs = {OUTPath, "\测点布置图\工况", CType(i, String), "应力测点布置图", CType(m, String), ".jpg"}
                                dzts = String.Concat(dzgs)
                            End If
                        ElseIf CDLXTU = 2 Then
                            If dmsss = 1 Then
                                dzts = OUTPath & "\测点布置图\工况" & i & "位移测点布置图.jpg"
                            Else
                                dzgs = {OUTPath, "\测点布置图\工况", CType(i, String), "位移测点布置图", CType(m, String), ".jpg"}
                                dzts = String.Concat(dzgs)
                            End If
                        End If
                        Dim cdhys, cdkds As Single
                        If dyn = 1 Then
                            ' The distance between (SXZ(row,1), SXZ(row,3)) and (SXZ(row,2),
                            ' SXZ(row,4)); for dyn 2, the same from columns 5 to 8. For example,
                            ' differences of 3 and 4 give 5.
                            cdhys = Math.Sqrt((SXZ(row, 1) - SXZ(row, 2)) * (SXZ(row, 1) - SXZ(row, 2)) + (SXZ(row, 3) - SXZ(row, 4)) * (SXZ(row, 3) - SXZ(row, 4)))
                        End If
                        If dyn = 2 Then
                            cdhys = Math.Sqrt((SXZ(row, 5) - SXZ(row, 6)) * (SXZ(row, 5) - SXZ(row, 6)) + (SXZ(row, 7) - SXZ(row, 8)) * (SXZ(row, 7) - SXZ(row, 8)))
                        End If
                        ' The round-trip through Format rounds the length to three decimals.
                        cdhys = CDbl(Format(cdhys, "0.000"))

                        cdkds = JieMianKuanDu(row, 1, 0, 0, 0)

                        For n As Integer = 1 To CDZS

                            ' Each point whose section position matches gets this case's length
                            ' and width, whatever its own case.
                            If CedianXXD(n, 0) = dmss(m) Then
                                CedianDYH(i, n) = cdhys
                                CedianDYW(i, n) = cdkds
                            End If

                        Next

                        Bmp2 = New Bitmap(Bmp.Width, Bmp.Height)

                        ' Crops a box centred on the bitmap, Huatubili × (half the width + 3 ×
                        ' CDBZTG) each side. When Huatubili is 1000 or more, the vertical
                        ' half-size uses the full length plus 6 × CDBZTG; coordinates outside the
                        ' bitmap are clamped.
                        zjzd.X = CInt(Bmp.Width / 2 - Huatubili * (cdkds / 2 + 3 * CDBZTG))
                        If zjzd.X < 0 Then zjzd.X = 2
                        If Huatubili < 1000 Then
                            zjzd.Y = CInt(Bmp.Height / 2 - Huatubili * (cdhys / 2 + 3 * CDBZTG))
                        Else
                            zjzd.Y = CInt(Bmp.Height / 2 - Huatubili * (cdhys + 6 * CDBZTG))
                        End If

                        If zjzd.Y < 0 Then zjzd.Y = 2
                        Px.X = CInt(Bmp.Width / 2 + Huatubili * (cdkds / 2 + 3 * CDBZTG))
                        If Px.X > Bmp.Width Then
                            Px.X = Bmp.Width - 2
                        End If
                        If Huatubili < 1000 Then
                            Px.Y = CInt(Bmp.Height / 2 + Huatubili * (cdhys / 2 + 3 * CDBZTG))
                        Else
                            Px.Y = CInt(Bmp.Height / 2 + Huatubili * (cdhys + 6 * CDBZTG))
                        End If
                        If Px.Y > Bmp.Height Then
                            Px.Y = Bmp.Height - 2
                        End If

                        Bmp2 = BitmapCutImage(zjzd, Px, Bmp)
                        SaveJPG(Bmp2, dzts)
                    Next

                Next

            Next

            MainForm.section1.Width = mkkka
            MainForm.section1.Height = laja
            CCBZTU = False
            MainForm.section1.Update()
            If VNeiX = 0 Then
                Dim zlj As String
                ' The message shows OUTPath without its final character.
                zlj = Mid(OUTPath, 1, Len(OUTPath) - 1)
                MsgBox("结构立面图、截面图、各工况布置位置图已输出完毕！分别保存在：" & zlj & "\结构立面图、\横断面图、\车辆布置文件夹中。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                tu = True
            End If

            OutMap = True
        Catch ex As Exception
            OutMap = False
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try

    End Function

    ''' <summary>
    ''' 0 degrees gives the along-bridge label and 90 the transverse label; any other angle is
    ''' returned as its number.
    ''' </summary>
    Private Function GetCDZD(ByVal Deg As Integer) As String
        If Deg = 0 Then
            GetCDZD = "顺桥向"
        ElseIf Deg = 90 Then
            GetCDZD = "横桥向"
        Else
            GetCDZD = Deg.ToString
        End If
    End Function

    ''' <summary>
    ''' 0 degrees gives the horizontal label and 90 the vertical label; any other angle is returned
    ''' as its number.
    ''' </summary>
    Private Function GetCDSD(ByVal Deg As Integer) As String
        If Deg = 0 Then
            GetCDSD = "水平"
        ElseIf Deg = 90 Then
            GetCDSD = "竖向"
        Else
            GetCDSD = Deg.ToString
        End If
    End Function
    ''' <summary>
    ''' Distance from the nearer edge of a section of width CedianDYW. For example, width 10 with ZJ
    ''' -2 gives -(5 - 2) = -3, ZJ 3 gives 5 - 3 = 2, and ZJ 0 gives 0. OutMap must have filled the
    ''' arrays first.
    ''' </summary>
    Private Function GetCDZDJ(ByVal ZJ As Single, ByVal GKID As Integer, ByVal CDID As Integer) As Single
        If ZJ < 0 Then
            GetCDZDJ = -(CedianDYW(GKID, CDID) / 2 + ZJ)
        ElseIf ZJ > 0 Then
            GetCDZDJ = CedianDYW(GKID, CDID) / 2 - ZJ
        Else
            GetCDZDJ = ZJ
        End If
    End Function
    ''' <summary>
    ''' Adds the deck offset QMJ to the length stored by OutMap for that case and point.
    ''' </summary>
    Private Function GetCDXYJ(ByVal QMJ As Single, ByVal GKID As Integer, ByVal CDID As Integer) As Single
        GetCDXYJ = CedianDYH(GKID, CDID) + QMJ
    End Function

    Public Sub SetAlignment(ByVal strType As String)
        ' Unknown strings leave the alignment unchanged.
        Select Case strType
            Case "center"

                oWord.Selection.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter

            Case "left"
                oWord.Selection.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
            Case "right"
                oWord.Selection.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight

            Case "justify"
                oWord.Selection.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphJustify
        End Select
    End Sub

    ''' <summary>
    ''' Centres the current selection first, then switches to outline view and the primary header,
    ''' and inserts the text there at 10.5 points.
    ''' </summary>
    Private Sub SetYemei(ByVal str As String)
        oWord.ActiveWindow.View.Type = Microsoft.Office.Interop.Word.WdViewType.wdOutlineView
        oWord.Selection.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        oWord.ActiveWindow.View.SeekView = Microsoft.Office.Interop.Word.WdSeekView.wdSeekPrimaryHeader
        oWord.ActiveWindow.ActivePane.Selection.Font.Size = 10.5
        oWord.ActiveWindow.ActivePane.Selection.InsertAfter(str)
        oWord.ActiveWindow.ActivePane.Selection.Bookmarks.ShowHidden = False
    End Sub

    ''' <summary>
    ''' For sections 1 to Count-1, writes the text into every header at 9 points, left aligned, and
    ''' adds right-aligned page numbers. Sections 1 and 2 use upper-case Roman numerals and later
    ''' sections Arabic; numbering restarts at 1 in sections 1 and 3. The result is I, II… through
    ''' section 2, then 1, 2… from section 3.
    ''' </summary>
    Private Sub AddHeaders(ByVal HeadersText As String)
        'Insert letterhead into all non-blank header stories starting with page 2
        With oDoc.Sections(0).PageSetup
            .DifferentFirstPageHeaderFooter = True
        End With
        For i As Integer = 1 To oDoc.Sections.Count - 1
            oDoc.Sections(i).PageSetup.DifferentFirstPageHeaderFooter = False
            Dim hd As Word.HeaderFooter
            For Each hd In oDoc.Sections(i).Headers
                oDoc.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageHeader
                With hd
                    .Range.Font.Size = 9
                    .Range.Paragraphs.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                    .Range.Text = HeadersText
                End With
                oDoc.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument
            Next
            With oDoc.Sections(i).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).PageNumbers
                If i > 2 Then
                    .NumberStyle = Word.WdPageNumberStyle.wdPageNumberStyleArabic
                Else
                    .NumberStyle = Word.WdPageNumberStyle.wdPageNumberStyleUppercaseRoman
                End If
                .IncludeChapterNumber = True
                If i = 1 Or i = 3 Then
                    .RestartNumberingAtSection = True
                    .StartingNumber = 1
                Else
                    .RestartNumberingAtSection = False
                End If
                .Add(Word.WdPageNumberAlignment.wdAlignPageNumberRight, True)

            End With
        Next
    End Sub
    '增加水印
    Private Sub AddWatermark(ByVal WatermarkText As String)
        Dim count As Integer
        ' Every header of every section gets its own WordArt shape. count runs across all of them,
        ' so the names WaterMark1, WaterMark2… stay unique in the document.
        For Each sectiontmp As Object In oDoc.Sections
            sectiontmp.Range.Select()
            For Each secHeader As Word.HeaderFooter In sectiontmp.Headers
                oDoc.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekCurrentPageHeader
                count += 1
                Dim oShape As Word.Shape = Nothing
                oShape = secHeader.Shapes.AddTextEffect( _
                        Microsoft.Office.Core.MsoPresetTextEffect.msoTextEffect1, _
                        WatermarkText, "Times New Roman", CSng(45), _
                        Microsoft.Office.Core.MsoTriState.msoTrue, _
                        Microsoft.Office.Core.MsoTriState.msoFalse, _
                        CSng(0), CSng(0))
                With oShape
                    .Name = "WaterMark" & count
                    .TextEffect.NormalizedHeight = Microsoft.Office.Core.MsoTriState.msoFalse
                    .Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    .Fill.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    .Fill.Solid()
                    .Fill.ForeColor.RGB = 6710886
                    .Fill.Transparency = CSng(0.1)
                    ' 315 degrees plus centring on the margin puts the diagonal text in the middle
                    ' of each page.
                    .Rotation = 315 ' 向右旋转45度
                    .LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoTrue
                    .Height = CSng(203.04)   '文字的高度 
                    .Width = CSng(406.48)   '文字的宽度 
                    .WrapFormat.AllowOverlap = True
                    .WrapFormat.Side = Word.WdWrapSideType.wdWrapBoth
                    .WrapFormat.Type = Word.WdWrapType.wdWrapNone
                    .RelativeHorizontalPosition = Word.WdRelativeHorizontalPosition.wdRelativeHorizontalPositionMargin
                    .RelativeVerticalPosition = Word.WdRelativeVerticalPosition.wdRelativeVerticalPositionMargin
                    .Left = Word.WdShapePosition.wdShapeCenter
                    .Top = Word.WdShapePosition.wdShapeCenter
                    .ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoBringForward)
                End With
                oDoc.ActiveWindow.ActivePane.View.SeekView = Word.WdSeekView.wdSeekMainDocument
            Next
        Next
    End Sub
    Public Function GetHZxs(ByVal hx As Single) As String
        Dim str As String = ""
        ' Zero becomes a dash, so an empty factor is printed as "-"; any other value is converted
        ' to text by implicit conversion.
        Select Case hx
            Case 0
                str = "-"
            Case Else
                str = hx
        End Select
        Return str
    End Function
    '返回荷载名称
    Public Function GetHZ(ByVal BH As Integer)
        ' Maps a load class code to its display name; codes 40 and 400 give the same name, and
        ' unknown codes give "-". The return type is undeclared, so callers get an Object.
        Dim hzname As String = ""
        Select Case BH
            Case 10
                hzname = "公路-I级"
            Case 15
                hzname = "汽-15"
            Case 20
                hzname = "汽-20"
            Case 25
                hzname = "汽超-20"
            Case 30
                hzname = "任意车列活载"
            Case 40
                hzname = "铁-ZK"
            Case 80
                hzname = "挂-80"
            Case 100
                hzname = "挂-100"
            Case 120
                hzname = "挂-120"
            Case 55
                hzname = " 公路—I、II"
            Case 300
                hzname = "铁-普通活载"
            Case 200
                hzname = "铁-特种活载"
            Case 400
                hzname = "铁-ZK"
            Case Else
                hzname = "-"
        End Select
        Return hzname
    End Function

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' Goes through the same F1 handling as the form's KeyDown.
        HotKey(Keys.F1)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Only displays the confirmation message box.
        MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
End Class
