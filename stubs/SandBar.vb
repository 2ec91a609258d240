' Stands in for the SandBar UI library (menu bar, toolbars, context menus), which no package
' registry serves. Written from what this program calls; built on the WinForms ToolStrip classes.
Imports System.Xml

Namespace TD.SandBar

    Public Enum ToolBarTextAlign
        Right
        Underneath
    End Enum

    Public Class MenuPopupEventArgs
        Inherits EventArgs
        Private ReadOnly _control As Control

        Friend Sub New(ByVal c As Control)
            _control = c
        End Sub

        ' The control that was right-clicked; Nothing for a menu of the menu bar.
        Public ReadOnly Property Control() As Control
            Get
                Return _control
            End Get
        End Property
    End Class

    Public Delegate Sub MenuPopupEventHandler(ByVal sender As Object, ByVal e As MenuPopupEventArgs)

    ' A list of items that tells its owner when it changes.
    Public Class SandBarItemCollection(Of T As ToolbarItemBase)
        Inherits System.Collections.ObjectModel.Collection(Of T)
        Private ReadOnly _parent As ToolbarItemBase
        Private ReadOnly _changed As Action

        Friend Sub New(ByVal parent As ToolbarItemBase, ByVal changed As Action)
            _parent = parent
            _changed = changed
        End Sub

        Public Sub AddRange(ByVal list() As T)
            For Each i As T In list
                i.ParentItem = _parent
                Items.Add(i)
            Next
            _changed()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.ParentItem = _parent
            MyBase.InsertItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            item.ParentItem = _parent
            MyBase.SetItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            _changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _changed()
        End Sub
    End Class

    ' Base of the bar and menu items. Each item owns the one ToolStripItem that shows it; the
    ' visible sub-items are put into its drop-down again whenever they change.
    Public MustInherit Class ToolbarItemBase
        Inherits System.ComponentModel.Component

        Public Enum ToolBarItemImportance
            Low
            Medium
            High
        End Enum

        Public Event Activate As EventHandler
        Public Event BeforePopup As MenuPopupEventHandler

        Friend ParentItem As ToolbarItemBase
        Private _strip As ToolStripItem
        Private _items As SandBarItemCollection(Of MenuButtonItem)
        Private _text As String = ""
        Private _toolTip As String = ""
        Private _image As Image
        Private _icon As Icon
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _beginGroup As Boolean
        Private _shortcut As Shortcut = Shortcut.None

        Public Property Tag As Object
        Public Property ImageIndex As Integer = -1
        Public Property IconSize As Size
        Public Property Importance As ToolBarItemImportance

        Protected MustOverride Function CreateStrip() As ToolStripItem

        Friend ReadOnly Property Strip() As ToolStripItem
            Get
                If _strip Is Nothing Then
                    _strip = CreateStrip()
                    _strip.Text = _text
                    _strip.ToolTipText = _toolTip
                    _strip.Image = _image
                    _strip.Enabled = _enabled
                    _strip.Available = _visible
                    SetShortcut()
                    AddHandler _strip.Click, AddressOf StripClick
                    Dim mi As ToolStripMenuItem = TryCast(_strip, ToolStripMenuItem)
                    If mi IsNot Nothing Then AddHandler mi.DropDownOpening, AddressOf StripOpening
                    Rebuild()
                End If
                Return _strip
            End Get
        End Property

        ' Where the visible sub-items are shown.
        Protected Overridable ReadOnly Property ChildItems() As ToolStripItemCollection
            Get
                Dim mi As ToolStripMenuItem = TryCast(Strip, ToolStripMenuItem)
                If mi Is Nothing Then Return Nothing
                Return mi.DropDownItems
            End Get
        End Property

        Public ReadOnly Property MenuItems() As SandBarItemCollection(Of MenuButtonItem)
            Get
                If _items Is Nothing Then _items = New SandBarItemCollection(Of MenuButtonItem)(Me, AddressOf Rebuild)
                Return _items
            End Get
        End Property

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                If _strip IsNot Nothing Then _strip.Text = value
            End Set
        End Property

        Public Property ToolTipText() As String
            Get
                Return _toolTip
            End Get
            Set(ByVal value As String)
                _toolTip = value
                If _strip IsNot Nothing Then _strip.ToolTipText = value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                If _strip IsNot Nothing Then _strip.Image = value
            End Set
        End Property

        Public Property Icon() As Icon
            Get
                Return _icon
            End Get
            Set(ByVal value As Icon)
                _icon = value
                If value IsNot Nothing Then Image = value.ToBitmap()
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                If _strip IsNot Nothing Then _strip.Enabled = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                If _strip IsNot Nothing Then _strip.Available = value
                If ParentItem IsNot Nothing Then ParentItem.Rebuild()
            End Set
        End Property

        ' A separator is shown before the item.
        Public Property BeginGroup() As Boolean
            Get
                Return _beginGroup
            End Get
            Set(ByVal value As Boolean)
                _beginGroup = value
                If ParentItem IsNot Nothing Then ParentItem.Rebuild()
            End Set
        End Property

        Public Property Shortcut() As Shortcut
            Get
                Return _shortcut
            End Get
            Set(ByVal value As Shortcut)
                _shortcut = value
                If _strip IsNot Nothing Then SetShortcut()
            End Set
        End Property

        Private Sub SetShortcut()
            Dim mi As ToolStripMenuItem = TryCast(_strip, ToolStripMenuItem)
            If mi IsNot Nothing Then mi.ShortcutKeys = CType(_shortcut, Keys)
        End Sub

        Friend Sub Rebuild()
            Dim target As ToolStripItemCollection = ChildItems
            If target Is Nothing OrElse _items Is Nothing Then Return
            target.Clear()
            For Each child As MenuButtonItem In _items
                If child.Visible Then
                    If child.BeginGroup AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator())
                    target.Add(child.Strip)
                End If
            Next
        End Sub

        Friend Sub RaiseBeforePopup(ByVal c As Control)
            RaiseEvent BeforePopup(Me, New MenuPopupEventArgs(c))
        End Sub

        Private Sub StripClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        Private Sub StripOpening(ByVal sender As Object, ByVal e As EventArgs)
            RaiseBeforePopup(Nothing)
        End Sub
    End Class

    ' A toolbar button.
    Public Class ButtonItem
        Inherits ToolbarItemBase

        Protected Overrides Function CreateStrip() As ToolStripItem
            Dim b As New ToolStripButton()
            b.ImageScaling = ToolStripItemImageScaling.None
            Return b
        End Function
    End Class

    ' An item of a menu; it may hold a sub-menu.
    Public Class MenuButtonItem
        Inherits ToolbarItemBase

        Protected Overrides Function CreateStrip() As ToolStripItem
            Return New ToolStripMenuItem()
        End Function
    End Class

    ' A menu of the menu bar.
    Public Class MenuBarItem
        Inherits ToolbarItemBase

        Protected Overrides Function CreateStrip() As ToolStripItem
            Return New ToolStripMenuItem()
        End Function
    End Class

    ' A menu that MenuBar.SetSandBarMenu joins to a control's right-click; not shown in the bar.
    Public Class ContextMenuBarItem
        Inherits MenuBarItem
        Private ReadOnly _menu As New ContextMenuStrip()

        Protected Overrides ReadOnly Property ChildItems() As ToolStripItemCollection
            Get
                Return _menu.Items
            End Get
        End Property

        Friend Sub Popup(ByVal c As Control, ByVal p As Point)
            RaiseBeforePopup(c)
            Rebuild()
            If _menu.Items.Count > 0 Then _menu.Show(c, p)
        End Sub
    End Class

    ' What a ToolBarContainer needs to know of the bars it holds.
    Friend Interface IBar
        Property DockLine() As Integer
        Property Guid() As Guid
        ReadOnly Property Shown() As Boolean
    End Interface

    Friend Module BarItems
        ' Puts the bar's buttons into its ToolStrip; context menus are not shown.
        Sub Fill(ByVal bar As ToolStrip, ByVal buttons As SandBarItemCollection(Of ToolbarItemBase))
            bar.Items.Clear()
            For Each b As ToolbarItemBase In buttons
                If Not TypeOf b Is ContextMenuBarItem Then
                    If b.BeginGroup AndAlso bar.Items.Count > 0 Then bar.Items.Add(New ToolStripSeparator())
                    bar.Items.Add(b.Strip)
                End If
            Next
        End Sub

        ' The room the bar's shown items take (Mono's ToolStrip.GetPreferredSize grows with the
        ' bar's current height, so it is not used).
        Function BarSize(ByVal bar As ToolStrip) As Size
            Dim w As Integer = bar.Padding.Horizontal + 4
            Dim h As Integer = 0
            For Each i As ToolStripItem In bar.Items
                If i.Available Then
                    Dim s As Size = i.GetPreferredSize(Size.Empty)
                    w += s.Width + i.Margin.Horizontal
                    h = Math.Max(h, s.Height + i.Margin.Vertical)
                End If
            Next
            Return New Size(w, h + bar.Padding.Vertical + 2)
        End Function
    End Module

    Public Class MenuBar
        Inherits MenuStrip
        Implements IBar
        Private ReadOnly _buttons As SandBarItemCollection(Of ToolbarItemBase)
        Private _shown As Boolean = True

        Public Sub New()
            _buttons = New SandBarItemCollection(Of ToolbarItemBase)(Nothing, Sub() Fill(Me, _buttons))
            MyBase.Dock = DockStyle.None
            AutoSize = False
        End Sub

        Public ReadOnly Property Buttons() As SandBarItemCollection(Of ToolbarItemBase)
            Get
                Return _buttons
            End Get
        End Property

        Public Property Guid As Guid Implements IBar.Guid
        Public Property DockLine As Integer Implements IBar.DockLine
        Public Property DockOffset As Integer
        ''' <summary>
        ''' Movable and Tearable are only stored here, and nothing in this stub lets the user drag a
        ''' bar. In SandBar, a movable bar can be dragged by the user to another line or container.
        ''' </summary>
        Public Property Movable As Boolean = True
        Public Property Tearable As Boolean = True

        Friend ReadOnly Property Shown() As Boolean Implements IBar.Shown
            Get
                Return _shown
            End Get
        End Property

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            _shown = value
            MyBase.SetVisibleCore(value)
        End Sub

        ' A right-click on the control raises the menu's BeforePopup and shows its visible items.
        Public Sub SetSandBarMenu(ByVal c As Control, ByVal menu As ContextMenuBarItem)
            AddHandler c.MouseUp, Sub(s As Object, e As MouseEventArgs) If e.Button = MouseButtons.Right Then menu.Popup(c, e.Location)
        End Sub
    End Class

    Public Class ToolBar
        Inherits ToolStrip
        Implements IBar
        Private ReadOnly _buttons As SandBarItemCollection(Of ToolbarItemBase)
        Private _shown As Boolean = True

        Public Sub New()
            MyBase.New()
            _buttons = New SandBarItemCollection(Of ToolbarItemBase)(Nothing, Sub() Fill(Me, _buttons))
            MyBase.Dock = DockStyle.None
            AutoSize = False
            GripStyle = ToolStripGripStyle.Hidden
            DockLine = 1
        End Sub

        Public ReadOnly Property Buttons() As SandBarItemCollection(Of ToolbarItemBase)
            Get
                Return _buttons
            End Get
        End Property

        Public Property Guid As Guid Implements IBar.Guid
        Public Property DockLine As Integer Implements IBar.DockLine
        Public Property DockOffset As Integer
        ''' <summary>
        ''' Closable, AddRemoveButtonsVisible and DrawActionsButton are only stored here, so this
        ''' stub's bars show no actions drop-down or add-or-remove-buttons list. In SandBar, these
        ''' settings add such buttons to a toolbar.
        ''' </summary>
        Public Property Closable As Boolean = True
        Public Property AddRemoveButtonsVisible As Boolean = True
        Public Property DrawActionsButton As Boolean = True
        Public Property TextAlign As ToolBarTextAlign
        ' The bar's place is set by its ToolBarContainer; this is kept and not applied.
        Public Shadows Property Dock As DockStyle

        Friend ReadOnly Property Shown() As Boolean Implements IBar.Shown
            Get
                Return _shown
            End Get
        End Property

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            _shown = value
            MyBase.SetVisibleCore(value)
        End Sub
    End Class

    ' Paints the bars and their containers with two gradients.
    Public Class WhidbeyRenderer
        Inherits ToolStripProfessionalRenderer

        Public Property BackgroundGradientColor1 As Color = Color.FromArgb(250, 250, 245)
        Public Property BackgroundGradientColor2 As Color = Color.FromArgb(220, 218, 200)
        Public Property ToolBarGradientColor1 As Color = Color.FromArgb(252, 252, 250)
        Public Property ToolBarGradientColor2 As Color = Color.FromArgb(206, 204, 186)

        Friend Shared Sub Gradient(ByVal g As Graphics, ByVal r As Rectangle, ByVal c1 As Color, ByVal c2 As Color, ByVal mode As Drawing2D.LinearGradientMode)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using b As New Drawing2D.LinearGradientBrush(r, c1, c2, mode)
                g.FillRectangle(b, r)
            End Using
        End Sub

        Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
            Dim ts As ToolStrip = e.ToolStrip
            If TypeOf ts Is ToolStripDropDown Then
                MyBase.OnRenderToolStripBackground(e)
            ElseIf TypeOf ts Is ToolBar Then
                Gradient(e.Graphics, New Rectangle(0, 0, ts.Width, ts.Height), ToolBarGradientColor1, ToolBarGradientColor2, Drawing2D.LinearGradientMode.Vertical)
            Else
                ' The menu bar goes on with its container's gradient.
                Dim w As Integer = If(ts.Parent Is Nothing, ts.Width, ts.Parent.Width)
                Gradient(e.Graphics, New Rectangle(-ts.Left, 0, w, ts.Height), BackgroundGradientColor1, BackgroundGradientColor2, Drawing2D.LinearGradientMode.Horizontal)
            End If
        End Sub

        Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
            If TypeOf e.ToolStrip Is ToolStripDropDown Then MyBase.OnRenderToolStripBorder(e)
        End Sub
    End Class

    ' A strip along one side of the form that holds bars, one row for each DockLine.
    Public Class ToolBarContainer
        Inherits Control
        Private _manager As SandBarManager

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Manager() As SandBarManager
            Get
                Return _manager
            End Get
            Set(ByVal value As SandBarManager)
                _manager = value
                ApplyRenderer()
            End Set
        End Property

        Friend Sub ApplyRenderer()
            If _manager Is Nothing OrElse _manager.Renderer Is Nothing Then Return
            For Each c As Control In Controls
                If TypeOf c Is ToolStrip Then CType(c, ToolStrip).Renderer = _manager.Renderer
            Next
            Invalidate(True)
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ApplyRenderer()
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim lines As New SortedDictionary(Of Integer, List(Of Control))
            For Each c As Control In Controls
                Dim bar As IBar = TryCast(c, IBar)
                If bar IsNot Nothing AndAlso bar.Shown Then
                    If Not lines.ContainsKey(bar.DockLine) Then lines(bar.DockLine) = New List(Of Control)
                    lines(bar.DockLine).Add(c)
                End If
            Next
            Dim y As Integer = 0
            Dim widest As Integer = 0
            For Each row As List(Of Control) In lines.Values
                Dim x As Integer = 2
                Dim h As Integer = 0
                For Each c As Control In row
                    Dim ps As Size = BarSize(CType(c, ToolStrip))
                    Dim w As Integer = ps.Width
                    If CType(c, ToolStrip).Stretch Then w = Math.Max(w, Width - x - 2)
                    c.SetBounds(x, y, w, ps.Height)
                    x += w
                    h = Math.Max(h, ps.Height)
                Next
                widest = Math.Max(widest, x)
                y += h
            Next
            If Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom Then
                If Height <> y Then Height = y
            ElseIf Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                If Width <> widest AndAlso (widest > 2 OrElse Width <> 0) Then Width = If(widest > 2, widest, 0)
            End If
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            If _manager Is Nothing OrElse _manager.Renderer Is Nothing Then
                MyBase.OnPaintBackground(e)
            Else
                WhidbeyRenderer.Gradient(e.Graphics, ClientRectangle, _manager.Renderer.BackgroundGradientColor1, _manager.Renderer.BackgroundGradientColor2, Drawing2D.LinearGradientMode.Horizontal)
            End If
        End Sub
    End Class

    Public Class SandBarManager
        Inherits System.ComponentModel.Component
        Private _renderer As WhidbeyRenderer

        Public Property OwnerForm As Form
        Public Property TopContainer As ToolBarContainer
        Public Property BottomContainer As ToolBarContainer
        Public Property LeftContainer As ToolBarContainer
        Public Property RightContainer As ToolBarContainer

        Public Property Renderer() As WhidbeyRenderer
            Get
                Return _renderer
            End Get
            Set(ByVal value As WhidbeyRenderer)
                _renderer = value
                For Each c As ToolBarContainer In Containers()
                    c.ApplyRenderer()
                Next
            End Set
        End Property

        Private Function Containers() As ToolBarContainer()
            Dim list As New List(Of ToolBarContainer)
            For Each c As ToolBarContainer In New ToolBarContainer() {TopContainer, BottomContainer, LeftContainer, RightContainer}
                If c IsNot Nothing Then list.Add(c)
            Next
            Return list.ToArray()
        End Function

        Public Function GetLayout() As String
            Return GetLayout(False)
        End Function

        ' One element: <sandbar><bar guid=".." container="Top" line="1" visible="True" />...</sandbar>.
        ' The flag is taken for the callers; the layout is the same either way.
        Public Function GetLayout(ByVal full As Boolean) As String
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("sandbar")
            doc.AppendChild(root)
            For Each c As ToolBarContainer In Containers()
                For Each ctl As Control In c.Controls
                    Dim bar As IBar = TryCast(ctl, IBar)
                    If bar IsNot Nothing Then
                        Dim el As XmlElement = doc.CreateElement("bar")
                        el.SetAttribute("guid", bar.Guid.ToString())
                        el.SetAttribute("container", c.Dock.ToString())
                        el.SetAttribute("line", bar.DockLine.ToString())
                        el.SetAttribute("visible", bar.Shown.ToString())
                        root.AppendChild(el)
                    End If
                Next
            Next
            Return root.OuterXml
        End Function

        ' Takes what GetLayout returned: each bar goes to its container, line and visibility.
        Public Sub SetLayout(ByVal layout As String)
            Dim doc As New XmlDocument()
            doc.LoadXml(layout)
            Dim all As New List(Of Control)
            For Each c As ToolBarContainer In Containers()
                For Each ctl As Control In c.Controls
                    If TypeOf ctl Is IBar Then all.Add(ctl)
                Next
            Next
            For Each el As XmlElement In doc.DocumentElement.SelectNodes("bar")
                For Each ctl As Control In all
                    Dim bar As IBar = CType(ctl, IBar)
                    If bar.Guid.ToString() = el.GetAttribute("guid") Then
                        For Each c As ToolBarContainer In Containers()
                            If c.Dock.ToString() = el.GetAttribute("container") AndAlso ctl.Parent IsNot c Then c.Controls.Add(ctl)
                        Next
                        bar.DockLine = Integer.Parse(el.GetAttribute("line"))
                        ctl.Visible = Boolean.Parse(el.GetAttribute("visible"))
                    End If
                Next
            Next
            For Each c As ToolBarContainer In Containers()
                c.PerformLayout()
            Next
        End Sub
    End Class

End Namespace
