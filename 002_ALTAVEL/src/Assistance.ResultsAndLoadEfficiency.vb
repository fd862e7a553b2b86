' Turns a bridge model and its computed results into JPEG images under OUTPath, and runs the
' external BLTD.exe calculator on generated input files. _3DMXOUT draws the bare model and assigns
' the shared curElement. READOUTFILE reuses curElement after Readoutlx has taken the result-set
' counts from the .out file, then saves stress, displacement and mode-shape pictures. Sjhzjs and
' SJHHZ_YXX_CAL each write an input file and pass four paths to RunGQJS, and Sjhzjs scans the
' resulting .TMP file for extreme values. ClearTmpfiles removes the GQJSD.* files, and JMGinzh
' picks a row of SXZ for a coordinate.
Imports System.IO

Partial Module Assistance
    '********************************************************************************************
    '                                   桥梁3D结构模型
    '********************************************************************************************
    Function _3DMXOUT() As Boolean
        Dim SetPath As String
        '生成输出目录
        SetPath = OUTPath & "\" & "结构三维模型"
        ' Stays False until the end: if OpenBack returns False the function leaves at once, and
        ' any exception inside the Try calls PROSTOP, shows a message and also returns False.
        _3DMXOUT = False
        If Not OpenBack() Then Exit Function

        Try
            ' curElement is module state that READOUTFILE later draws results through, and in this
            ' file only this line assigns it, so this function has to run first.
            curElement = New openglFramework.Bridge3DShow
            ' The control is never placed on a form; it is given the same 500x300 size that
            ' READOUTFILE sets on its own view, and Using disposes it after the picture is
            ' written.
            Using g_3dWindow As New openglFramework.OpenGLControlProfessional
            ' The progress bar exists only to fill ShowModelWithoutResult's parameter and is never
            ' shown.
            Dim pic_ProgressBar As New System.Windows.Forms.ProgressBar
            '读数据文件
            Get3DMxData()
            '三维数据传入到三维显示空间
            g_3dWindow.entities.Clear()
            g_3dWindow.labels.Clear()
            g_3dWindow.constraintLabels.Clear()
            g_3dWindow.IsShowConstraints = True
            g_3dWindow.ShowUCSIcon = True
            g_3dWindow.ShowLegend = False
            g_3dWindow.ShowOrigin = False
            g_3dWindow.ShowBoundingBox = False
            g_3dWindow.ShowProgress = False
            g_3dWindow.ShowLabels = True
            ' Both gradient colours are white, giving a plain white background behind the model.
            g_3dWindow.backgroundTopColor = Color.White
            g_3dWindow.backgroundBottomColor = Color.White
            g_3dWindow.Dock = DockStyle.None
            g_3dWindow.Height = 300
            g_3dWindow.Width = 500
            curElement.NodeIDColor = YuLinfor.NodeIDColor
            curElement.CellIDColor = YuLinfor.CellIDColor
            curElement.ShowModelWithoutResult(g_3dWindow, pic_ProgressBar, Color.White, True, True)
            ' The camera turns 45 degrees, converted to radians, about the axis (0.7, 0.7, 0.2);
            ' READOUTFILE applies the same axis and angle, so model and result images share one
            ' viewpoint.
            g_3dWindow.RotAxis = New Geometry.Vector(0.7!, 0.7!, 0.2!)
            g_3dWindow.rotAngle = Geometry.MU.degToRad(45.0F)
            g_3dWindow.UpdateCameraQuat(False)
            g_3dWindow.UpdateModelSize(True)
            ' A positive LISANFA switches to flat shading; zero or a negative value keeps the
            ' control's default mode.
            If LISANFA > 0 Then g_3dWindow.ShadingMode = openglFramework.OpenGLControl.shadingType.Flat
            ' The rendering context is made current before DrawScene; ZoomFit follows the draw,
            ' and GetPictrue comes after both.
            g_3dWindow.MakeRenderingContextCurrent()
            g_3dWindow.DrawScene(False, False)
            g_3dWindow.ZoomFit()
            ' 创建路径：路径不存在时创建路径
            If Not Directory.Exists(SetPath) Then
                Directory.CreateDirectory(SetPath)
            End If
            g_3dWindow.GetPictrue(SetPath & "\" & "三维结构图.jpg")
            End Using
            ' Runs only on success, because the Catch returns before reaching these calls.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
            _3DMXOUT = False
            PROSTOP()
            MsgBox("三维模型有误，请检查数据文件！", MsgBoxStyle.Exclamation, Title:="桥梁荷载试验分析系统——BLT")
            Exit Function
        End Try
        _3DMXOUT = True
    End Function
    ''' <summary>
    ''' 读计算结果文件
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function READOUTFILE() As Boolean
        Dim SetPath As String
        Dim outpaths(2) As Integer
        Dim JM As Single
        Dim CS As Single
        Dim MAXDIS As Single
        Dim CC As Integer
        ' SetCD_JF, Initialhcl and Readoutlx run in this order, and Readoutlx sets Showtype, GKZS
        ' and MTZS for use below. Showtype 1 or 2 picks the element and node reader, and any step
        ' returning False ends the function with False.
        READOUTFILE = False
        If Not SetCD_JF() Then Exit Function
        Initialhcl()
        If Not Readoutlx() Then Exit Function
        ' Each ReDim gives CedianRes the bounds 0..CDZS and discards its contents; the same is
        ' done again below.
        ReDim CedianRes(CDZS)
        If Showtype = 1 Then
            If Not ReadEleandNodeinfor_OS() Then Exit Function
        End If
        If Showtype = 2 Then
            If Not ReadEleandNodeinfor_JFDJ() Then Exit Function
        End If

        curElement.IsshowOrigianl = False
        ' outpaths(0) and outpaths(1) are set to 1 while outpaths(2) stays 0, and the array is
        ' handed to ShowModelWithResult.
        outpaths(0) = 1
        outpaths(1) = 1
        ShowResult3D.ProgressBarinitil()
        ' The window stays hidden and is never laid out, so its view takes the size of _3DMXOUT's.
        ShowResult3D.ProgressBar.Dock = DockStyle.None
        ShowResult3D.ProgressBar.Size = New Size(500, 300)
        curElement.ShowModelWithResult(ShowResult3D.ProgressBar, outpaths)
        ShowResult3D.ProgressBar.RotAxis = New Geometry.Vector(0.7!, 0.7!, 0.2!)
        ShowResult3D.ProgressBar.rotAngle = Geometry.MU.degToRad(45.0F)
        ShowResult3D.ProgressBar.UpdateCameraQuat(False)
        ShowResult3D.ProgressBar.UpdateModelSize(True)
        If LISANFA > 0 Then ShowResult3D.ProgressBar.ShadingMode = openglFramework.OpenGLControl.shadingType.Flat
        ReDim CedianRes(CDZS)
        ' JM is the distance from SXZ(1,1) to SXZ(JED,5), and it is the numerator of the scale CS
        ' in both loops.
        JM = SXZ(JED, 5) - SXZ(1, 1)
        ShowResult3D.ProgressBar.MakeRenderingContextCurrent()
        ShowResult3D.ProgressBar.DrawScene(False, False)
        ShowResult3D.ProgressBar.ZoomFit()
        ' Sets 1..GKZS are read, but pictures start at CC = 2 and carry the number CC - 1. Set 2
        ' therefore yields 工况1应力云图(X向).jpg and 工况1位移云图.jpg, while set 1 only goes through
        ' ReadResultData and YLMP.
        If GKZS > 0 Then
            IsreadDis = True
            IsreadStress = True
            IsreadModal = False
            For CC = 1 To GKZS
                ReadResultData(CC)

                curElement.Isaddzz = False

                YLMP(CC)
                If CC >= 2 Then
                    CDJS(CC)
                    curElement.initialDis()
                    ' If Getwyjz fails, the function returns False at once; pictures already saved
                    ' for earlier sets stay on disk.
                    If Not curElement.Getwyjz(MAXDIS, CC) Then Exit Function
                    ' CS is JM divided by twenty times the largest displacement, rounded by Format
                    ' to two decimals and converted back to Single. For JM = 100 and MAXDIS = 0.5
                    ' this is 100 / 10, which gives "10.00" and so CS = 10.
                    CS = Format(JM / (20 * MAXDIS), "0.00")
                    curElement.UpdateQLJCModelWithStress(ShowResult3D.ProgressBar, CC, CS, 0, 0, 0, ST, ShowResult3D.ProgressBar1, False)
                    If CC > 1 Then
                        ' The caption joins the X stress name and unit, CC - 1, the current time
                        ' and Vision, so it matches the number used in the file name.
                        ShowResult3D.ProgressBar.TypeNote = openglFramework.StressType.X_STRESS.ToString & "(MPa)  Cond " & CStr(CC - 1) & "       " & Time & "       BLT_" & Vision
                    Else
                        ShowResult3D.ProgressBar.TypeNote = openglFramework.StressType.X_STRESS.ToString & "(MPa)  Deadweight       " & Time & "       BLT_" & Vision
                    End If
                    ShowResult3D.ProgressBar.MakeRenderingContextCurrent()
                    ShowResult3D.ProgressBar.DrawScene(False, False)
                    SetPath = OUTPath & "\" & "结构应力云图(X向)"
                    '创建路径：路径不存在时创建路径
                    If Not Directory.Exists(SetPath) Then
                        Directory.CreateDirectory(SetPath)
                    End If
                    ' The stress image has to be captured here, because the displacement update
                    ' below redraws the same control.
                    ShowResult3D.ProgressBar.GetPictrue(SetPath & "\" & "工况" & CC - 1 & "应力云图(X向).jpg")
                    curElement.UpdateQLJCModelWithDisplace(ShowResult3D.ProgressBar, CC, CS, ShowResult3D.ProgressBar1, False)
                    If CC > 1 Then
                        ShowResult3D.ProgressBar.TypeNote = "Displace(mm)  Cond " & (CC - 1) & "       " & Time & "       BLT_" & Vision
                    Else
                        ShowResult3D.ProgressBar.TypeNote = "Displace(mm)  Deadweight        " & Time & "       BLT_" & Vision
                    End If
                    ShowResult3D.ProgressBar.MakeRenderingContextCurrent()
                    ShowResult3D.ProgressBar.DrawScene(False, False)
                    SetPath = OUTPath & "\" & "结构位移云图"

                    ' 创建路径：路径不存在时创建路径
                    If Not Directory.Exists(SetPath) Then
                        Directory.CreateDirectory(SetPath)
                    End If
                    ShowResult3D.ProgressBar.GetPictrue(SetPath & "\" & "工况" & CC - 1 & "位移云图.jpg")
                End If
            Next
        End If

        ' For mode shapes the flags switch to modal only, and numbering starts at CC = 1 and is
        ' used directly, e.g. 2阶模态图.jpg. The caption shows MTPL(CC) to three decimals.
        If MTZS > 0 Then
            IsreadModal = True
            IsreadDis = False
            IsreadStress = False
            For CC = 1 To MTZS
                ReadResultData(CC)
                curElement.initialDis()
                ' GetModaljz supplies the mode's largest displacement, which becomes CS by the
                ' same formula as in the result-set loop.
                If Not curElement.GetModaljz(MAXDIS, CC) Then Exit Function
                CS = Format(JM / (20 * MAXDIS), "0.00")
                curElement.UpdateQLJCModelWithModal(ShowResult3D.ProgressBar, CC, CS, ShowResult3D.ProgressBar1)
                ShowResult3D.ProgressBar.TypeNote = "Modal Type=" & CC & "  F=" & Format(MTPL(CC), "0.000") & "       " & Time & "       BLT_" & Vision
                ShowResult3D.ProgressBar.MakeRenderingContextCurrent()
                ShowResult3D.ProgressBar.DrawScene(False, False)
                SetPath = OUTPath & "\" & "结构模态图"
                ' 创建路径：路径不存在时创建路径
                If Not Directory.Exists(SetPath) Then
                    Directory.CreateDirectory(SetPath)
                End If
                ShowResult3D.ProgressBar.GetPictrue(SetPath & "\" & CC & "阶模态图.jpg")

            Next
        End If
        ' Reached only when both loops complete; ShowResult3D is disposed here and a collection is
        ' then forced.
        ShowResult3D.Dispose()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        READOUTFILE = True
    End Function
    ''' <summary>
    ''' 读计算结果文件out
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Readoutlx() As Boolean
        Dim NFILE As Integer
        Dim STRS As String
        Dim BKKS As Integer
        ' The four counters are reset first, so a file without the matching keyword leaves that
        ' count at 0 and READOUTFILE's loop for it does nothing.
        Readoutlx = False

        MTZS = 0
        QQZS = 0
        GKZS = 0
        ANTYPE = 0
        ' The last four characters of filename are replaced, so a name with a three-letter
        ' extension such as bridge.dat becomes bridge.out.
        outfilename = Left(filename, Len(filename) - 4) & ".out"
        If Not File.Exists(outfilename) Then
            PROSTOP()
            FileClose(NFILE)
            MsgBox("读计算结果文件有误！请检查计算结果文件（" + outfilename + "）是否存在？计算结果是否正确？", MsgBoxStyle.Exclamation, "结果查询模块")
            Exit Function
        End If
        If InStr(outfilename, ".out") > 0 Then
            NFILE = FreeFile()
            FileOpen(NFILE, outfilename, OpenMode.Input)
            ' Only the first line is checked for markers. "BLTS" gives Showtype 1 and anything
            ' else gives 2; "JFDJ.DLL" gives Filetype 1 and every other header gives Filetype 2.
            STRS = LineInput(NFILE)
            '增加对应程序类型的验证，如果和结构类型不一致，就退出
            If STRS.Contains("BLTS") Then
                Showtype = 1
            Else
                Showtype = 2
            End If
            If STRS.Contains("JFDJ.DLL") Then
                Filetype = 1
            ElseIf STRS.Contains("JFDJ") Then
                Filetype = 2
            Else
                Filetype = 2
            End If
            Do While Not EOF(NFILE)
                STRS = LineInput(NFILE)
                If (InStr(STRS, "(NSTE)") > 0) Then
                    ' Up to nine characters starting one past the position kNstr returns are
                    ' converted implicitly to Integer. Only the first (NSTE) line counts, because
                    ' GKZS is no longer 0 after it.
                    BKKS = kNstr(STRS, "=") + 1
                    If GKZS = 0 Then GKZS = Mid(STRS, BKKS, 9)

                End If
                If (InStr(STRS, "(NMODE)") > 0) Then
                    BKKS = kNstr(STRS, "=") + 1
                    ' ANTYPE comes from an earlier (IEIG) or (IMODS) line of this file. Those lines
                    ' must therefore come before (NMODE) for ANTYPE to decide whether the count
                    ' goes to QQZS (ANTYPE = 3) or to MTZS.
                    If ANTYPE = 3 Then
                        If QQZS = 0 Then QQZS = Mid(STRS, BKKS, 9)
                    Else

                        If MTZS = 0 Then MTZS = Mid(STRS, BKKS, 9)
                        ' MTZS is capped at ZhenXingNumber, so 12 modes with a limit of 6 yield 6
                        ' mode-shape pictures.
                        If MTZS > ZhenXingNumber Then MTZS = ZhenXingNumber
                    End If
                End If
                ' Unlike the counts, ANTYPE is overwritten by every later (IEIG) or (IMODS) line.
                If (InStr(STRS, "(IEIG)") > 0) Then
                    BKKS = kNstr(STRS, "=") + 1
                    ANTYPE = Mid(STRS, BKKS, 9)
                ElseIf (InStr(STRS, "(IMODS)") > 0) Then
                    BKKS = kNstr(STRS, "=") + 1
                    ANTYPE = Mid(STRS, BKKS, 9)
                End If
            Loop
        End If
        FileClose(NFILE)
        Readoutlx = True

    End Function
    ''' <summary>
    ''' 设计值计算
    ''' </summary>
    ''' <param name="n"></param>
    ''' <param name="iresult"></param>
    ''' <param name="jresult"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Sjhzjs(ByVal n As Integer, ByRef iresult As Single, ByRef jresult As Single) As Boolean
        Dim STR As String
        Dim j, Lineb, RR As Integer
        Dim qia As Single, stemp As Single
        Dim Path As String
        Dim NFILE As Integer

        ' BLTD.exe runs on a freshly written GQJSD.INP, and two extremes are then pulled from
        ' GQJSD.TMP. With n = 1 the largest value is kept and with n = -1 the smallest; the first
        ' 汽车荷载 block fills iresult and the second fills jresult.
        Sjhzjs = False
        Try
            Lineb = JED + 2
            ' ZNEILI and ZNEILISTR are recreated as seven empty entries, 0..6.
            ReDim ZNEILI(6)
            ReDim ZNEILISTR(6)

            NFILE = FreeFile()

            Dim FileStr(3) As String
            Dim ElmeBexpath As String
            ElmeBexpath = Mypic_Path & "\ElmeBex.bmp"
            ' GetPrivateFileString is called with section Compatibility, key WINHR_DATA and the
            ' ElmeBex.bmp path. File names are appended to its result directly, so that value must
            ' end with a path separator.
            Path = GetPrivateFileString("Compatibility", "WINHR_DATA", ElmeBexpath)


            FileStr(0) = Path & "GQJSD.INP"
            FileStr(1) = Path & "GQJSD.TMP"
            FileStr(2) = Path & "GQJSD.YXX"
            FileStr(3) = Path & "GQJSD.TXT"

            ' The input is written with mode 0 and closed before the calculator starts; a failure
            ' in writing or running returns False.
            FileOpen(NFILE, FileStr(0), OpenMode.Output)
            If Not WRITEDATAGQJS_GDA(NFILE, 0) Then
                FileClose(NFILE)
                Exit Function
            End If
            FileClose(NFILE)
            If Not RunGQJS(FileStr) Then Exit Function

            NFILE = FreeFile()
            FileOpen(NFILE, FileStr(1), OpenMode.Input)
            ' Only JTST(HZGK, 4) values below 3 are parsed. Otherwise the file is opened and
            ' closed, True is returned, and iresult and jresult stay untouched.
            If JTST(HZGK, 4) < 3 Then
                RR = 0
                Do While EOF(NFILE) = False
                    STR = LineInput(NFILE)
                    ' A block starts where columns 16 to 19 read 汽车荷载 and JPQ(1) is positive; the
                    ' two lines after it are skipped.
                    If Mid(STR, 16, 4) = "汽车荷载" And JPQ(1) > 0 Then
                        STR = LineInput(NFILE)
                        STR = LineInput(NFILE)
                        RR = RR + 1
                        stemp = 0
                        ' Each block has three pairs of lines. JTST(HZGK, 4) = 2, 1 or 0 selects a
                        ' 15-character field at column 20, 35 or 50 on the first line of a pair,
                        ' and two columns further right on the second.
                        For j = 1 To 3
                            STR = LineInput(NFILE)
                            If JTST(HZGK, 4) = 2 Then
                                qia = Mid(STR, 20, 15)
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                qia = Mid(STR, 35, 15)
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                qia = Mid(STR, 50, 15)
                            End If
                            ' Because stemp starts at 0, the result is never below 0 for n = 1 and
                            ' never above 0 for n = -1. Values 3.2, -1.5 and 4.0 give 4.0 for n =
                            ' 1 and -1.5 for n = -1.
                            If n = 1 And stemp < qia Then stemp = qia
                            If n = -1 And stemp > qia Then stemp = qia
                            STR = LineInput(NFILE)
                            If JTST(HZGK, 4) = 2 Then
                                qia = Mid(STR, 22, 15)
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                qia = Mid(STR, 37, 15)
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                qia = Mid(STR, 52, 15)
                            End If
                            If n = 1 And stemp < qia Then stemp = qia
                            If n = -1 And stemp > qia Then stemp = qia
                        Next
                        ' Blocks after the second still raise RR but change neither output; with
                        ' fewer than two blocks, the untouched outputs keep the caller's values.
                        If RR = 1 Then iresult = stemp
                        If RR = 2 Then jresult = stemp
                    End If
                Loop
            End If
            FileClose(NFILE)
            Sjhzjs = True
        Catch ex As Exception
            ' An error, such as a field that is not numeric, closes the file, shows a message and
            ' leaves the result False.
            FileClose(NFILE)
            MsgBox("设计值计算有误！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
        End Try
    End Function

    Function RunGQJS(ByVal vbArray() As String) As Boolean
        Dim psi As ProcessStartInfo
        Dim p As Process

        RunGQJS = False
        ' Without ZDCCMODE no process starts: the authorisation message appears, the main form's
        ' cursor is reset and False is returned.
        If Not ZDCCMODE Then
            PROSTOP()
            MsgBox("本程序不能正常运行，可能是未授权或授权已到期，请与开发商联系获取授权！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")

            MainForm.Cursor = Cursors.Default
            Exit Function
        End If

        p = New Process()
        psi = New ProcessStartInfo()

        ' BLTD.exe must be in ALTAVEL_Path. Each of the four paths is wrapped in double quotes, so
        ' a path with spaces still arrives as a single argument.
        psi.FileName = ALTAVEL_Path & "\" & "BLTD.exe"

        psi.Arguments = """" + vbArray(0) + """ """ + vbArray(1) + """ """ + vbArray(2) + """ """ + vbArray(3) + """"  ''输入,  临时 , 屏输 ,  中间结果
        psi.WorkingDirectory = Application.StartupPath
        psi.WindowStyle = ProcessWindowStyle.Hidden
        p.StartInfo = psi
        If Not p.Start() Then
            PROSTOP()
            p.Dispose()
            p.Close()
            MsgBox("计算失败! 虚拟内存可能不够。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")

        Else

            ' WaitForExit blocks until BLTD.exe ends, so callers can read its output files right
            ' after a True return; the exit code is not checked.
            p.WaitForExit()
            p.Dispose()
            p.Close()
            RunGQJS = True
        End If


    End Function
    ''' <summary>
    ''' 荷载效率计算
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SJHHZ_YXX_CAL() As Boolean
        Dim NFILE As Integer

        Dim Lineb As Integer
        Dim Path As String
        SJHHZ_YXX_CAL = False
        Try
            ' With JED = 10, Lineb is 12 and xbj1 runs 0..13; all these arrays are recreated empty
            ' on every call.
            Lineb = JED + 2
            ReDim weiyiduan(Lineb, 3)
            ReDim ZNEILI(6)
            ReDim ZNEILISTR(6)

            ReDim xbj1(Lineb + 1)
            ReDim ybj1(Lineb + 1)
            ReDim QQYXX_X(Lineb, 4, Lineb + 1)
            ReDim QQYXX_Y(Lineb, 4, Lineb + 1)
            ReDim QQSJHZ(Lineb, 4, 4, 2)

            NFILE = FreeFile()

            Dim FileStr(3) As String
            Dim ElmeBexpath As String
            ElmeBexpath = Mypic_Path & "\ElmeBex.bmp"
            Path = GetPrivateFileString("Compatibility", "WINHR_DATA", ElmeBexpath)


            ' The GQJSD1.* names keep this run apart from Sjhzjs's GQJSD.* files, and
            ' WRITEDATAGQJS_GDA gets mode 1. This function only runs BLTD.exe and reads none of
            ' its output.
            FileStr(0) = Path & "GQJSD1.INP"
            FileStr(1) = Path & "GQJSD1.TMP"
            FileStr(2) = Path & "GQJSD1.YXX"
            FileStr(3) = Path & "GQJSD1.TXT"

            FileOpen(NFILE, FileStr(0), OpenMode.Output)
            If WRITEDATAGQJS_GDA(NFILE, 1) Then
                FileClose(NFILE)
                If Not RunGQJS(FileStr) Then Exit Function
            Else
                FileClose(NFILE)
                Exit Function
            End If
            FileClose(NFILE)
            SJHHZ_YXX_CAL = True
        Catch ex As Exception
            FileClose(NFILE)
            MsgBox("荷载效率计算有误！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
        End Try
    End Function
    Sub ClearTmpfiles()
        Dim FileStr(3) As String
        Dim ElmeBexpath As String
        Dim Path As String
        ElmeBexpath = Mypic_Path & "\ElmeBex.bmp"
        ' The folder is rebuilt the same way as in Sjhzjs, and each of the four GQJSD.* files that
        ' exists is deleted; GQJSD1.* files are left in place.
        Path = GetPrivateFileString("Compatibility", "WINHR_DATA", ElmeBexpath)


        FileStr(0) = Path & "GQJSD.INP"
        FileStr(1) = Path & "GQJSD.TMP"
        FileStr(2) = Path & "GQJSD.YXX"
        FileStr(3) = Path & "GQJSD.TXT"
        If File.Exists(FileStr(0)) Then
            Kill(FileStr(0))
        End If
        If File.Exists(FileStr(1)) Then
            Kill(FileStr(1))
        End If
        If File.Exists(FileStr(2)) Then
            Kill(FileStr(2))
        End If
        If File.Exists(FileStr(3)) Then
            Kill(FileStr(3))
        End If

    End Sub

    ''' <summary>
    ''' 根据轴坐标求中和轴的高度
    ''' </summary>
    ''' <param name="zh"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function JMGinzh(ByVal zh As Single) As Single
        Dim i, p As Integer
        '判断断面所属类型
        For i = 1 To JED
            If zh >= (SXZ(i, 1) + SXZ(i, 2)) / 2 And zh <= (SXZ(i, 5) + SXZ(i, 6)) / 2 Then
                row = i
                Exit For
            End If
        Next
        p = row
        ' Both DianXianJu calls use the point (zh, 0), one with columns 1 to 4 and the other with
        ' 5 to 8. If the first is smaller the result is SXZ(p,3) - SXZ(p,4), e.g. 1.8 and 0.3 give
        ' 1.5; otherwise, ties included, it is SXZ(p,7) - SXZ(p,8).
        If DianXianJu(zh, 0, SXZ(p, 1), SXZ(p, 3), SXZ(p, 2), SXZ(p, 4)) < DianXianJu(zh, 0, SXZ(p, 5), SXZ(p, 7), SXZ(p, 6), SXZ(p, 8)) Then
            JMGinzh = SXZ(p, 3) - SXZ(p, 4)
        Else
            JMGinzh = SXZ(p, 7) - SXZ(p, 8)
        End If
    End Function

End Module
