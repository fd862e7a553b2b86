Imports System.Windows.Forms

''' <summary>
''' A test on the program's own MainForm (its default instance, which the dialogs call back into)
''' in a fresh project folder, built without its Load (which asks for the login): the commands run
''' behind the login, while a DialogDriver answers the dialogs they open.
''' </summary>
Public MustInherit Class MainFormTest
    Implements IDisposable

    Protected ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "altavel-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly f As ALTAVEL.MainForm
    Friend ReadOnly drv As New DialogDriver

    Protected Sub New()
        Directory.CreateDirectory(dir)
        ALTAVEL.mainprog.Mypic_Path = dir
        ALTAVEL.mainprog.ALTAVEL_Path = dir
        ALTAVEL.mainprog.OUTPath = ""
        ALTAVEL.mainprog.filename = ""
        ALTAVEL.mainprog.ZDCCMODE = False
        ALTAVEL.mainprog.Vision = "V2.0.2"
        ' No load layout (HZ) is shown: a former test's screens stay open, and the main window's
        ' paint would draw that test's vehicles over this project's types (a message box a paint).
        ALTAVEL.Assistance.HZ_Show = False
        f = ALTAVEL.My.MyProject.Forms.MainForm
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        drv.Dispose()
        ALTAVEL.My.MyProject.Forms.MainForm = Nothing
        Directory.Delete(dir, True)
    End Sub

    ' Shows the window as the program does, less its Load (the login).
    Protected Sub ShowWithoutLoad()
        RemoveHandler f.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), f, "MainFormLoad"), EventHandler)
        f.Show()
    End Sub

    Protected Sub Click(key As String)
        f.UltraToolbarsManager1.PerformToolClick(f.UltraToolbarsManager1.Tools(key))
    End Sub

    ' 新建 through Newprogram: the one-span default model in the project folder. Meshing it
    ' (IniZchgj) goes through the 3D modelling module, whose licence check refuses and may tell
    ' so: those messages are cleared.
    Protected Sub NewProject()
        drv.Answer(Of ALTAVEL.Newprogram)(
            Sub(n)
                n.Workfilename.Text = dir
                n.Prgramname.Text = "bridge"
                n.Create.PerformClick()
            End Sub)
        Click("新建")
        drv.Messages.Clear()
    End Sub

    Protected Shared Sub ClickItem(f As ALTAVEL.MainForm, key As String)
        For Each g In f.UltraExplorerBar1.Groups
            For Each it In g.Items
                If it.Key = key Then
                    f.UltraExplorerBar1.PerformItemClick(it)
                    Return
                End If
            Next
        Next
        Throw New ArgumentException(key)
    End Sub

    ' Opens an MDI screen from its explorer-bar item, then raises what showing and focusing it
    ' raise inside a visible main window (Load, Activated): the screens fill their controls from
    ' the model there.
    Protected Function Open(Of T As Form)(key As String) As T
        ClickItem(f, key)
        Return Shown(f.MdiChildren.OfType(Of T)().Single())
    End Function

    Protected Shared Function Shown(Of T As Form)(s As T) As T
        For Each m In {"OnLoad", "OnActivated"}
            GetType(Form).GetMethod(m, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(s, {EventArgs.Empty})
        Next
        Return s
    End Function

    ' A button click on a screen inside the (hidden) main window: PerformClick needs a visible one.
    Friend Shared Sub Press(b As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty})
    End Sub

    ' A click on a cell of a grid (column, row).
    Friend Shared Sub ClickCell(grid As DataGridView, column As Integer, row As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    ' A key pressed in a control of such a screen.
    Protected Shared Sub Key(c As Control, k As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ' 定义试验荷载 (SYhezaiDef): one test vehicle from the 汽-20 preset; 保存 takes its axles.
    Protected Function DefineVehicle() As ALTAVEL.SYhezaiDef
        Dim y = Open(Of ALTAVEL.SYhezaiDef)("定义试验荷载")
        y.TextQCLX.Text = "1"
        Key(y.TextQCLX, Keys.Enter)
        y.QCLX.CurrentCell = y.QCLX.Rows(0).Cells(1)
        Press(y.QiChe20B)
        Press(y.Command6)
        Return y
    End Function

    ' 桥面系单元 (qiaomianxi): the deck cut into count elements of the given length, 确定 pressed.
    Protected Function CutDeck(count As String, length As String) As ALTAVEL.qiaomianxi
        Dim q = Open(Of ALTAVEL.qiaomianxi)("桥面系单元")
        q.Text1.Text = count
        q.danyuanxinxi.Rows(0).Cells(7).Value = length
        Press(q.Command3)
        Return q
    End Function
End Class
