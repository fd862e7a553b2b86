' Stand-in for Infragistics.Win.UltraWinToolbars (the toolbars manager of ALTAVEL's MainForm).
' Built on WinForms: the main-menu toolbar becomes a MenuStrip, the other toolbars ToolStrips in the
' top dock area; a click raises ToolClick with the tool's key. Tools of one key share one SharedProps,
' so Caption/Visible/Enabled set on Tools(i or key) show on every menu and toolbar copy.
Imports System.Xml
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinToolbars

    Public Enum ToolDisplayStyle
        [Default] = 0
        ImageOnlyOnToolbars = 1
        TextOnlyAlways = 2
        ImageAndText = 3
    End Enum

    Public Enum ToolbarStyle
        [Default] = 0
        Office2003 = 1
        Office2007 = 2
    End Enum

    Public Enum PopupStyle
        Menu = 0
        Toolbar = 1
    End Enum

    Public Enum DockedPosition
        Top = 0
        Bottom = 1
        Left = 2
        Right = 3
        Floating = 4
    End Enum

    ''' <summary>Caption, visibility, enabled state and image shared by all copies of one tool.</summary>
    Public Class SharedProps
        Private _caption As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Friend Event Changed As EventHandler

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property DisplayStyle As ToolDisplayStyle
        Public ReadOnly Property AppearancesSmall As New AppearanceHolder()
    End Class

    ''' <summary>Settings of one copy of a tool on a toolbar or menu.</summary>
    Public Class InstanceProps
        Public Property IsFirstInGroup As Boolean
    End Class

    Public Class PopupMenuSettings
        Public Property PopupStyle As PopupStyle
    End Class

    Public Class ToolbarSettings
        Public Property BorderStyleDocked As UIElementBorderStyle
    End Class

    ''' <summary>A tool: the one in the manager's Tools is the root; the copies on toolbars and
    ''' menus carry the same key and use the root's SharedProps.</summary>
    Public MustInherit Class ToolBase
        Private ReadOnly _key As String
        Private ReadOnly _shared As New SharedProps()
        Friend Root As ToolBase
        Friend ReadOnly Items As New List(Of ToolStripItem)

        Protected Sub New(key As String)
            _key = key
            AddHandler _shared.Changed, AddressOf RefreshItems
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property SharedProps As SharedProps
            Get
                If Root IsNot Nothing Then Return Root._shared
                Return _shared
            End Get
        End Property

        Public ReadOnly Property SharedPropsInternal As SharedProps
            Get
                Return SharedProps
            End Get
        End Property

        Public ReadOnly Property InstanceProps As New InstanceProps()

        Friend Sub RefreshItems(sender As Object, e As EventArgs)
            For Each item In Items
                ApplyTo(item)
            Next
        End Sub

        Friend Sub ApplyTo(item As ToolStripItem)
            Dim props = SharedProps
            item.Text = props.Caption
            item.Available = props.Visible
            item.Enabled = props.Enabled
            item.Image = props.AppearancesSmall.ImageOf()
            If TypeOf item Is ToolStripMenuItem OrElse TypeOf item.Owner Is ToolStripDropDown Then
                item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            ElseIf props.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars AndAlso item.Image IsNot Nothing Then
                item.DisplayStyle = ToolStripItemDisplayStyle.Image
                item.ToolTipText = props.Caption
            Else
                item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            End If
        End Sub
    End Class

    Public Class ButtonTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
    End Class

    Public Class PopupMenuTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
        Public ReadOnly Property Tools As New ToolsCollection()
        Public ReadOnly Property Settings As New PopupMenuSettings()
    End Class

    ''' <summary>Tools by position or by key.</summary>
    Public Class ToolsCollection
        Inherits KeyedList(Of ToolBase)

        Public Sub New()
            MyBase.New(Function(t) t.Key)
        End Sub

        Public Sub AddRange(tools As ToolBase())
            Items.AddRange(tools)
        End Sub

        Friend Function Find(key As String) As ToolBase
            Return Items.Find(Function(t) t.Key = key)
        End Function
    End Class

    ''' <summary>One toolbar; the main-menu bar shows as a menu strip.</summary>
    Public Class UltraToolbar
        Private _visible As Boolean = True
        Friend Strip As ToolStrip
        Friend Manager As UltraToolbarsManager

        Public Sub New(key As String)
            Me.Key = key
        End Sub

        Public ReadOnly Property Key As String
        Public Property Text As String = ""
        Public Property DockedRow As Integer
        Public Property DockedColumn As Integer
        Public Property FloatingSize As Size
        Public Property FloatingLocation As Point
        Public Property IsMainMenuBar As Boolean
        Public ReadOnly Property Settings As New ToolbarSettings()
        Public ReadOnly Property NonInheritedTools As New ToolsCollection()

        Public ReadOnly Property Tools As ToolsCollection
            Get
                Return NonInheritedTools
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Strip IsNot Nothing Then
                    Strip.Visible = value
                    If Strip.Parent IsNot Nothing Then Strip.Parent.PerformLayout()
                End If
            End Set
        End Property
    End Class

    Public Class UltraToolbarsCollection
        Inherits KeyedList(Of UltraToolbar)

        Public Sub New()
            MyBase.New(Function(t) t.Key)
        End Sub

        Public Sub AddRange(toolbars As UltraToolbar())
            Items.AddRange(toolbars)
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public Sub New(tool As ToolBase)
            Me.Tool = tool
        End Sub
        Public ReadOnly Property Tool As ToolBase
    End Class

    Public Delegate Sub ToolClickEventHandler(sender As Object, e As ToolClickEventArgs)

    ''' <summary>The toolbars manager: owns the tools and toolbars, builds their strips into the
    ''' dock areas of its form and raises ToolClick.</summary>
    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private _initializing As Boolean
        Private ReadOnly _dockAreas As New List(Of UltraToolbarsDockArea)

        Public Event ToolClick As ToolClickEventHandler

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property Tools As New ToolsCollection()
        Public ReadOnly Property Toolbars As New UltraToolbarsCollection()
        Public Property Style As ToolbarStyle
        Public Property ShowShortcutsInToolTips As Boolean
        Public Property ShowFullMenusDelay As Integer
        Public Property SaveSettingsFormat As SaveSettingsFormat
        Public Property SettingsKey As String
        Public Property DockWithinContainerBaseType As Type
        Public Property DockWithinContainer As Control
        Public Property DesignerFlags As Integer
        Public Property AlwaysShowMenusExpanded As DefaultableBoolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Build()
        End Sub

        Friend Sub RegisterDockArea(area As UltraToolbarsDockArea)
            If Not _dockAreas.Contains(area) Then _dockAreas.Add(area)
            If Not _initializing AndAlso Toolbars.Count > 0 Then Build()
        End Sub

        ''' <summary>Raises ToolClick for a tool (what a click on any copy of it does).</summary>
        Public Sub PerformToolClick(tool As ToolBase)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tool))
        End Sub

        ''' <summary>Joins every copy to its root tool and builds the strips.</summary>
        Private Sub Build()
            For Each bar In Toolbars
                bar.Manager = Me
                LinkCopies(bar.NonInheritedTools)
            Next
            For Each t In Tools
                Dim popup = TryCast(t, PopupMenuTool)
                If popup IsNot Nothing Then LinkCopies(popup.Tools)
            Next
            Dim top As UltraToolbarsDockArea = Nothing
            For Each area In _dockAreas
                If area.DockedPosition = DockedPosition.Top Then top = area
            Next
            If top Is Nothing AndAlso DockWithinContainer IsNot Nothing Then
                top = New UltraToolbarsDockArea() With {.DockedPosition = DockedPosition.Top}
                DockWithinContainer.Controls.Add(top)
                _dockAreas.Add(top)
            End If
            If top Is Nothing Then Exit Sub
            For Each t In Tools
                t.Items.Clear()
            Next
            top.ClearStrips()
            Dim ordered As New List(Of UltraToolbar)(Toolbars)
            ordered.Sort(Function(a, b)
                             If a.IsMainMenuBar <> b.IsMainMenuBar Then Return If(a.IsMainMenuBar, -1, 1)
                             If a.DockedRow <> b.DockedRow Then Return a.DockedRow.CompareTo(b.DockedRow)
                             Return a.DockedColumn.CompareTo(b.DockedColumn)
                         End Function)
            For Each bar In ordered
                Dim strip As ToolStrip
                If bar.IsMainMenuBar Then
                    strip = New MenuStrip()
                Else
                    strip = New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden}
                End If
                strip.Text = bar.Text
                strip.Items.AddRange(MakeItems(bar.NonInheritedTools, bar.IsMainMenuBar))
                strip.Visible = bar.Visible
                bar.Strip = strip
                top.AddStrip(strip)
            Next
            top.PerformLayout()
        End Sub

        Private Sub LinkCopies(copies As ToolsCollection)
            For Each copy In copies
                Dim root = Tools.Find(copy.Key)
                If root IsNot Nothing AndAlso root IsNot copy Then copy.Root = root
            Next
        End Sub

        Private Function RootOf(tool As ToolBase) As ToolBase
            If tool.Root IsNot Nothing Then Return tool.Root
            Return tool
        End Function

        Private Function MakeItems(tools As ToolsCollection, inMenu As Boolean) As ToolStripItem()
            Dim result As New List(Of ToolStripItem)
            For Each copy In tools
                If copy.InstanceProps.IsFirstInGroup AndAlso result.Count > 0 Then result.Add(New ToolStripSeparator())
                Dim root = RootOf(copy)
                Dim item As ToolStripItem
                Dim popup = TryCast(root, PopupMenuTool)
                If popup IsNot Nothing Then
                    Dim children = MakeItems(popup.Tools, True)
                    If inMenu Then
                        Dim menu As New ToolStripMenuItem()
                        menu.DropDownItems.AddRange(children)
                        item = menu
                    Else
                        Dim button As New ToolStripDropDownButton()
                        button.DropDownItems.AddRange(children)
                        item = button
                    End If
                ElseIf inMenu Then
                    item = New ToolStripMenuItem()
                Else
                    item = New ToolStripButton()
                End If
                item.Tag = root
                If popup Is Nothing Then AddHandler item.Click, AddressOf OnItemClick
                root.Items.Add(item)
                root.ApplyTo(item)
                result.Add(item)
            Next
            Return result.ToArray()
        End Function

        Private Sub OnItemClick(sender As Object, e As EventArgs)
            Dim tool = TryCast(DirectCast(sender, ToolStripItem).Tag, ToolBase)
            If tool IsNot Nothing Then PerformToolClick(tool)
        End Sub

        ''' <summary>Writes the toolbar layout (key, shown, row, column of each toolbar).</summary>
        Public Sub SaveAsXml(fileName As String, saveUserCustomizations As Boolean)
            Dim doc As New XmlDocument()
            Dim rootNode = doc.AppendChild(doc.CreateElement("ToolbarsLayout"))
            For Each bar In Toolbars
                Dim node = doc.CreateElement("Toolbar")
                node.SetAttribute("Key", bar.Key)
                node.SetAttribute("Visible", bar.Visible.ToString())
                node.SetAttribute("DockedRow", bar.DockedRow.ToString())
                node.SetAttribute("DockedColumn", bar.DockedColumn.ToString())
                rootNode.AppendChild(node)
            Next
            doc.Save(fileName)
        End Sub

        Public Sub SaveAsXml(fileName As String)
            SaveAsXml(fileName, True)
        End Sub

        ''' <summary>Reads a layout written by SaveAsXml; toolbars not named in it keep theirs.</summary>
        Public Sub LoadFromXml(fileName As String)
            Dim doc As New XmlDocument()
            doc.Load(fileName)
            For Each node As XmlElement In doc.GetElementsByTagName("Toolbar")
                For Each bar In Toolbars
                    If bar.Key <> node.GetAttribute("Key") Then Continue For
                    If node.HasAttribute("DockedRow") Then bar.DockedRow = CInt(node.GetAttribute("DockedRow"))
                    If node.HasAttribute("DockedColumn") Then bar.DockedColumn = CInt(node.GetAttribute("DockedColumn"))
                    If node.HasAttribute("Visible") Then bar.Visible = Boolean.Parse(node.GetAttribute("Visible"))
                Next
            Next
            If Not _initializing Then Build()
        End Sub
    End Class

    ''' <summary>Edge of the form that holds toolbars; stacks its strips one under the other.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Control

        Private _manager As UltraToolbarsManager
        Private _position As DockedPosition = DockedPosition.Top
        Private ReadOnly _strips As New List(Of ToolStrip)

        Public Sub New()
            Dock = DockStyle.Top
        End Sub

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return _manager
            End Get
            Set(value As UltraToolbarsManager)
                _manager = value
                If value IsNot Nothing Then value.RegisterDockArea(Me)
            End Set
        End Property

        Public Property DockedPosition As DockedPosition
            Get
                Return _position
            End Get
            Set(value As DockedPosition)
                _position = value
                Select Case value
                    Case DockedPosition.Bottom : Dock = DockStyle.Bottom
                    Case DockedPosition.Left : Dock = DockStyle.Left
                    Case DockedPosition.Right : Dock = DockStyle.Right
                    Case Else : Dock = DockStyle.Top
                End Select
                PerformLayout()
            End Set
        End Property

        Friend Sub ClearStrips()
            For Each s In _strips
                Controls.Remove(s)
                s.Dispose()
            Next
            _strips.Clear()
        End Sub

        Friend Sub AddStrip(strip As ToolStrip)
            strip.Dock = DockStyle.None
            strip.AutoSize = True
            _strips.Add(strip)
            Controls.Add(strip)
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            ' A strip reports Visible False until its form shows, so its toolbar's own state counts.
            Dim extent = 0
            For Each s In _strips
                If IsShownStrip(s) Then
                    Dim h = s.PreferredSize.Height
                    s.SetBounds(0, extent, Width, h)
                    extent += h
                End If
            Next
            If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                If Width <> 0 AndAlso _strips.Count = 0 Then Width = 0
            ElseIf Height <> extent Then
                Height = extent
            End If
        End Sub

        Private Function IsShownStrip(s As ToolStrip) As Boolean
            If _manager IsNot Nothing Then
                For Each bar In _manager.Toolbars
                    If bar.Strip Is s Then Return bar.Visible
                Next
            End If
            Return True
        End Function
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinToolbars
    ''' <summary>Named by an Imports line of MainForm.4; holds nothing that the program calls.</summary>
    Public Class PropertySettings
    End Class
End Namespace
