' Groups a check that splits bridge elements with dissimilar end sections, a ListBox that raises
' events when items change, and module-wide response-spectrum state built around the Spectr class.
' CheckJM walks the elements through mainprog. Where ElementWebS cannot build a solid from an
' element's two end sections, CheckJM asks the user what to do and may split the element in two.
' Each scan pass begins with BackupEle_ST. RestoreEle0 runs when one to three splits were made one
' at a time. Spectr keeps parallel time and value arrays whose length follows NumPoints or the
' assigned chnHW89.
Imports System.ComponentModel
Partial Module Common
    ''' <summary>
    ''' Returns True when the scan ends with no split (JDL = 0) or after the user chose to split all
    ''' remaining dissimilar elements (JDL of 4 or more). Cancel, a No on the fourth-split
    ''' confirmation, or one to three one-by-one splits all leave it False.
    ''' </summary>
    Function CheckJM() As Boolean
        Dim L, JL1 As Integer
        ' JML caches end-section id pairs that ElementWebS accepted, so a later element with the
        ' same pair in either order skips the check. JL1 counts the filled rows, starting at row
        ' 1.
        Dim JML(mainprog.JED, 1) As Integer
        Dim ANSWER As Integer
        Dim N1, JDL As Integer

        CheckJM = False
        JDL = 0  '设置单元不相似的次数
        L = 1
        JL1 = 0
' Each pass re-enters here, so the backup is retaken and the For bounds are evaluated again,
' picking up elements added by a split.
ZZZW: '20101220
        Call mainprog.BackupEle_ST()
        For JDB = L To mainprog.JED + mainprog.FJED
            ' Only elements whose two end section ids differ can be dissimilar.
            If mainprog.JEOR(JDB, 3) <> mainprog.JEOR(JDB, 4) Then
                For JLK = 1 To JL1
                    If (mainprog.JEOR(JDB, 3) = JML(JLK, 0) And mainprog.JEOR(JDB, 4) = JML(JLK, 1)) Or (mainprog.JEOR(JDB, 3) = JML(JLK, 1) And mainprog.JEOR(JDB, 4) = JML(JLK, 0)) Then GoTo TUICH
                Next
                ' On success the section pair is cached in JML and the element is left as it is.
                If mainprog.SET3D.ElementWebS(Kongzhi.CheckJDYS.Checked, False, False, mainprog.DAOJIAOCC, JDB, mainprog.JMK, mainprog.SXZB, mainprog.ELE_ST) Then
                    JL1 = JL1 + 1
                    JML(JL1, 0) = mainprog.JEOR(JDB, 3)
                    JML(JL1, 1) = mainprog.JEOR(JDB, 4)
                Else
                    ' Prompts only while JDL is 3 or less. MsgBox style 3 is Yes/No/Cancel,
                    ' returning 6, 7 or 2. Once JDL reaches 4 no prompt appears and ANSWER keeps
                    ' its value 7, so each later dissimilar element is split without asking.
                    If JDL <= 3 Then ANSWER = MsgBox(JDB & "单元两端截面不相似，无法形成三维实体模型进行三维预览！请选择：将该单元分为两个(Y),不再提示默认将所有截面不相似单元分为两个(N)或退回自己调整(取消)！", 3, "公路桥梁结构设计系统--GQJS")
                    If ANSWER = 7 Then JDL = 4

                    If ANSWER = 6 Or JDL = 4 Then
                        ' After three Yes answers JDL is 3, so a fourth Yes is confirmed with a
                        ' Yes/No box (style 4). Answering No jumps to the end and returns False.
                        If JDL = 3 Then
                            ANSWER = MsgBox(JDB & "已经3次选择将该单元分为两个(Y),如果继续则系统默认将所有截面不相似单元分为两个(N)，是否继续？", 4, "公路桥梁结构设计系统--GQJS")
                            If ANSWER = 7 Then GoTo ZHLQ
                        End If
                        ' If danyua1_2 returns False, the pass restarts from the same L and the
                        ' split counter does not change.
                        If Drawpicture.danyua1_2(JDB) = False Then GoTo ZZZW ''20120817设置单元不相似次数
                        ' Grows the element length array by one and shifts the entries above JDB
                        ' up a slot, so the two halves sit at JDB and JDB + 1. Example: JDB = 3
                        ' with danyuanchang(3) = 8 gives danyuanchang(3) = 4 and danyuanchang(4) =
                        ' 4, and the old entry 4 moves to slot 5.
                        ReDim Preserve mainprog.danyuanchang(mainprog.JED + 1)
                        For N1 = mainprog.JED To JDB + 2 Step -1
                            mainprog.danyuanchang(N1) = mainprog.danyuanchang(N1 - 1)
                        Next N1
                        mainprog.danyuanchang(JDB + 1) = 0.5 * mainprog.danyuanchang(JDB)
                        mainprog.danyuanchang(JDB) = mainprog.danyuanchang(JDB + 1)
                        JDL = JDL + 1
                        L = JDB + 1 '更新单元数后，重新查找不相似单元
                        GoTo ZZZW
                    Else
                        ' On Cancel, JDL becomes 1 but the jump to ZHLQ skips the restore below,
                        ' and the function returns False.
                        JDL = 1
                        GoTo ZHLQ
                    End If
                End If
            End If
TUICH:
        Next JDB
        ' One to three individual splits restore the elements through RestoreEle0 and return
        ' False. No splits, or the split-all mode, returns True.
        If (JDL > 0 And JDL < 4) Then
            mainprog.RestoreEle0()
        Else
            CheckJM = True
        End If
ZHLQ:
    End Function
End Module
''' <summary>
''' ListBox whose Items property returns a wrapper collection. Insert and RemoveAt change the base
''' list first, then raise ItemAdded or ItemRemoved with the affected index.
''' </summary>
Public Class CustomListBox
    Inherits ListBox

    Delegate Sub ItemAddedEventHandler(ByVal sender As Object, ByVal e As ListBoxItemEventArgs)
    Delegate Sub ItemRemovedEventHandler(ByVal sender As Object, ByVal e As ListBoxItemEventArgs)

    Public Event ItemAdded As ItemAddedEventHandler
    Public Event ItemRemoved As ItemRemovedEventHandler

    Public Class ListBoxItemEventArgs
        Inherits EventArgs

        Private _index As Integer

        Public Sub New(ByVal index As Integer)
            _index = index
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return [_index]
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Created once in the constructor and returned by Items, so callers always get the same
    ''' wrapper.
    ''' </summary>
    Private itemsInterface As CollectionObjectInterface

    Public Sub New()
        itemsInterface = New CollectionObjectInterface(Me)
    End Sub

    Public Class CollectionObjectInterface
        Implements IEnumerable

        Private owner As CustomListBox

        Friend Sub New(ByVal owner As CustomListBox)
            Me.owner = owner
        End Sub

        Public Sub AddRange(ByVal items As Object())
            Dim item As Object
            For Each item In items
                Add(item)
            Next
        End Sub

        Public Sub AddRange(ByVal value As ObjectCollection)
            Dim item As Object
            For Each item In value
                Add(item)
            Next
        End Sub

        ''' <summary>
        ''' Appends by inserting at Count, so ItemAdded carries the new last index. AddRange raises
        ''' one event per item.
        ''' </summary>
        Public Sub Add(ByVal item As Object)
            Insert(Count, item)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal item As Object)
            owner.InnerItems.Insert(index, item)
            owner.OnItemAdded(index)
        End Sub

        Public Sub Remove(ByVal item As Object)
            ' For an item that is not in the list IndexOf gives -1, so nothing is removed and no
            ' event is raised.
            Dim index As Integer = IndexOf(item)
            If index > -1 Then
                RemoveAt(index)
            End If
        End Sub

        Public Sub Clear()
            ' Removes from the last index down, so each ItemRemoved index is the item's position
            ' at that moment. One event fires per item, and an empty list raises none.
            For i As Integer = (Count - 1) To 0 Step -1
                RemoveAt(i)
            Next i
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            owner.InnerItems.RemoveAt(index)
            owner.OnItemRemoved(index)
        End Sub

        Public Function Contains(ByVal item As Object) As Boolean
            Return owner.InnerItems.Contains(item)
        End Function

        Public Sub CopyTo(ByVal destination As Object(), ByVal arrayIndex As Integer)
            owner.InnerItems.CopyTo(destination, arrayIndex)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return owner.InnerItems.GetEnumerator()
        End Function

        Public Function IndexOf(ByVal value As Object) As Integer
            Return owner.InnerItems.IndexOf(value)
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return owner.InnerItems.Count
            End Get
        End Property

        ''' <summary>
        ''' Replacing an item through this setter changes the base list without raising either
        ''' event.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As Object
            Get
                Return owner.InnerItems(index)
            End Get
            Set(ByVal value As Object)
                owner.InnerItems(index) = value
            End Set
        End Property
    End Class

    Public ReadOnly Property Items() As CollectionObjectInterface
        Get
            Return itemsInterface
        End Get
    End Property

    ''' <summary>
    ''' Reaches the base ListBox collection, which the public Items property hides.
    ''' </summary>
    Private ReadOnly Property InnerItems() As ObjectCollection
        Get
            Return MyBase.Items
        End Get
    End Property

    Protected Overridable Sub OnItemAdded(ByVal index As Integer)
        RaiseEvent ItemAdded(Me, New ListBoxItemEventArgs(index))
    End Sub

    Protected Overridable Sub OnItemRemoved(ByVal index As Integer)
        RaiseEvent ItemRemoved(Me, New ListBoxItemEventArgs(index))
    End Sub
End Class
Module DefSpectral
    Public defItemdat As Integer
    Public maxNRS As Integer
    Public defListIndex As Integer
    Public fypLxXi As Integer

#Region "Define Spectrum Variables"

    Public IDlstAdd As Integer

    Public cboSpectrumIndex As Integer

    ' Global RMB2009 Spectrum holding variable.
    Public IDMOD As Integer
    Public newAddedID As Integer

    Public _chnHW89 As New chnHW89()

    ' Global RMB spectrum holding variable.
    Public storePuDat As New List(Of Spectr)
    ' Global list holding user selected spectrum index.
    Public selectListIndex As New List(Of Integer)

    ' Define Spectrum class, which will hold user
    ' defined values and vector holding spectrum
    ' functions for each.
    '
    ' Each Spectrum can have many curves and models.
    Public Class Spectr
        ' RMB 2009 spectrum class model properties.
        '
        Private _Name As String
        Private _SpectrType As Integer
        ' NRS modification - make _Times one larger
        Private _numPoints As Integer
        Private _DampRat As Single
        Private _Ratio As Single
        Private _RatioDir(2) As Single
        ' NRS modification - make _Times one larger
        Private _Times(60) As Single
        Private _Vals(60) As Single
        Private _TTime As Single
        Private _chnHW89Spectr As chnHW89
        ' NRS modification - track index into chnHW89 selected from dialog
        Private _designSpectrumIndex As Integer

        Public Sub New()
            ' NRS modification - default designSpectrumIndex to 0
            _designSpectrumIndex = 0
            _numPoints = 60
            _DampRat = 0.05
            _Ratio = 1.0
            _TTime = 5.0
            _chnHW89Spectr = New chnHW89
            Dim i As Integer
            ' NRS modification - initialize arrays to 0
            For i = 1 To _numPoints
                _Times(i) = 0.0
                _Vals(i) = 0.0
            Next
            ' The default direction ratios put the full factor on the first component and zero on
            ' the other two.
            _RatioDir(0) = 1
            _RatioDir(1) = 0
            _RatioDir(2) = 0
        End Sub

        ' NRS modification - track index into chnHW89 selected from dialog
        Public Property designSpectrumIndex() As Integer
            Get
                Return _designSpectrumIndex
            End Get
            Set(ByVal value As Integer)
                _designSpectrumIndex = value
            End Set
        End Property


        Public Property name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ' RMB 2009 spectrum parameters
        Public Property chnHW89() As chnHW89
            Get
                Return _chnHW89Spectr
            End Get
            Set(ByVal value As chnHW89)
                _chnHW89Spectr = value
                ' The ReDims are replaced at once by the arrays that GetTimes and GetVals return.
                ' _numPoints is not updated here.
                ReDim _Times(value.NumPoints)
                ReDim _Vals(value.NumPoints)
                _Times = value.GetTimes
                _Vals = value.GetVals
            End Set
        End Property

        Public Property spectrType() As Integer
            Get
                Return _SpectrType
            End Get
            Set(ByVal value As Integer)
                _SpectrType = value
            End Set
        End Property

        ''' <summary>
        ''' Get and Set pass the array reference itself, so changing a returned array changes this
        ''' spectrum.
        ''' </summary>
        Public Property Vals() As Single()
            Get
                Vals = _Vals
            End Get
            Set(ByVal value As Single())
                _Vals = value
            End Set
        End Property

        Public Property Times() As Single()
            Get
                Times = _Times
            End Get
            Set(ByVal value As Single())
                _Times = value
            End Set
        End Property
        Public Property TTime() As Single
            Get
                TTime = _TTime
            End Get
            Set(ByVal value As Single)
                _TTime = value
            End Set
        End Property
        Public Property NumPoints() As Integer
            Get
                NumPoints = _numPoints
            End Get
            Set(ByVal value As Integer)
                _numPoints = value
                ' ReDim without Preserve discards all existing times and values, leaving NumPoints
                ' + 1 zeroed slots. Set NumPoints before filling the arrays.
                ReDim _Times(value)
                ReDim _Vals(value)
            End Set
        End Property

        Public Property DampRat() As Single
            Get
                DampRat = _DampRat
            End Get
            Set(ByVal value As Single)
                _DampRat = value
            End Set
        End Property

        Public Property Ratio() As Single
            Get
                Ratio = _Ratio
            End Get
            Set(ByVal value As Single)
                _Ratio = value
            End Set
        End Property

        Public Property RatioDir() As Single()
            Get
                RatioDir = _RatioDir
            End Get
            Set(ByVal value() As Single)
                _RatioDir = value
            End Set
        End Property

        ''' <summary>
        ''' Scans indices 0 through _numPoints. Example: Vals = {0, 3, 1} with _numPoints = 2 starts
        ''' at 0, takes 3 at index 1 and returns 3.
        ''' </summary>
        Public Function maxVal() As Single
            Dim i As Integer
            Dim tmpVal As Single = _Vals(0)
            For i = 1 To _numPoints
                If _Vals(i) > tmpVal Then tmpVal = _Vals(i)
            Next
            maxVal = tmpVal
        End Function

        ''' <summary>
        ''' Same scan as maxVal over _Times.
        ''' </summary>
        Public Function maxTime() As Single
            Dim i As Integer
            Dim tmpVal As Single = _Times(0)
            For i = 1 To _numPoints
                If _Times(i) > tmpVal Then tmpVal = _Times(i)
            Next
            maxTime = tmpVal
        End Function

        ''' <summary>
        ''' Same scan as maxVal with the comparison reversed, so it keeps the smallest value.
        ''' </summary>
        Public Function minVal() As Single
            Dim i As Integer
            Dim tmpVal As Single = _Vals(0)
            For i = 1 To _numPoints
                If _Vals(i) < tmpVal Then tmpVal = _Vals(i)
            Next
            minVal = tmpVal
        End Function

        ''' <summary>
        ''' Smallest time over indices 0 through _numPoints, as in minVal.
        ''' </summary>
        Public Function minTime() As Single
            Dim i As Integer
            Dim tmpVal As Single = _Times(0)
            For i = 1 To _numPoints
                If _Times(i) < tmpVal Then tmpVal = _Times(i)
            Next
            minTime = tmpVal
        End Function

    End Class ' End of Spectr class definition.

#End Region
End Module
