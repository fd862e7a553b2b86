Imports System.Reflection

''' <summary>
''' The assistant's project file (*.ast): the sections, materials and alignment of the model
''' together with the overall layout, tower, girder and cable data of the tabs. Values are written
''' with WriteLine and read back with Input in the same order; arrays carry their bounds and
''' structures their fields in declaration order.
''' </summary>
Module ReadAndWrite
    Private Const AstHead As String = "ZENRIRO-AST"

    Public Sub WriteAstData(ByVal F As Integer)
        WriteLine(F, AstHead)
        PutValue(F, JS0, GetType(Integer)) : PutValue(F, JBV0, GetType(Integer))
        PutValue(F, JVS, GetType(Integer())) : PutValue(F, SSC, GetType(Double(,)))
        PutValue(F, JM0, GetType(Integer)) : PutValue(F, SEG, GetType(Double(,)))
        PutValue(F, LXJH, GetType(LuXianJiHeCanShu)) : PutValue(F, arrcyjm, GetType(String(,)))
        PutValue(F, LanGanChang, GetType(Double)) : PutValue(F, arrMaoGuDian, GetType(Double(,)))
        PutValue(F, taCount, GetType(Integer)) : PutValue(F, kuaBuZhi, GetType(String))
        PutValue(F, typeMaoGu, GetType(Integer)) : PutValue(F, typeDuiChen, GetType(Integer))
        PutValue(F, arrTa, GetType(taInfo())) : PutValue(F, arrKua, GetType(kuaInfo()))
        PutValue(F, arrGangxiangID, GetType(gangxiangInfo()))
        PutValue(F, arrDaiLeiGangLiang, GetType(daileigangliang()))
        PutValue(F, leftLan, GetType(sideLan)) : PutValue(F, rightLan, GetType(sideLan))
        PutValue(F, arrMidLan, GetType(midLan()))
    End Sub

    ''' <summary>
    ''' Reads a file written by WriteAstData into the modules. A file of another kind is refused
    ''' and leaves the data as it was.
    ''' </summary>
    Public Function ReadAstData(ByVal F As Integer) As Boolean
        Dim s As String = ""
        Input(F, s)
        If s <> AstHead Then Return False
        JS0 = GetValue(F, GetType(Integer)) : JBV0 = GetValue(F, GetType(Integer))
        JVS = GetValue(F, GetType(Integer())) : SSC = GetValue(F, GetType(Double(,)))
        JM0 = GetValue(F, GetType(Integer)) : SEG = GetValue(F, GetType(Double(,)))
        LXJH = GetValue(F, GetType(LuXianJiHeCanShu)) : arrcyjm = GetValue(F, GetType(String(,)))
        LanGanChang = GetValue(F, GetType(Double)) : arrMaoGuDian = GetValue(F, GetType(Double(,)))
        taCount = GetValue(F, GetType(Integer)) : kuaBuZhi = GetValue(F, GetType(String))
        typeMaoGu = GetValue(F, GetType(Integer)) : typeDuiChen = GetValue(F, GetType(Integer))
        arrTa = GetValue(F, GetType(taInfo())) : arrKua = GetValue(F, GetType(kuaInfo()))
        arrGangxiangID = GetValue(F, GetType(gangxiangInfo()))
        arrDaiLeiGangLiang = GetValue(F, GetType(daileigangliang()))
        leftLan = GetValue(F, GetType(sideLan)) : rightLan = GetValue(F, GetType(sideLan))
        arrMidLan = GetValue(F, GetType(midLan()))
        Return True
    End Function

    Private Sub PutValue(ByVal F As Integer, ByVal v As Object, ByVal t As Type)
        If t.IsArray Then
            Dim a As Array = v
            If a Is Nothing Then WriteLine(F, -1) : Exit Sub
            WriteLine(F, a.Rank)
            For r As Integer = 0 To a.Rank - 1 : WriteLine(F, a.GetUpperBound(r)) : Next
            For Each e As Object In a : PutValue(F, e, t.GetElementType()) : Next
        ElseIf t.IsValueType And Not t.IsPrimitive Then
            For Each fi As FieldInfo In t.GetFields() : PutValue(F, fi.GetValue(v), fi.FieldType) : Next
        Else
            WriteLine(F, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
        End If
    End Sub

    Private Function GetValue(ByVal F As Integer, ByVal t As Type) As Object
        If t.IsArray Then
            Dim rank As Integer : Input(F, rank)
            If rank < 0 Then Return Nothing
            Dim n(rank - 1) As Integer, i(rank - 1) As Integer
            For r As Integer = 0 To rank - 1 : Input(F, n(r)) : n(r) += 1 : Next
            Dim a As Array = Array.CreateInstance(t.GetElementType(), n)
            For k As Integer = 0 To a.Length - 1
                Dim q As Integer = k
                For r As Integer = rank - 1 To 0 Step -1 : i(r) = q Mod n(r) : q \= n(r) : Next
                a.SetValue(GetValue(F, t.GetElementType()), i)
            Next
            Return a
        ElseIf t.IsValueType And Not t.IsPrimitive Then
            Dim o As ValueType = Activator.CreateInstance(t)
            For Each fi As FieldInfo In t.GetFields() : fi.SetValue(o, GetValue(F, fi.FieldType)) : Next
            Return o
        Else
            Dim s As String = "" : Input(F, s)
            If t Is GetType(String) Then Return s
            Return Convert.ChangeType(s, t, Globalization.CultureInfo.InvariantCulture)
        End If
    End Function
End Module
