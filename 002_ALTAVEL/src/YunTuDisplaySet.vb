''' <summary>
''' Lets the user choose how results are shown and hands the choice back through two public fields.
''' On load the dialog copies the shared Assistance.stressState.Increasefactor into the text box and
''' checks the deformation button when that value is nonzero. The radio handlers enable the box only
''' while deformation is checked. OK builds an ExportData from the selected index of
''' ShowResult3D.cboxAimstress, the shared time step and the factor, then sets IsDone, so a caller
''' reads exportdata only when IsDone is True after the dialog closes. ExportData carries the chosen
''' result type, range and display flags.
''' </summary>
Public Class YunTuDisplaySet

    Public exportdata As New ExportData
    Public IsDone As Boolean
    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' Reset here and on cancel, so closing the dialog any way other than OK, such as from the
        ' title bar, reads as not done.
        IsDone = False
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private Sub btnsure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsure.Click
        ' A failing statement jumps to InvalidInput, which reports the error and leaves the dialog
        ' open without setting IsDone. If the ExportData constructor throws, its assignment is skipped
        ' and exportdata keeps its previous value.
        On Error GoTo InvalidInput
        ' The text is converted to Single implicitly and stored in the shared state before the
        ' branch, whichever button is checked; non-numeric text fails here, before any ExportData
        ' is built.
        Assistance.stressState.Increasefactor = txtIncreasefactor.Text
        If RaBtnDeformation.Checked = True Then
            ' The Single factor goes to a String parameter and is parsed back by the constructor;
            ' a combo index of -1 (nothing selected) reaches the default case of GetAimstress.
            exportdata = New ExportData(ShowResult3D.cboxAimstress.SelectedIndex, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor)
        Else
            ' Zero marks the structure view, the same value the load handler reads as structure
            ' when it sets the buttons.
            exportdata = New ExportData(ShowResult3D.cboxAimstress.SelectedIndex, Assistance.stressState.TimeStep, 0)
        End If
        ' Reached only after the constructor returns, so a True IsDone always comes with a newly
        ' built exportdata.
        IsDone = True
        Me.Close()
        Exit Sub
InvalidInput:
        MsgBox("输入数据有误！", , "结果查询模块")
    End Sub

    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        IsDone = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for this form's own Load event despite its name. Checking one button fires the
    ''' CheckedChanged handlers, which then set the text box's Enabled state to match.
    ''' </summary>
    Private Sub FileExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtIncreasefactor.Text = Assistance.stressState.Increasefactor
        If Assistance.stressState.Increasefactor = 0 Then
            RabtnStructrue.Checked = True
            RaBtnDeformation.Checked = False
        Else
            RabtnStructrue.Checked = False
            RaBtnDeformation.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Both handlers test RaBtnDeformation rather than their own sender, so whichever of the pair
    ''' fires, the box ends up enabled exactly when deformation is checked.
    ''' </summary>
    Private Sub RabtnStructrue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RabtnStructrue.CheckedChanged
        If RaBtnDeformation.Checked Then
            txtIncreasefactor.Enabled = True
        Else
            txtIncreasefactor.Enabled = False
        End If
    End Sub

    Private Sub RaBtnDeformation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RaBtnDeformation.CheckedChanged
        If RaBtnDeformation.Checked Then
            txtIncreasefactor.Enabled = True
        Else
            txtIncreasefactor.Enabled = False
        End If
    End Sub
End Class

''' <summary>
''' Holder for result-display settings whose public fields callers read and write directly; the
''' String fields keep raw input text beside their parsed values.
''' </summary>
Public Class ExportData
    Public MainStress As String

    Public TopStress As Single
    Public BottomStress As Single
    Public AimStress As openglFramework.StressType
    Public BeamAimStress As openglFramework.BeamForceType
    Public TrussAimStess As openglFramework.TrussForceType
    Public TimeStep As Integer
    Public Totalsteps As Integer
    Public Increasefactor As Single
    Public BeamWidth As Single
    Public IsShowStressCloud As Boolean
    Public IsShowDisCloud As Boolean
    Public IsShowBucklingCloud As Boolean
    Public TopStressstr As String
    Public BottomStressstr As String
    Public increasefactorstr As String
    Public Timestepstr As String
    Public IsshowModal As Boolean = False

    Public AimShellVector As openglFramework.ShellVectorType
    Public AimShellStrain As openglFramework.ShellStrainType
    Public AimShellStress As openglFramework.ShellStressType

    ''' <summary>
    ''' Defaults: a range of plus and minus 10,000,000, step 0, no magnification and X_STRESS as the
    ''' target.
    ''' </summary>
    Public Sub New()
        Me.TopStress = 10000000
        Me.BottomStress = -10000000
        Me.TimeStep = 0
        Me.Increasefactor = 0
        Me.AimStress = openglFramework.StressType.X_STRESS
    End Sub
    ''' <summary>
    ''' Only Timestepstr is parsed here; the other three strings stay as text, and the index is
    ''' mapped with the shell branch off.
    ''' </summary>
    Public Sub New(ByVal TopStress As String, ByVal BottomStress As String, ByVal Aimstressindex As Integer, ByVal Timestep As String, ByVal increasefactor As String)
        Me.TopStressstr = TopStress
        Me.BottomStressstr = BottomStress
        Me.Timestepstr = Timestep
        Me.increasefactorstr = increasefactor
        Me.GetValue()
        Me.GetAimstress(Aimstressindex, False)
    End Sub
    ''' <summary>
    ''' Clears the four display flags only; the targets, range and step keep their values.
    ''' </summary>
    Public Sub Initial()
        Me.IsShowBucklingCloud = False
        Me.IsShowDisCloud = False
        Me.IsshowModal = False
        Me.IsShowStressCloud = False
    End Sub
    ''' <summary>
    ''' Convert.ToSingle parses with the current culture, so a decimal separator can read
    ''' differently by locale; a Nothing string gives 0 and non-numeric text throws FormatException.
    ''' </summary>
    Public Sub New(ByVal Aimstressindex As Integer, ByVal _timestep As Integer, ByVal increasefactor As String)
        Me.TimeStep = _timestep
        Me.Increasefactor = Convert.ToSingle(increasefactor)
        Me.GetAimstress(Aimstressindex, False)
    End Sub
    Private Sub GetValue()
        ' Convert.ToInt16 accepts only -32768 to 32767, so a step such as 40000 throws
        ' OverflowException even though TimeStep is an Integer; a Nothing string gives 0.
        Me.TimeStep = Convert.ToInt16(Me.Timestepstr)
    End Sub

    ''' <summary>
    ''' Matches the exact label text; a label matching no case leaves BeamAimStress unchanged, so it
    ''' keeps its previous or default value.
    ''' </summary>
    Public Sub GetLiangGeAimshtress(ByVal BeamType As String)
        Select Case BeamType
            Case "X方向剪力"
                Me.BeamAimStress = openglFramework.BeamForceType.R_FORCE
            Case "Y方向剪力"
                Me.BeamAimStress = openglFramework.BeamForceType.S_FORCE
            Case "轴力"
                Me.BeamAimStress = openglFramework.BeamForceType.T_FORCE
            Case "绕X轴弯矩"
                Me.BeamAimStress = openglFramework.BeamForceType.R_MOMENT
            Case "绕Y轴弯矩"
                Me.BeamAimStress = openglFramework.BeamForceType.S_MOMENT
            Case "扭矩"
                Me.BeamAimStress = openglFramework.BeamForceType.T_MOMENT
        End Select
    End Sub

    ''' <summary>
    ''' Same exact-text matching for truss output; an unknown label leaves TrussAimStess as it was.
    ''' </summary>
    Public Sub GetTrussAimstress(ByVal TrussType As String)
        Select Case TrussType
            Case "桁架单元轴力"
                Me.TrussAimStess = openglFramework.TrussForceType.TRUSS_FORCE
            Case "桁架单元应力"
                Me.TrussAimStess = openglFramework.TrussForceType.TRUSS_STRESS
            Case "桁架单元应变"
                Me.TrussAimStess = openglFramework.TrussForceType.TRUSS_STRAIN
        End Select
    End Sub
    ''' <summary>
    ''' Without shell output, indexes 0 to 7 map one to one and anything else, including -1 for no
    ''' selection, gives GENER_SHEAR_STRESS (the combined, equivalent stress q). With shell output,
    ''' 0 to 5 set the vector, 6 to 13 set the strain and 14 to 21 set the stress, each member
    ''' at the position the library reads the same index from. Only one of those fields changes per call, and an index
    ''' out of range changes none.
    ''' </summary>
    Public Sub GetAimstress(ByVal index As Integer, ByVal isshowshell As Boolean)
        ' Index 3 maps to PRIN_2_ST and 5 to PRIN_1_ST, so the list order does not follow the
        ' principal-stress numbering.
        If isshowshell = False Then
            Select Case index
                Case 0
                    Me.AimStress = openglFramework.StressType.X_STRESS
                Case 1
                    Me.AimStress = openglFramework.StressType.Y_STRESS
                Case 2
                    Me.AimStress = openglFramework.StressType.Z_STRESS
                Case 3
                    Me.AimStress = openglFramework.StressType.PRIN_2_ST
                Case 4
                    Me.AimStress = openglFramework.StressType.PRIN_3_ST
                Case 5
                    Me.AimStress = openglFramework.StressType.PRIN_1_ST
                Case 6
                    Me.AimStress = openglFramework.StressType.DISPLACEMENT
                Case 7
                    Me.AimStress = openglFramework.StressType.SAFETY_FACTOR
                Case Else
                    Me.AimStress = openglFramework.StressType.GENER_SHEAR_STRESS
            End Select
        Else
            Select Case index
                Case 0
                    Me.AimShellVector = openglFramework.ShellVectorType.Px
                Case 1
                    Me.AimShellVector = openglFramework.ShellVectorType.Py
                Case 2
                    Me.AimShellVector = openglFramework.ShellVectorType.Pz
                Case 3
                    Me.AimShellVector = openglFramework.ShellVectorType.Mx
                Case 4
                    Me.AimShellVector = openglFramework.ShellVectorType.My
                Case 5
                    Me.AimShellVector = openglFramework.ShellVectorType.Mz
                ' The strain position is the index minus 6: index 8 gives Shear12, the third
                ' strain choice.
                Case 6
                    Me.AimShellStrain = openglFramework.ShellStrainType.Strain11
                Case 7
                    Me.AimShellStrain = openglFramework.ShellStrainType.Strain22
                Case 8
                    Me.AimShellStrain = openglFramework.ShellStrainType.Shear12
                Case 9
                    Me.AimShellStrain = openglFramework.ShellStrainType.Curvature11
                Case 10
                    Me.AimShellStrain = openglFramework.ShellStrainType.Curvature22
                Case 11
                    Me.AimShellStrain = openglFramework.ShellStrainType.Curvature1212
                Case 12
                    Me.AimShellStrain = openglFramework.ShellStrainType.Shear13
                Case 13
                    Me.AimShellStrain = openglFramework.ShellStrainType.Shear23
                ' The stress position is the index minus 14: index 17 gives Curvature11, the
                ' fourth stress choice.
                Case 14
                    Me.AimShellStress = openglFramework.ShellStressType.Stress11
                Case 15
                    Me.AimShellStress = openglFramework.ShellStressType.Strees22
                Case 16
                    Me.AimShellStress = openglFramework.ShellStressType.Shear1212
                Case 17
                    Me.AimShellStress = openglFramework.ShellStressType.Curvature11
                Case 18
                    Me.AimShellStress = openglFramework.ShellStressType.Curvature22
                Case 19
                    Me.AimShellStress = openglFramework.ShellStressType.Curvature1212
                Case 20
                    Me.AimShellStress = openglFramework.ShellStressType.Shear13
                Case 21
                    Me.AimShellStress = openglFramework.ShellStressType.Shear23

            End Select
        End If

    End Sub
End Class
