Imports System.Reflection

' The two jobs that go through PRIDELIO's licence check (MyDll.JIAMI): the DXF section import and
' the 3D previews. The check stays in force; these tests begin behind it with the routines it
' guards (CHANGEDXFM, GetModelM).
Public Class LicensedJobsTests

    Private Shared Sub Run(ByVal f As Object, ByVal name As String)
        f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    ' A new folder where ZENRIRO writes the backup and PRIDELIO reads it.
    Private Shared Function BackupFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "Data"))
        PRIDELIO.mainprog.ALTAVEL_Path = dir
        READWRITE.Mypic_Path = dir
        Return dir
    End Function

    <Fact>
    Public Sub DxfRectangleBecomesSectionWidthPoints()
        UiThread.Run(
            Sub()
                ' a 2 wide, 1 high rectangle drawn with four LINEs in the XY plane
                Dim p As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N") & ".dxf")
                Dim dxf As New Text.StringBuilder("0" & vbCrLf & "SECTION" & vbCrLf & "2" & vbCrLf & "ENTITIES" & vbCrLf)
                Dim pts(,) As Double = {{0, 0, 2, 0}, {2, 0, 2, 1}, {2, 1, 0, 1}, {0, 1, 0, 0}}
                For i As Integer = 0 To 3
                    dxf.Append("0" & vbCrLf & "LINE" & vbCrLf & "8" & vbCrLf & "0" & vbCrLf)
                    dxf.Append(String.Format("10{4}{0}{4}20{4}{1}{4}30{4}0{4}11{4}{2}{4}21{4}{3}{4}31{4}0{4}", pts(i, 0), pts(i, 1), pts(i, 2), pts(i, 3), vbCrLf))
                Next
                dxf.Append("0" & vbCrLf & "ENDSEC" & vbCrLf & "0" & vbCrLf & "EOF" & vbCrLf)
                File.WriteAllText(p, dxf.ToString())
                ' section 1 holds two old points; the import replaces it
                READWRITE.JS0 = 1 : READWRITE.JBV0 = 2 : READWRITE.JVS = {0, 2} : ReDim READWRITE.SSC(3, 2)
                Using f As New Dxf
                    f.Show()
                    f.JieMianRead(p)
                    Run(f, "FormLoad")
                    Assert.Equal(4, Drawpicture.XIANSHU)
                    Assert.Equal(4, f.JIEMIANBIAN.RowCount)
                    Assert.Equal("2.000", CStr(f.JIEMIANBIAN.Rows(0).Cells(3).Value))
                End Using
                Assert.True(New PRIDELIO.MyDll().CHANGEDXFM(False, 1, Drawpicture.XIANSHU, READWRITE.JS0, READWRITE.JBV0, READWRITE.JVS, READWRITE.SSC, Drawpicture.JiemianTX))
                Assert.Equal(2, READWRITE.JVS(1))
                Assert.Equal({2.0, 0.0, 2.0, 1.0}, {READWRITE.SSC(1, 1), READWRITE.SSC(2, 1), READWRITE.SSC(1, 2), READWRITE.SSC(2, 2)})
                File.Delete(p)
            End Sub)
    End Sub

    ' The tower preview of the three-span bridge (塔墩形状预览): the backup ZENRIRO writes for it
    ' is built into solids by PRIDELIO's GetModel and shown by Show3D_JD.
    <Fact>
    Public Sub TowerPreviewBackupIsBuiltIntoSolidsAndShownIn3D()
        UiThread.Run(
            Sub()
                Dim dir As String = BackupFolder()
                Using f As SAMainForm = SessionTests.EnterBridge()
                    ' as 塔墩形状预览 does before it opens the preview, whose Load writes the backup
                    JieMianData.CopySbaJiemianToAst()
                    Assert.True(JieMianData.AnalyticalSection())
                    Assert.True(TaDunData.CurrentTadunControlUnit(1))
                    READWRITE.SAVEBAK()
                    Dim model As Object = Nothing
                    Assert.True(New PRIDELIO.MyDll().GetModelM(False, 0, model))
                    Assert.True(model.Solid > 0)
                    For i As Integer = 1 To model.Node
                        Dim s As Double = model.X(i) + model.Y(i) + model.Z(i)
                        Assert.False(Double.IsNaN(s) Or Double.IsInfinity(s), "node " & i)
                    Next
                    ' the preview shows the model already built instead of calling GetModel again
                    DrawDXF.XYZ_Ele = model : DrawDXF.IsGetData = True
                    Using v As New Show3D_JD
                        v.Show()
                        Assert.Equal(CInt(model.Node), v.NM)
                        Assert.Equal(CInt(model.Solid) + 1, v.EN)
                        Assert.True(v.OpenGLControlProfessional1.entities.Count >= v.EN)
                    End Using
                    JieMianData.CopyAstJiemianToSba()
                End Using
                DrawDXF.IsGetData = False
                Directory.Delete(dir, True)
            End Sub)
    End Sub

    ' The girder preview of span 1 (内插梁节段预览) with diaphragm section 0, which the girder page
    ' takes as no diaphragm: no message box, the backup holds the girder alone and PRIDELIO builds
    ' it. No page sets the solid mesh (0 and 0, which PRIDELIO reads as 1.0 and 1.0); 1.0 and 4
    ' keep it small.
    <Fact>
    Public Sub GirderPreviewWithoutDiaphragmsIsBuiltIntoSolids()
        UiThread.Run(
            Sub()
                Dim dir As String = BackupFolder()
                Using f As SAMainForm = SessionTests.EnterBridge()
                    UiThread.Answered.Clear()
                    f.JJLcbKuashu.SelectedIndex = 0
                    For r As Integer = 1 To f.JJLdgv1.RowCount
                        READWRITE.SetText(f.JJLdgv1, r, 4, "1@5") : READWRITE.SetText(f.JJLdgv1, r, 5, "0") : READWRITE.SetText(f.JJLdgv1, r, 6, "2#0.2")
                    Next
                    LayoutTests.Handler(f, "JJLbtnSave_Click")
                    ' as 预览 does before it opens the preview, whose Load writes the backup
                    JieMianData.CopySbaJiemianToAst()
                    Assert.True(JieMianData.AnalyticalSection())
                    UnitContrInfo.CurrentLiangControlUnit(1)
                    READWRITE.LISANFA = 1 : READWRITE.SHITIDYCC = 1 : READWRITE.SHITIDYCD = 4
                    READWRITE.SAVEBAK()
                    Dim model As Object = Nothing
                    Assert.True(New PRIDELIO.MyDll().GetModelM(False, 0, model))
                    Assert.True(model.Solid > 0)
                    JieMianData.CopyAstJiemianToSba()
                End Using
                Assert.Empty(UiThread.Answered)
                READWRITE.SHITIDYCC = 0 : READWRITE.SHITIDYCD = 0
                Directory.Delete(dir, True)
            End Sub)
    End Sub

    ' The backup of the whole bridge hands PRIDELIO each cable's transverse count, as the model
    ' file holds it: the main cables are two, one on each side.
    <Fact>
    Public Sub BackupCarriesTheCablesTransverseCount()
        UiThread.Run(
            Sub()
                Dim dir As String = BackupFolder()
                Using f As SAMainForm = SessionTests.EnterBridge()
                    READWRITE.filename = Path.Combine(dir, "bridge.SBA")
                    Assert.True(f.CreateSbaFile(READWRITE.filename))
                    Run(f, "Open_filename")
                End Using
                READWRITE.SAVEBAK()
                Assert.True(PRIDELIO.READWRITE.OpenBLTSAVEBAK())
                Assert.Equal(2, PRIDELIO.mainprog.LSDYXXI(1))
                For i As Integer = 1 To READWRITE.JSCB
                    Assert.Equal(READWRITE.LSDYXXI(i, 1), PRIDELIO.mainprog.LSDYXXI(i))
                Next
                Directory.Delete(dir, True)
            End Sub)
    End Sub
End Class
