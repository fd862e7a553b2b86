' Forms and the sign-in calls share Mono's single WinForms thread state: run the tests one by one.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The start path of ALTAVEL (MainForm.LoadAndFiles.vb MainFormLoad) and the licence check it runs.
Public Class StartTests

    ' GongnengCHECK asks the dongle (RY4ND_BLT stand-in, which always refuses): the check fails,
    ' the title tells that the licence is missing, and saving stays off (ZDCCMODE False).
    <Fact>
    Public Sub DongleCheckRefusesAndTitleTellsIt()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "altavel-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ALTAVEL.mainprog.Mypic_Path = dir
        ALTAVEL.mainprog.Vision = "V2.0.2"
        Dim f As New ALTAVEL.MainForm
        ALTAVEL.mainprog.ZDCCMODE = f.GongnengCHECK()
        Assert.False(ALTAVEL.mainprog.ZDCCMODE)
        Assert.Contains("系统授权有问题不能存储数据", f.Text)
        f.Dispose()
    End Sub
End Class
