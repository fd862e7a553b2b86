Imports System.IO
Partial Module Assistance

    ' 结果读取（第 9 项工作）：以下三个例程的调用方已在 Assistance.4 / ShowResult3D 中，
    ' 其求解结果文件格式尚未接入，调用时报告未完成。
    Public Sub ReadResultData(ByVal k As Integer)
        Throw New NotImplementedException("ReadResultData: 结果读取尚未接入")
    End Sub

    Public Sub YLMP(ByVal k As Integer)
        Throw New NotImplementedException("YLMP: 应力结果整理尚未接入")
    End Sub

    Private Function ReadElement_new(ByRef din As StreamReader) As Boolean
        Throw New NotImplementedException("ReadElement_new: OpenSees 单元读取尚未接入")
    End Function
End Module
