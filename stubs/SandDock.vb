' Stands in for the SandDock UI library (docked tool windows and tabbed documents), which no
' package registry serves. Written from what this program calls: a container shows its
' DockControls as tabs, one at a time.
Imports System.Xml

Namespace TD.SandDock

    Public Enum DockingManager
        Standard
        Whidbey
    End Enum

    ' The designer describes a container's windows as a tree of layout systems; only the windows
    ' and the selected one are used.
    Public MustInherit Class LayoutSystemBase
        Friend MustOverride Sub Collect(ByVal list As List(Of DockControl), ByRef selected As DockControl)
    End Class

    Public Class SplitLayoutSystem
        Inherits LayoutSystemBase
        Private ReadOnly _children() As LayoutSystemBase

        Public Sub New(ByVal width As Integer, ByVal height As Integer)
            _children = New LayoutSystemBase() {}
        End Sub

        ''' <summary>
        ''' In this stub the width, height and orientation are ignored and a split only gathers its
        ''' children's windows, while the real SandDock layout systems use them to size and arrange
        ''' the split panes.
        ''' </summary>
        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal orientation As Orientation, ByVal children() As LayoutSystemBase)
            _children = children
        End Sub

        Friend Overrides Sub Collect(ByVal list As List(Of DockControl), ByRef selected As DockControl)
            For Each c As LayoutSystemBase In _children
                c.Collect(list, selected)
            Next
        End Sub
    End Class

    Public Class ControlLayoutSystem
        Inherits LayoutSystemBase
        Private ReadOnly _controls() As DockControl
        Private ReadOnly _selected As DockControl

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal controls() As DockControl, ByVal selected As DockControl)
            _controls = controls
            _selected = selected
        End Sub

        Friend Overrides Sub Collect(ByVal list As List(Of DockControl), ByRef selected As DockControl)
            list.AddRange(_controls)
            If selected Is Nothing Then selected = _selected
        End Sub
    End Class

    Public Class DocumentLayoutSystem
        Inherits ControlLayoutSystem

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal controls() As DockControl, ByVal selected As DockControl)
            MyBase.New(width, height, controls, selected)
        End Sub
    End Class

    ' A window shown as a tab of its DockContainer.
    Public Class DockControl
        Inherits ContainerControl
        Private _tabText As String
        Private _tabImage As Image

        Public Property Closable As Boolean = True
        Public Property Guid As Guid
        Public Property FloatingSize As Size

        Public Sub New()
            Dock = DockStyle.Fill
        End Sub

        Private ReadOnly Property Host() As DockContainer
            Get
                Return TryCast(Parent, DockContainer)
            End Get
        End Property

        ' The caption of the tab; the Text when none is set.
        Public Property TabText() As String
            Get
                If String.IsNullOrEmpty(_tabText) Then Return Text
                Return _tabText
            End Get
            Set(ByVal value As String)
                _tabText = value
                If Host IsNot Nothing Then Host.Invalidate()
            End Set
        End Property

        Public Property TabImage() As Image
            Get
                Return _tabImage
            End Get
            Set(ByVal value As Image)
                _tabImage = value
                If Host IsNot Nothing Then Host.Invalidate()
            End Set
        End Property

        ' Brings the tab forward.
        Public Sub Activate()
            If Host IsNot Nothing Then Host.SelectControl(Me)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Host IsNot Nothing Then Host.Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            If Host IsNot Nothing Then Host.Invalidate()
        End Sub

        ' A window made visible (Show, Visible = True) becomes the open tab.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible AndAlso Host IsNot Nothing AndAlso Host.Current IsNot Me Then Host.SelectControl(Me)
        End Sub
    End Class

    ' Shows its DockControls as tabs (at the bottom, when there are two or more) and the selected
    ' one above them. An empty container docked to a side collapses to nothing; its inner edge can
    ' be dragged to resize it.
    Public Class DockContainer
        Inherits Control
        Private Const TabHeight As Integer = 22
        Private Const Grip As Integer = 4
        Friend ReadOnly Tabs As New List(Of DockControl)
        Friend Current As DockControl
        Private _manager As SandDockManager
        Private _selecting As Boolean
        Private _openSize As Integer
        Private _dragFrom As Point = Point.Empty
        Private _dragSize As Size

        Public Property Guid As Guid
        Public Property DockingManager As DockingManager
        Public Shadows Property MinimumSize As Integer

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Manager() As SandDockManager
            Get
                Return _manager
            End Get
            Set(ByVal value As SandDockManager)
                _manager = value
                If value IsNot Nothing Then value.Register(Me)
            End Set
        End Property

        ' Sets the tab order and the selected tab.
        Public WriteOnly Property LayoutSystem() As LayoutSystemBase
            Set(ByVal value As LayoutSystemBase)
                Dim list As New List(Of DockControl)
                Dim selected As DockControl = Nothing
                value.Collect(list, selected)
                For Each dc As DockControl In list
                    If Not Controls.Contains(dc) Then Controls.Add(dc)
                    Tabs.Remove(dc)
                Next
                list.AddRange(Tabs)
                Tabs.Clear()
                Tabs.AddRange(list)
                If selected Is Nothing AndAlso Tabs.Count > 0 Then selected = Tabs(0)
                If selected IsNot Nothing Then SelectControl(selected)
                Invalidate()
            End Set
        End Property

        ' True while the container holds nothing to show.
        Public ReadOnly Property Collapsed() As Boolean
            Get
                Return Controls.Count = 0
            End Get
        End Property

        Protected Overridable ReadOnly Property TabsOnTop() As Boolean
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property ShowTabs() As Boolean
            Get
                Return Tabs.Count > If(TabsOnTop, 0, 1)
            End Get
        End Property

        Friend Sub SelectControl(ByVal dc As DockControl)
            If _selecting OrElse Not Tabs.Contains(dc) Then Return
            _selecting = True
            Try
                Current = dc
                ' The others are hidden first, so handlers of VisibleChanged see the final state.
                For Each t As DockControl In Tabs
                    If t IsNot dc Then t.Visible = False
                Next
                dc.Visible = True
            Finally
                _selecting = False
            End Try
            Invalidate()
        End Sub

        Friend Sub RemoveControl(ByVal dc As DockControl)
            If Controls.Contains(dc) Then Controls.Remove(dc)
            If dc.Closable Then dc.Dispose()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim dc As DockControl = TryCast(e.Control, DockControl)
            If dc IsNot Nothing AndAlso Not Tabs.Contains(dc) Then
                Tabs.Add(dc)
                If Current Is Nothing Then
                    SelectControl(dc)
                Else
                    _selecting = True
                    dc.Visible = False
                    _selecting = False
                End If
            End If
            If Controls.Count = 1 Then Reopen()
            UpdatePadding()
            Invalidate()
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            Dim dc As DockControl = TryCast(e.Control, DockControl)
            If dc IsNot Nothing AndAlso Tabs.Contains(dc) Then
                Dim i As Integer = Tabs.IndexOf(dc)
                Tabs.Remove(dc)
                If Current Is dc Then
                    Current = Nothing
                    If Tabs.Count > 0 Then SelectControl(Tabs(Math.Min(i, Tabs.Count - 1)))
                End If
            End If
            If Collapsed Then SetBoundsCore(Left, Top, Width, Height, BoundsSpecified.Size)
            UpdatePadding()
            Invalidate()
        End Sub

        Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
            MyBase.OnDockChanged(e)
            If Collapsed Then SetBoundsCore(Left, Top, Width, Height, BoundsSpecified.Size)
            UpdatePadding()
        End Sub

        ' A collapsed side container keeps the size asked of it for when it has content again.
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            If Collapsed Then
                If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                    If width > 0 Then _openSize = width
                    width = 0
                ElseIf Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom Then
                    If height > 0 Then _openSize = height
                    height = 0
                End If
            End If
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        Private Sub Reopen()
            If _openSize <= 0 Then Return
            If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                Width = _openSize
            ElseIf Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom Then
                Height = _openSize
            End If
        End Sub

        ' Room for the tabs and for the resize edge; the DockControls fill the rest.
        Private _insets As New Padding(0)

        Public Overrides ReadOnly Property DisplayRectangle() As Rectangle
            Get
                Dim r As Rectangle = ClientRectangle
                Return New Rectangle(r.Left + _insets.Left, r.Top + _insets.Top, Math.Max(0, r.Width - _insets.Horizontal), Math.Max(0, r.Height - _insets.Vertical))
            End Get
        End Property

        Private Sub UpdatePadding()
            Dim p As New Padding(0)
            If ShowTabs Then
                If TabsOnTop Then p.Top = TabHeight Else p.Bottom = TabHeight
            End If
            Select Case Dock
                Case DockStyle.Left
                    p.Right = Grip
                Case DockStyle.Right
                    p.Left = Grip
                Case DockStyle.Top
                    p.Bottom += Grip
                Case DockStyle.Bottom
                    p.Top += Grip
            End Select
            If _insets <> p Then
                _insets = p
                PerformLayout()
            End If
        End Sub

        Private Function InGrip(ByVal p As Point) As Boolean
            Select Case Dock
                Case DockStyle.Left
                    Return p.X >= Width - Grip
                Case DockStyle.Right
                    Return p.X < Grip
                Case DockStyle.Top
                    Return p.Y >= Height - Grip
                Case DockStyle.Bottom
                    Return p.Y < Grip
            End Select
            Return False
        End Function

        ' Each tab as wide as its caption; when they don't fit, the open one keeps its width and the
        ' others share the rest.
        Private Function TabRects() As List(Of Rectangle)
            Dim list As New List(Of Rectangle)
            If Not ShowTabs Then Return list
            Dim area As Rectangle = DisplayRectangle
            Dim y As Integer = If(TabsOnTop, area.Top - TabHeight, area.Bottom)
            Dim widths As New List(Of Integer)
            Dim total As Integer = 0
            For Each t As DockControl In Tabs
                Dim w As Integer = TextRenderer.MeasureText(t.TabText, t.Font).Width + 10
                If t.TabImage IsNot Nothing Then w += 20
                widths.Add(w)
                total += w
            Next
            Dim room As Integer = area.Width - 4
            If total > room Then
                Dim sel As Integer = If(Current Is Nothing OrElse Tabs.Count = 1, 0, Math.Min(widths(Tabs.IndexOf(Current)), room \ 2))
                Dim other As Integer = Math.Max(20, (room - sel) \ Math.Max(1, Tabs.Count - If(sel > 0, 1, 0)))
                For i As Integer = 0 To widths.Count - 1
                    widths(i) = If(sel > 0 AndAlso Tabs(i) Is Current, sel, Math.Min(widths(i), other))
                Next
            End If
            Dim x As Integer = area.Left + 2
            For Each w As Integer In widths
                list.Add(New Rectangle(x, y + 2, w, TabHeight - 4))
                x += w
            Next
            Return list
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(SystemColors.Control)
            Dim rects As List(Of Rectangle) = TabRects()
            For i As Integer = 0 To rects.Count - 1
                Dim t As DockControl = Tabs(i)
                Dim r As Rectangle = rects(i)
                If t Is Current Then
                    g.FillRectangle(SystemBrushes.Window, r)
                    g.DrawRectangle(SystemPens.ControlDark, r)
                ElseIf i > 0 AndAlso Tabs(i - 1) IsNot Current Then
                    g.DrawLine(SystemPens.ControlDark, r.Left, r.Top + 3, r.Left, r.Bottom - 3)
                End If
                Dim tx As Integer = r.Left + 4
                If t.TabImage IsNot Nothing Then
                    g.DrawImage(t.TabImage, New Rectangle(tx, r.Top + (r.Height - 16) \ 2, 16, 16))
                    tx += 20
                End If
                TextRenderer.DrawText(g, t.TabText, t.Font, New Rectangle(tx, r.Top, r.Right - tx - 2, r.Height), SystemColors.ControlText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso InGrip(e.Location) Then
                _dragFrom = MousePosition
                _dragSize = Size
                Return
            End If
            Dim rects As List(Of Rectangle) = TabRects()
            For i As Integer = 0 To rects.Count - 1
                If rects(i).Contains(e.Location) Then SelectControl(Tabs(i))
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragFrom.IsEmpty Then
                If InGrip(e.Location) Then
                    Cursor = If(Dock = DockStyle.Left OrElse Dock = DockStyle.Right, Cursors.VSplit, Cursors.HSplit)
                Else
                    Cursor = Cursors.Default
                End If
                Return
            End If
            Dim dx As Integer = MousePosition.X - _dragFrom.X
            Dim dy As Integer = MousePosition.Y - _dragFrom.Y
            Select Case Dock
                Case DockStyle.Left
                    Width = Math.Max(30, _dragSize.Width + dx)
                Case DockStyle.Right
                    Width = Math.Max(30, _dragSize.Width - dx)
                Case DockStyle.Top
                    Height = Math.Max(30, _dragSize.Height + dy)
                Case DockStyle.Bottom
                    Height = Math.Max(30, _dragSize.Height - dy)
            End Select
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            _dragFrom = Point.Empty
            MyBase.OnMouseUp(e)
        End Sub
    End Class

    ' The middle of the window: documents as tabs along the top.
    Public Class DocumentContainer
        Inherits DockContainer

        Public Sub New()
            Dock = DockStyle.Fill
        End Sub

        Protected Overrides ReadOnly Property TabsOnTop() As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property Documents() As DockControl()
            Get
                Return Tabs.ToArray()
            End Get
        End Property

        Public Property ActiveDocument() As DockControl
            Get
                Return Current
            End Get
            Set(ByVal value As DockControl)
                SelectControl(value)
            End Set
        End Property

        Public Sub AddDocument(ByVal dc As DockControl)
            Controls.Add(dc)
        End Sub

        ' The document's tab goes; a Closable document is disposed with it.
        Public Sub RemoveDocument(ByVal dc As DockControl)
            RemoveControl(dc)
        End Sub
    End Class

    Public Class SandDockManager
        Inherits System.ComponentModel.Component
        Private ReadOnly _containers As New List(Of DockContainer)

        Public Property DockingManager As DockingManager
        Public Property OwnerForm As Control

        Friend Sub Register(ByVal c As DockContainer)
            If Not _containers.Contains(c) Then _containers.Add(c)
        End Sub

        ' One element: <sanddock><container guid=".." width="190" height="477" selected="guid of
        ' the open DockControl" />...</sanddock>, for each container whose Manager this is.
        Public Function GetLayout() As String
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("sanddock")
            doc.AppendChild(root)
            For Each c As DockContainer In _containers
                Dim el As XmlElement = doc.CreateElement("container")
                el.SetAttribute("guid", c.Guid.ToString())
                el.SetAttribute("width", c.Width.ToString())
                el.SetAttribute("height", c.Height.ToString())
                el.SetAttribute("selected", If(c.Current Is Nothing, "", c.Current.Guid.ToString()))
                root.AppendChild(el)
            Next
            Return root.OuterXml
        End Function

        ' Takes what GetLayout returned: sizes the containers and opens their saved tabs.
        Public Sub SetLayout(ByVal layout As String)
            Dim doc As New XmlDocument()
            doc.LoadXml(layout)
            For Each el As XmlElement In doc.DocumentElement.SelectNodes("container")
                For Each c As DockContainer In _containers
                    If c.Guid.ToString() = el.GetAttribute("guid") Then
                        c.Size = New Size(Integer.Parse(el.GetAttribute("width")), Integer.Parse(el.GetAttribute("height")))
                        For Each t As DockControl In c.Tabs.ToArray()
                            If t.Guid.ToString() = el.GetAttribute("selected") Then c.SelectControl(t)
                        Next
                    End If
                Next
            Next
        End Sub
    End Class

End Namespace
