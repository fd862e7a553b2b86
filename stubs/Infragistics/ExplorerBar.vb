' Stand-in for Infragistics.Win.UltraWinExplorerBar (the explorer bar "目录" of ALTAVEL's MainForm).
' Built on WinForms: each group shows as a header with its items as buttons under it; a click on an
' enabled item raises ItemClick with the item.
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinExplorerBar

    Public Enum UltraExplorerBarViewStyle
        [Default] = 0
        Office2003 = 1
        Office2007 = 2
    End Enum

    Public Enum NavigationPaneExpansionMode
        [Default] = 0
        OnButtonClick = 1
    End Enum

    Public Enum AutoScrollStyle
        [Default] = 0
        BringActiveControlIntoView = 1
    End Enum

    Public Class UltraExplorerBarItemSettings
        Friend Owner As UltraExplorerBarItem
        Private _enabled As DefaultableBoolean = DefaultableBoolean.Default

        Public Property Enabled As DefaultableBoolean
            Get
                Return _enabled
            End Get
            Set(value As DefaultableBoolean)
                _enabled = value
                If Owner IsNot Nothing Then Owner.Changed()
            End Set
        End Property

        Public ReadOnly Property AppearancesSmall As New AppearanceHolder()
        Public ReadOnly Property AppearancesLarge As New AppearanceHolder()
    End Class

    Public Class UltraExplorerBarItem
        Friend Group As UltraExplorerBarGroup
        Private _text As String = ""
        Private _visible As Boolean = True

        Public Sub New()
            Settings.Owner = Me
        End Sub

        Public Sub New(key As String, text As String)
            Me.New()
            Me.Key = key
            Me.Text = text
        End Sub

        Public Property Key As String = ""
        Public Property Checked As Boolean
        Public ReadOnly Property Settings As New UltraExplorerBarItemSettings()

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If Group IsNot Nothing Then Group.Changed()
        End Sub
    End Class

    Public Class UltraExplorerBarItemsCollection
        Inherits KeyedList(Of UltraExplorerBarItem)
        Private ReadOnly _group As UltraExplorerBarGroup

        Friend Sub New(group As UltraExplorerBarGroup)
            MyBase.New(Function(i) i.Key)
            _group = group
        End Sub

        Public Sub AddRange(items As UltraExplorerBarItem())
            For Each i In items
                i.Group = _group
                Me.Items.Add(i)
            Next
            _group.Changed()
        End Sub

        Public Function Add(key As String, text As String) As UltraExplorerBarItem
            Dim item As New UltraExplorerBarItem(key, text)
            AddRange({item})
            Return item
        End Function
    End Class

    Public Class UltraExplorerBarGroup
        Friend Bar As UltraExplorerBar
        Private _text As String = ""
        Private _enabled As Boolean = True

        Public Sub New()
            Items = New UltraExplorerBarItemsCollection(Me)
        End Sub

        Public Sub New(key As String, text As String)
            Me.New()
            Me.Key = key
            Me.Text = text
        End Sub

        Public Property Key As String = ""
        Public ReadOnly Property Items As UltraExplorerBarItemsCollection

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Changed()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If Bar IsNot Nothing Then Bar.RequestRebuild()
        End Sub
    End Class

    Public Class UltraExplorerBarGroupsCollection
        Inherits KeyedList(Of UltraExplorerBarGroup)
        Private ReadOnly _bar As UltraExplorerBar

        Friend Sub New(bar As UltraExplorerBar)
            MyBase.New(Function(g) g.Key)
            _bar = bar
        End Sub

        Public Sub AddRange(groups As UltraExplorerBarGroup())
            For Each g In groups
                g.Bar = _bar
                Items.Add(g)
            Next
            _bar.RequestRebuild()
        End Sub

        Public Function Insert(index As Integer, key As String, text As String) As UltraExplorerBarGroup
            Dim group As New UltraExplorerBarGroup(key, text) With {.Bar = _bar}
            Items.Insert(index, group)
            _bar.RequestRebuild()
            Return group
        End Function
    End Class

    Public Class ItemEventArgs
        Inherits EventArgs
        Public Sub New(item As UltraExplorerBarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As UltraExplorerBarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemEventArgs)

    ''' <summary>The explorer bar: a scrolling list of group headers and item buttons.</summary>
    Public Class UltraExplorerBar
        Inherits Panel
        Implements ISupportInitialize

        Private _initializing As Boolean
        Private _rebuildPending As Boolean

        Public Event ItemClick As ItemClickEventHandler

        Public Sub New()
            Groups = New UltraExplorerBarGroupsCollection(Me)
            AutoScroll = True
            BackColor = SystemColors.Window
        End Sub

        Public ReadOnly Property Groups As UltraExplorerBarGroupsCollection
        Public Property ViewStyle As UltraExplorerBarViewStyle
        Public Property UseLargeNavigationOverflowButtonImages As Boolean
        Public Property ShowDefaultContextMenu As Boolean
        Public Property NavigationPaneExpansionMode As NavigationPaneExpansionMode
        Public Property AutoScrollStyle As AutoScrollStyle
        Public Property SettingsKey As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Rebuild()
        End Sub

        ''' <summary>Raises ItemClick for an item (what a click on its button does).</summary>
        Public Sub PerformItemClick(item As UltraExplorerBarItem)
            RaiseEvent ItemClick(Me, New ItemEventArgs(item))
        End Sub

        ''' <summary>Rebuilds once the current change is done, so an image set right after Add shows.</summary>
        Friend Sub RequestRebuild()
            If _initializing OrElse _rebuildPending Then Exit Sub
            If IsHandleCreated Then
                _rebuildPending = True
                BeginInvoke(New MethodInvoker(AddressOf Rebuild))
            Else
                Rebuild()
            End If
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub

        Private Sub Rebuild()
            _rebuildPending = False
            SuspendLayout()
            Dim old As New List(Of Control)
            For Each c As Control In Controls
                old.Add(c)
            Next
            Controls.Clear()
            For Each c In old
                c.Dispose()
            Next
            Dim y = 0
            Dim w = Math.Max(ClientSize.Width, 60)
            For Each g In Groups
                Dim header As New Label() With {
                    .Text = g.Text, .Font = New Font(Font, FontStyle.Bold), .BackColor = SystemColors.ControlLight,
                    .TextAlign = ContentAlignment.MiddleLeft, .Enabled = g.Enabled,
                    .Bounds = New Rectangle(0, y, w, 22), .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right}
                Controls.Add(header)
                y += 24
                For Each it In g.Items
                    If Not it.Visible Then Continue For
                    Dim button As New Button() With {
                        .Text = it.Text, .Tag = it, .FlatStyle = FlatStyle.Flat,
                        .TextAlign = ContentAlignment.MiddleLeft, .ImageAlign = ContentAlignment.MiddleLeft,
                        .TextImageRelation = TextImageRelation.ImageBeforeText,
                        .Enabled = g.Enabled AndAlso it.Settings.Enabled <> DefaultableBoolean.False,
                        .Bounds = New Rectangle(8, y, w - 8, 24), .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right}
                    button.FlatAppearance.BorderSize = 0
                    Dim img = If(it.Settings.AppearancesSmall.ImageOf(), it.Settings.AppearancesLarge.ImageOf())
                    If img IsNot Nothing Then button.Image = New Bitmap(img, 16, 16)
                    AddHandler button.Click, AddressOf OnButtonClick
                    Controls.Add(button)
                    y += 25
                Next
            Next
            ResumeLayout()
        End Sub

        Private Sub OnButtonClick(sender As Object, e As EventArgs)
            Dim item = TryCast(DirectCast(sender, Control).Tag, UltraExplorerBarItem)
            If item IsNot Nothing Then PerformItemClick(item)
        End Sub
    End Class

End Namespace
