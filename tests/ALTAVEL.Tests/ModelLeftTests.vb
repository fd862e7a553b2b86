Imports System.Windows.Forms

' The rest of the main window's model commands: status bar, save as and
' the variable-section split, run behind the login and dongle checks on the program's own
' MainForm (its default instance) without its Load (which asks for the login).
Public Class ModelLeftTests
    Inherits MainFormTest

    ' 状态栏 hides the status strip of the shown window and shows it again (the window is shown
    ' without its Load, which asks for the login).
    <Fact>
    Public Sub StatusBarCommandTogglesTheStrip()
        ShowWithoutLoad()
        Assert.True(f.StatusStrip.Visible)
        Click("状态栏")
        Assert.False(f.StatusStrip.Visible)
        Click("状态栏")
        Assert.True(f.StatusStrip.Visible)
    End Sub

    ' 另存为 on a model opened from a QLJC file: the dialog opens in the file's folder with the name
    ' given the .BLT extension; Save takes it as the project file, heads the recent-file list and
    ' the title with it, and ends in SAVEDATA, which the dongle stand-in refuses (no file written).
    <Fact>
    Public Sub SaveAsTakesTheNewNameBehindTheSaveCheck()
        ALTAVEL.mainprog.filename = dir & "\bridge.qjc"
        ALTAVEL.mainprog.OUTPath = dir & "\"
        Dim shown As String() = Nothing ' the folder, name and type boxes
        drv.Answer(Of Form)(Sub(d)
                                shown = d.Controls.OfType(Of ComboBox)().Select(Function(c) c.Text).ToArray()
                                d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                            End Sub)
        Click("另存为")
        Dim expected As String = dir & "\bridge.BLT"
        Assert.Contains("bridge", shown)
        Assert.Contains(Path.GetFileName(dir), shown)
        Assert.Equal(expected, ALTAVEL.mainprog.filename)
        Assert.Equal("&1   " & expected, f.UltraToolbarsManager1.Tools("file1").SharedProps.Caption)
        Assert.Contains(expected, f.Text)
        Assert.Equal(expected, ALTAVEL.READWRITE.GetPrivateFileString("Compatibility", "File1", dir & "\ElmeBex.bmp"))
        Assert.Contains(drv.Messages, Function(m) m.Contains("未授权或授权已到期"))
        Assert.False(File.Exists(expected))
    End Sub

    ' VarSection's 确定 (CmdEnsure, key E) splits deck element 1 (10 m, from a 2 m deep section 1 to
    ' a new 1 m deep section 2) into 4 equal pieces with straight-line sections. Its Load runs the
    ' 3D module's licence check, which refuses: the test sets what the Load leaves (element, point
    ' count, deck element, unequal ends). The pieces get sections 3-5 with depths 1.75/1.5/1.25
    ' and their bottoms follow them; the far end keeps section 2's depth.
    <Fact>
    Public Sub VarSectionSplitsElementIntoVaryingPieces()
        NewProject()
        ReDim Preserve ALTAVEL.mainprog.SSC(3, 4), ALTAVEL.mainprog.JVS(2)
        Dim ssc = ALTAVEL.mainprog.SSC
        ssc(2, 2) = 2 : ssc(1, 3) = 1 : ssc(1, 4) = 1 : ssc(2, 4) = 1
        ALTAVEL.mainprog.JVS(2) = 2 : ALTAVEL.mainprog.JS0 = 2 : ALTAVEL.mainprog.JBV0 = 4
        ALTAVEL.mainprog.JEOR(1, 4) = 2
        ALTAVEL.mainprog.DanYuanShow = 1
        Dim v = ALTAVEL.My.MyProject.Forms.VarSection
        Dim state = New Object() {"intVarSecElemNo", 1, "intVarSecXianShu", 2, "blnBridge", True, "blnEqualSec", False}
        For k = 0 To 6 Step 2
            GetType(ALTAVEL.VarSection).GetField(CStr(state(k)), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(v, state(k + 1))
        Next
        v.txtEqual.Text = "4"
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(v.CmdEnsure, New Object() {EventArgs.Empty})
        Assert.Equal(4, ALTAVEL.mainprog.JE0)
        Assert.Equal(4, ALTAVEL.mainprog.JED)
        Assert.Equal(5, ALTAVEL.mainprog.JS0)
        Assert.Equal(2, ALTAVEL.mainprog.JEOR(4, 4))
        Assert.Equal(1.5!, ALTAVEL.mainprog.SSC(2, 8))
        Assert.Equal(7.5!, ALTAVEL.mainprog.SXZ(4, 1))
        Assert.Equal(-1.5!, ALTAVEL.mainprog.SXZ(3, 4))
        Assert.Equal(-1.0!, ALTAVEL.mainprog.SXZ(4, 8))
    End Sub

    ' Crash recovery in the main window's Load, behind the login (the sign-in stand-in refuses
    ' every account, so the test closes the login dialog as passed): bridge.BLT was saved with
    ' E 30500, the backup in <MyPictures>\Data holds 31000; Yes to 恢复上次修改的数据 gives back
    ' the backup's model, titled and placed as the saved file.
    <Fact>
    Public Sub CrashRecoveryRestoresTheBackup()
        NewProject()
        ALTAVEL.mainprog.SEG(1, 2) = 30500
        ALTAVEL.READWRITE.SAVEBAK()
        File.WriteAllLines(dir & "/bridge.BLT", File.ReadAllLines(dir & "/Data/BLTSAVEBAK.BLT").Skip(1))
        ALTAVEL.mainprog.SEG(1, 2) = 31000
        ALTAVEL.READWRITE.SAVEBAK()
        ALTAVEL.mainprog.SEG(1, 2) = 0
        ALTAVEL.mainprog.OUTPath = ""
        drv.Answer(Of ALTAVEL.LoginForm)(Sub(l) l.DialogResult = DialogResult.OK)
        Environment.SetEnvironmentVariable("XDG_PICTURES_DIR", dir)
        Try
            f.Show()
        Finally
            Environment.SetEnvironmentVariable("XDG_PICTURES_DIR", Nothing)
        End Try
        Assert.Contains(drv.Messages, Function(m) m.StartsWith("上次执行ALTAVEL时异常退出"))
        Assert.Equal(31000.0!, ALTAVEL.mainprog.SEG(1, 2))
        Assert.Equal(dir & "\", ALTAVEL.mainprog.OUTPath)
        Assert.Contains(dir & "\bridge.BLT", f.Text)
    End Sub
End Class
