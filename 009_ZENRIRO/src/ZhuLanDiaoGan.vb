''' <summary>
''' Holds shared module-level data with no logic: one sideLan record each in leftLan and rightLan,
''' and arrMidLan, an array of midLan records that starts with a single element at index 0. Both
''' structures are plain value records of numbers, strings and flags.
''' </summary>
Module ZhuLanDiaoGan

    Public leftLan As sideLan
    Public rightLan As sideLan
    Public arrMidLan(0) As midLan

    ''' <summary>
    ''' As a value type, assigning a sideLan copies all of its fields.
    ''' </summary>
    Public Structure sideLan
        Dim h1 As Double
        Dim h2 As Double
        Dim d1 As Double
        Dim d2 As Double
        Dim b As Double
        Dim diaoganbuzhi As String
        Dim exsitDiaogan As Boolean
        Dim zhulancailiao As String
        Dim zhulanbanjing As Double
        Dim diaogancailiao As String
        Dim diaoganbanjing As Double
        Dim danyuanhuafen As Integer
    End Structure

    Public Structure midLan
        Dim b1 As Double
        Dim b2 As Double

        Dim d1 As Double
        Dim d2 As Double
        Dim h1 As Double
        Dim h2 As Double
        Dim h3 As Double
        Dim s1 As Double
        Dim diaoganbuzhi As String

        Dim zhulancailiao As String
        Dim zhulanbanjing As Double
        Dim diaogancailiao As String
        Dim diaoganbanjing As Double
        Dim exsitkou As Boolean
        Dim koucailiao As String
        Dim koubanjing As Double

    End Structure

End Module
