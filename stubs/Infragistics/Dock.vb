' Stand-in for Infragistics.Win.UltraWinDock (the dock manager of ALTAVEL's MainForm: the panes
' 截面1, 结构立面, 结构平面, 截面2 and 目录). The designer already places each pane's control in a
' DockableWindow inside a WindowDockingArea; Show/Close show or hide that window (and the area
' when none of its windows is left), and the window draws the pane's Text as its caption.
Imports System.Xml
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinDock

    Public Enum DockedLocation
        DockedLeft = 0
        DockedRight = 1
        DockedTop = 2
        DockedBottom = 3
        Floating = 4
    End Enum

    Public Enum ChildPaneStyle
        [Default] = 0
        HorizontalSplit = 1
        VerticalSplit = 2
        TabGroup = 3
    End Enum

    Public Enum WindowStyle
        [Default] = 0
        Office2007 = 1
    End Enum

    Public Enum DragWindowStyle
        [Default] = 0
        LayeredWindowWithIndicators = 1
    End Enum

    Public Class DockablePanesCollection
        Inherits ItemList(Of DockablePaneBase)

        Public Sub AddRange(panes As DockablePaneBase())
            Items.AddRange(panes)
        End Sub
    End Class

    ''' <summary>A pane: its key, caption text and whether it is closed.</summary>
    Public MustInherit Class DockablePaneBase
        Private _text As String = ""
        Private _closed As Boolean

        Public Property Key As String = ""
        Public Property Size As Size

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Apply()
            End Set
        End Property

        Public Property Closed As Boolean
            Get
                Return _closed
            End Get
            Set(value As Boolean)
                _closed = value
                Apply()
            End Set
        End Property

        Public Sub Show()
            Closed = False
        End Sub

        Public Sub Close()
            Closed = True
        End Sub

        Protected Overridable Sub Apply()
        End Sub
    End Class

    ''' <summary>A pane that shows one control (its DockableWindow is the control's parent).</summary>
    Public Class DockableControlPane
        Inherits DockablePaneBase

        Public Sub New()
        End Sub

        Public Sub New(id As Guid, floatingParentId As Guid, floatingIndex As Integer, dockedParentId As Guid, dockedIndex As Integer)
        End Sub

        Public Property Control As Control
        Public Property OriginalControlBounds As Rectangle

        Protected Overrides Sub Apply()
            If Control Is Nothing Then Exit Sub
            Dim window = TryCast(Control.Parent, DockableWindow)
            If window Is Nothing Then
                Control.Visible = Not Closed
                Exit Sub
            End If
            window.Visible = Not Closed
            window.Invalidate()
            Dim area = TryCast(window.Parent, WindowDockingArea)
            If area IsNot Nothing Then area.UpdateShown()
        End Sub
    End Class

    ''' <summary>A pane that groups other panes.</summary>
    Public Class DockableGroupPane
        Inherits DockablePaneBase

        Public Sub New()
        End Sub

        Public Sub New(id As Guid, floatingParentId As Guid, floatingIndex As Integer, dockedParentId As Guid, dockedIndex As Integer)
        End Sub

        Public ReadOnly Property Panes As New DockablePanesCollection()
    End Class

    ''' <summary>One docked or floating area of panes.</summary>
    Public Class DockAreaPane
        Public Sub New(location As DockedLocation, id As Guid)
            DockedLocation = location
        End Sub

        Public ReadOnly Property DockedLocation As DockedLocation
        Public ReadOnly Property Panes As New DockablePanesCollection()
        Public Property Size As Size
        Public Property FloatingLocation As Point
        Public Property DockedBefore As Guid
        Public Property ChildPaneStyle As ChildPaneStyle
        Public Property SelectedTabIndex As Integer
    End Class

    Public Class DockAreaPanesCollection
        Inherits ItemList(Of DockAreaPane)

        Public Sub AddRange(areas As DockAreaPane())
            Items.AddRange(areas)
        End Sub
    End Class

    ''' <summary>The control panes of a dock manager, by key or position.</summary>
    Public Class ControlPanesCollection
        Inherits KeyedList(Of DockableControlPane)

        Friend Sub New()
            MyBase.New(Function(p) p.Key)
        End Sub

        Friend Sub Add(pane As DockableControlPane)
            If Not Items.Contains(pane) Then Items.Add(pane)
        End Sub
    End Class

    Public Class NavigatorSettings
        Public Property MaxItemsPerColumn As Integer
    End Class

    Public Class DockGroupSettings
        Public Property TabStyle As UltraWinTabs.TabStyle
        Public Property TabSizing As UltraWinTabs.TabSizing
        Public Property TabAreaAppearance As Appearance
    End Class

    ''' <summary>The dock manager: its control panes by key, and their layout saved and loaded as XML.</summary>
    Public Class UltraDockManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property DockAreas As New DockAreaPanesCollection()
        Public ReadOnly Property ControlPanes As New ControlPanesCollection()
        Public ReadOnly Property NavigatorSettings As New NavigatorSettings()
        Public ReadOnly Property DefaultGroupSettings As New DockGroupSettings()
        Public Property WindowStyle As WindowStyle
        Public Property SplitterBarWidth As Integer
        Public Property ShowToolTips As Boolean
        Public Property ShowPinButton As Boolean
        Public Property ShowMenuButton As DefaultableBoolean
        Public Property ScaleImages As ScaleImage
        Public Property HostControl As Control
        Public Property HideFloatingPanesWhenDeactivated As Boolean
        Public Property DragWindowStyle As DragWindowStyle
        Public Property CaptionButtonStyle As UIElementButtonStyle
        Public Property SettingsKey As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each area In DockAreas
                Collect(area.Panes)
            Next
        End Sub

        Private Sub Collect(panes As DockablePanesCollection)
            For Each p In panes
                If TypeOf p Is DockableControlPane Then ControlPanes.Add(DirectCast(p, DockableControlPane))
                If TypeOf p Is DockableGroupPane Then Collect(DirectCast(p, DockableGroupPane).Panes)
            Next
        End Sub

        Friend Function PaneOf(window As DockableWindow) As DockableControlPane
            For Each p In ControlPanes
                If p.Control IsNot Nothing AndAlso p.Control.Parent Is window Then Return p
            Next
            Return Nothing
        End Function

        ''' <summary>Writes each control pane's key, text and closed state.</summary>
        Public Sub SaveAsXML(fileName As String)
            Dim doc As New XmlDocument()
            Dim rootNode = doc.AppendChild(doc.CreateElement("DockLayout"))
            For Each p In ControlPanes
                Dim node = doc.CreateElement("Pane")
                node.SetAttribute("Key", p.Key)
                node.SetAttribute("Text", p.Text)
                node.SetAttribute("Closed", p.Closed.ToString())
                rootNode.AppendChild(node)
            Next
            doc.Save(fileName)
        End Sub

        ''' <summary>Reads a layout written by SaveAsXML; panes not named in it keep theirs.</summary>
        Public Sub LoadFromXML(fileName As String)
            Dim doc As New XmlDocument()
            doc.Load(fileName)
            For Each node As XmlElement In doc.GetElementsByTagName("Pane")
                For Each p In ControlPanes
                    If p.Key <> node.GetAttribute("Key") Then Continue For
                    If node.HasAttribute("Text") Then p.Text = node.GetAttribute("Text")
                    If node.HasAttribute("Closed") Then p.Closed = Boolean.Parse(node.GetAttribute("Closed"))
                Next
            Next
        End Sub
    End Class

    ''' <summary>An edge area of the form that holds docked windows; hidden when all are closed.</summary>
    Public Class WindowDockingArea
        Inherits Panel

        Public Property Owner As UltraDockManager

        Friend Sub UpdateShown()
            If Owner Is Nothing Then Exit Sub
            Dim anyOpen = False
            For Each p In Owner.ControlPanes
                If p.Control IsNot Nothing AndAlso p.Control.Parent IsNot Nothing AndAlso p.Control.Parent.Parent Is Me AndAlso Not p.Closed Then anyOpen = True
            Next
            Visible = anyOpen
        End Sub
    End Class

    ''' <summary>The window of one pane: draws the pane's Text as a caption above its control.</summary>
    Public Class DockableWindow
        Inherits Panel

        Private Const CaptionHeight As Integer = 18

        Public Sub New()
            Padding = New Padding(0, CaptionHeight, 0, 0)
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Owner As UltraDockManager

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim pane = If(Owner Is Nothing, Nothing, Owner.PaneOf(Me))
            Dim caption = New Rectangle(0, 0, Width, CaptionHeight)
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, caption)
            If pane IsNot Nothing Then
                TextRenderer.DrawText(e.Graphics, pane.Text, Font, caption, SystemColors.ActiveCaptionText,
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End If
        End Sub
    End Class

    Public Class UnpinnedTabArea
        Inherits Control
        Public Property Owner As UltraDockManager
    End Class

    ''' <summary>Holds a sliding unpinned pane; no pane is unpinned here, so it stays hidden.</summary>
    Public Class AutoHideControl
        Inherits Control
        Public Sub New()
            Visible = False
        End Sub
        Public Property Owner As UltraDockManager
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinTabbedMdi
    ''' <summary>Stand-in for the tabbed MDI manager: the MDI children stay plain MDI windows.</summary>
    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property MdiParent As Form
        Public Property Appearance As Appearance
        Public Property SettingsKey As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinStatusBar
    ''' <summary>Stand-in for the status bar control: a plain control with its text.</summary>
    Public Class UltraStatusBar
        Inherits Control
    End Class
End Namespace
