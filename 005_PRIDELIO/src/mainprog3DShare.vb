' Holds one three-dimensional structural model as a single value: node coordinates and restraints,
' then for each element kind (solids, shells, trusses, beams) a count, connectivity arrays and
' per-group material properties such as elastic modulus, density, Poisson's ratio and thermal
' expansion. The arrays are declared without bounds, so each must be ReDim'd before it is indexed.
Partial Module mainprog3D
    ''' <summary>
    ''' Because this is a Structure, assigning it copies the counts, but the copy shares the same
    ''' array objects, so edits through one variable show in the other.
    ''' </summary>
    Public Structure XYZ_Element 'zdyd
        Dim JDYS As Integer '结点与杆件数
        Dim BeamNode As Integer '跟随杆件的结点数【 with BeamNode = CJBeamSN0 - Beam】
        Dim Node As Integer '节点数
        ''' <summary>
        ''' X, Y and Z are separate parallel arrays, so resizing one without the others leaves node
        ''' coordinates out of step.
        ''' </summary>
        Dim X() As Single '结点X坐标
        Dim Y() As Single '结点Y坐标
        Dim Z() As Single '结点Z坐标
        Dim Free() As Boolean '结点自由度
        Dim Restrict1() As Integer, Restrict2() As Integer, Restrict3() As Integer
        Dim Restrict() As Integer '节点约束条件
        Dim NodeFunctionNo As Integer '结点函数类型数量
        Dim NodeFunction(,) As Integer '结点函数类型[数量,结点数量节点1,1,0,3]
        Dim Solid As Integer '【实体】数
        Dim SolidN8(,) As Integer '【实体】联结点号
        Dim SolidGN As Integer '【实体】组数n
        Dim SolidGroup() As Integer '分组数'实体
        Dim SolidGroupE() As Single '弹性模量[组数]'实体
        Dim SolidGroupSE() As Single
        Dim SolidGroupD() As Single '重度或密度[组数]'实体
        Dim SolidGroupPR() As Single '泊松比'实体
        Dim SolidGroupTE() As Single '热胀系数'实体
        Dim SolidGroupS() As String '材料性质表达式' "a3.589{PSTN}"
        Dim Shell As Integer '【薄壳】数
        Dim ShellN4(,) As Integer '【壳】联结点号
        Dim ShellGN As Integer '【壳】组数n
        Dim ShellGroup() As Integer '分组数'壳
        Dim ShellGroupE() As Single '弹性模量[组数]'壳
        Dim ShellGroupD() As Single '重度或密度[组数]'壳
        Dim ShellGroupPR() As Single '泊松比'壳
        Dim ShellGroupTE() As Single '热胀系数'壳
        Dim ShellGroupS() As String '材料性质表达式' "a3.589{PSTN}"
        '====================================================================
        Dim Truss As Integer
        Dim TrussN1() As Integer
        Dim TrussN2() As Integer
        Dim TrussST() As Single '截面面积
        Dim TrussGN As Integer '桁架组数
        Dim TrussGroup() As Integer
        Dim TrussGroupE() As Single
        Dim TrussGroupD() As Single
        Dim TrussGroupPR() As Single
        Dim TrussGroupTE() As Single
        ''' <summary>
        ''' Area is stored both here per group and per truss in TrussST.
        ''' </summary>
        Dim TrussGroupA() As Single
        Dim TrussGroupS() As String
        '====================================================================
        Dim Beam As Integer '截面
        Dim BeamGN As Integer
        Dim BeamCJN As Integer
        Dim BeamGroup() As Integer
        Dim BeamCJ() As Beam_Element
        Dim BeamGroupS() As String
        Dim BeamN3(,) As Integer
    End Structure

End Module
