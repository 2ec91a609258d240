''' <summary>
''' A Windows Forms editor for a context-menu definition stored as XML. It loads the XML into a
''' TreeView, where the user can add, remove, reorder and edit menus, items and separators, and then
''' writes the tree back out as XML. Each TreeNode's Tag holds a MenuNode subclass that carries the
''' data, and the node's text mirrors that object's header or name. Selecting a node copies its
''' fields into the edit boxes; edits are copied back by UpdateItem before another selection, on
''' Enter, and on Save. Adding a node takes two steps: a button or context entry first records
''' _parentForNode and _indexForNode, and then a menu-entry handler builds the node and InsertNode
''' places it.
''' </summary>
Public Class cmenu
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region "MenuTree structure, designed to mimic xml file"
    ''' <summary>
    ''' Data held in each TreeNode's Tag; the code branches on which of the three subclasses is
    ''' present.
    ''' </summary>
    Private MustInherit Class MenuNode
    End Class
    ''' <summary>
    ''' A submenu. Its children are kept as the child nodes of its TreeNode, and Header comes from a
    ''' "header" child element.
    ''' </summary>
    Private Class MenuMenuNode
        Inherits MenuNode
        Public Header As String
        Public Items() As MenuNode
    End Class
    ''' <summary>
    ''' Name maps to the element's inner text, Action and OnActivate to plain attributes, and Href
    ''' to xlink:href. Empty values are left out when writing.
    ''' </summary>
    Private Class MenuItemNode
        Inherits MenuNode
        Public Name As String
        Public Action As String
        Public OnActivate As String
        Public Href As String
    End Class
    Private Class MenuSeparatorNode
        Inherits MenuNode
    End Class
    ''' <summary>
    ''' Display text for separator nodes: eight copies of one character.
    ''' </summary>
    Private Shared sepTitle As String = New String(ChrW(2014), 8)

#End Region

    ''' <summary>
    ''' Where InsertNode puts the next new node. An _indexForNode of -1 means append as the last
    ''' child, and any other value is an insert position.
    ''' </summary>
    Private _parentForNode As TreeNode
    Private _indexForNode As Integer
    ''' <summary>
    ''' True when the edit boxes hold changes not yet copied into _EditingNode's Tag. This differs
    ''' from fileModified, which tracks whether the file needs saving.
    ''' </summary>
    Private _modified As Boolean = False
    Private _EditingNode As TreeNode = Nothing
    ''' <summary>
    ''' Set while code fills the edit boxes, so the change handlers neither flag edits nor clear the
    ''' other fields.
    ''' </summary>
    Private _changingField As Boolean = False
#Region "Load, Save, and User Actions"
    ''' <summary>
    ''' Passing Nothing gives a fresh single-node tree whose root menu is titled "Custom Menu".
    ''' Either way the tree is replaced and the root is expanded.
    ''' </summary>
    Private Sub BuildTree(ByVal d As Xml.XmlDocument)
        TreeView1.Nodes.Clear()
        Dim rootNode As TreeNode
        If d Is Nothing Then
            Dim Root As New MenuMenuNode
            Root.Header = "Custom Menu"
            rootNode = New TreeNode
            rootNode.Text = Root.Header
            rootNode.Tag = Root
        Else
            rootNode = BuildRecursive(d.DocumentElement, Nothing)
        End If
        TreeView1.Nodes.Add(rootNode)
        rootNode.Expand()
        UpdateButtonState()
    End Sub

    ''' <summary>
    ''' Turns one XML element into a TreeNode. A "menu" element recurses over its child elements and
    ''' passes itself as prevMenu, so that a "header" child can set its title. For example,
    ''' &lt;menu&gt;&lt;header&gt;File&lt;/header&gt;&lt;item
    ''' action="print"&gt;Print&lt;/item&gt;&lt;separator/&gt;&lt;/menu&gt; yields a node "File"
    ''' with children "Print" and a separator. A "header" element, or any unknown element name,
    ''' returns Nothing and is not added to the tree.
    ''' </summary>
    Private Function BuildRecursive(ByVal n As Xml.XmlElement, ByVal prevMenu As MenuMenuNode) As TreeNode
        Dim resultNode As TreeNode
        Select Case n.LocalName
            Case "menu"
                Dim Menu As New MenuMenuNode
                Dim MenuTreeNode As New TreeNode
                For Each i As Xml.XmlElement In n.SelectNodes("*")
                    Dim childNode As TreeNode = BuildRecursive(i, Menu)
                    If Not childNode Is Nothing Then MenuTreeNode.Nodes.Add(childNode)
                Next
                MenuTreeNode.ImageIndex = 1
                MenuTreeNode.SelectedImageIndex = 1
                ' Header is only known after the children loop has seen the "header" element, so
                ' the text is assigned here rather than before the loop.
                MenuTreeNode.Text = Menu.Header
                MenuTreeNode.Tag = Menu
                resultNode = MenuTreeNode
            Case "item"
                Dim Item As New MenuItemNode
                Item.Name = n.InnerText
                Item.OnActivate = n.GetAttribute("onactivate")
                Item.Action = n.GetAttribute("action")
                ' GetAttribute returns an empty string for a missing attribute, so absent values
                ' become "" rather than Nothing.
                Item.Href = n.GetAttribute("href", "http://www.w3.org/1999/xlink")

                Dim ItemTreeNode As New TreeNode
                ItemTreeNode.Text = Item.Name
                ItemTreeNode.ImageIndex = 0
                ItemTreeNode.SelectedImageIndex = 0
                ItemTreeNode.Tag = Item
                resultNode = ItemTreeNode
            Case "separator"
                Dim Sep As New MenuSeparatorNode
                Dim SepTreeNode As New TreeNode
                SepTreeNode.Text = sepTitle
                SepTreeNode.ImageIndex = 0
                SepTreeNode.SelectedImageIndex = 0
                SepTreeNode.Tag = Sep
                resultNode = SepTreeNode
            Case "header"
                ' Sets the enclosing menu's title; no tree node is produced for this element.
                prevMenu.Header = n.InnerText
        End Select
        Return resultNode
    End Function

    ''' <summary>
    ''' Clears and disables every field, then enables only those that apply to the selected node's
    ''' type. _changingField keeps this filling from counting as an edit. _modified is reset because
    ''' the boxes now match the data.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        _changingField = True
        txtText.Enabled = False
        txtText.Text = ""
        txtActivate.Enabled = False
        txtActivate.Text = ""
        txtAction.Enabled = False
        txtAction.SelectedIndex = -1
        txtXlink.Enabled = False
        txtXlink.Text = ""

        If e.Node.Tag Is Nothing = False AndAlso IsNothing(e.Node.Tag) = False Then
            Dim Menu As MenuNode = CType(e.Node.Tag, MenuNode)
            _EditingNode = e.Node
            If TypeOf (Menu) Is MenuMenuNode Then
                With CType(Menu, MenuMenuNode)
                    txtText.Enabled = True
                    txtText.Text = .Header
                End With
                lblDesc.Text = "This is a Menu node. It is a submenu for other items or menus."
            ElseIf TypeOf (Menu) Is MenuItemNode Then
                With CType(Menu, MenuItemNode)
                txtText.Enabled = True
                txtText.Text = .Name
                txtActivate.Enabled = True
                txtActivate.Text = .OnActivate
                txtAction.Enabled = True
                ' FindStringExact returns -1 when Action is not in the list, which leaves nothing
                ' selected.
                txtAction.SelectedIndex = txtAction.FindStringExact(.Action)
                txtXlink.Enabled = True
                txtXlink.Text = .Href
                End With
                lblDesc.Text = "This is an Item node.  It can contain actions such as zoom, print, or javascript functions."
            ElseIf TypeOf (Menu) Is MenuSeparatorNode Then
                lblDesc.Text = "This is a Separator line node. You cannot set any properties for it"
            Else
                lblDesc.Text = ""
            End If
        Else
            lblDesc.Text = ""
            _EditingNode = Nothing
        End If
        _changingField = False
        _modified = False
        UpdateButtonState()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Save()
    End Sub
    Private myFileName As String = ""
    ''' <summary>
    ''' On success, records the path and clears fileModified, because the tree now matches the file.
    ''' </summary>
    Private Function LoadFile(ByVal path As String) As Boolean
        Try
            Dim doc As New Xml.XmlDocument
            doc.Load(path)
            BuildTree(doc)
            myFileName = path
            fileModified = False
            Return True
        Catch ex As Exception
            ' On failure the tree is replaced by a blank menu with no file name, so Save asks
            ' where to write it.
            MessageBox.Show("This is not a valid context menu xml file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            myFileName = ""
            BuildTree(Nothing)
            Return False
        End Try
    End Function
    Private fileModified As Boolean = False
    ''' <summary>
    ''' UpdateItem runs first so that pending edits reach the Tag objects before they are
    ''' serialized. The root TreeNode is written recursively, and the root element gets the id
    ''' "myCustomMenu".
    ''' </summary>
    Private Function Save() As Boolean
        UpdateItem()
        Dim pathChosen As Boolean = False
        Dim d As New Xml.XmlDocument
        ' Holding Ctrl forces Save As even when a file name is known. pathChosen records that a new
        ' path was chosen, so the settings file is updated only in that case.
        If myFileName = "" OrElse ModifierKeys = Keys.Control Then
            ' Puts back the caption that the Ctrl KeyDown handler replaced with "Save As...".
            If ModifierKeys = Keys.Control Then Button1.Text = _oldSaveText
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                myFileName = SaveFileDialog1.FileName
                pathChosen = True
            Else
                Return False
            End If
        End If
        ' The root node holds a MenuMenuNode, so RecursiveWrite returns a "menu" element here.
        Dim e As Xml.XmlElement = CType(d.AppendChild(RecursiveWrite(TreeView1.Nodes(0), d)), Xml.XmlElement)
        e.SetAttribute("id", "myCustomMenu")
        d.Save(myFileName)
        fileModified = False
        If pathChosen Then
            Dim c As New config(configFileName)
            c.SetValue("ContextMenu", myFileName)
            c.Complete()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds a node as the last child of the selected node. ContextMenu2's entries then build the
    ''' node and call InsertNode.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If IsNothing(TreeView1.SelectedNode) = False Then
            _parentForNode = TreeView1.SelectedNode
            _indexForNode = -1
            ContextMenu2.Show(Me, Button3.Location)
        End If
    End Sub
    Private configFileName As String = ""
    ''' <summary>
    ''' Reopens the menu file named in config.xml next to the executable. If none is set or the file
    ''' is missing, it starts with a blank menu.
    ''' </summary>
    Private Sub cmenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        configFileName = System.IO.Path.Combine(Application.StartupPath, "config.xml")
        Dim c As New config(configFileName)
        Dim menuPath As String = c.GetValue("ContextMenu")
        c.Complete()
        If menuPath <> "" AndAlso System.IO.File.Exists(menuPath) Then
            LoadFile(menuPath)
        Else
            BuildTree(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Adds a sibling directly after the selected node, at its Index + 1 under the same parent.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If IsNothing(TreeView1.SelectedNode) = False Then
            _parentForNode = TreeView1.SelectedNode.Parent
            _indexForNode = TreeView1.SelectedNode.Index + 1
            ContextMenu2.Show(Me, Button4.Location)
        End If
    End Sub

    ''' <summary>
    ''' Writes each menu's "header" element first, then its children in tree order, matching the
    ''' layout BuildRecursive reads. A Tag of any other type returns Nothing.
    ''' </summary>
    Public Function RecursiveWrite(ByVal node As TreeNode, ByVal d As Xml.XmlDocument) As Xml.XmlElement
        Dim Menu As MenuNode = CType(node.Tag, MenuNode)
        If TypeOf (Menu) Is MenuMenuNode Then
            With CType(Menu, MenuMenuNode)
                Dim menuElem As Xml.XmlElement = d.CreateElement("menu")
                menuElem.AppendChild(d.CreateElement("header")).InnerText = .Header
                For Each n As TreeNode In node.Nodes
                    menuElem.AppendChild(RecursiveWrite(n, d))
                Next
                Return menuElem
            End With
        ElseIf TypeOf (Menu) Is MenuItemNode Then
            With CType(Menu, MenuItemNode)
                Dim itemElem As Xml.XmlElement = d.CreateElement("item")
                itemElem.InnerText = .Name
                If .OnActivate <> "" Then itemElem.SetAttribute("onactivate", .OnActivate)
                If .Href <> "" Then
                    ' The attribute is created with the xlink prefix in the XLink namespace, so
                    ' the namespaced GetAttribute in BuildRecursive finds it on reload.
                    Dim attr As Xml.XmlAttribute = d.CreateAttribute("xlink", "href", "http://www.w3.org/1999/xlink")
                    attr.Value = .Href
                    itemElem.SetAttributeNode(attr)
                End If
                If .Action <> "" Then itemElem.SetAttribute("action", .Action)
                Return itemElem
            End With
        ElseIf TypeOf (Menu) Is MenuSeparatorNode Then
            Return d.CreateElement("separator")
        End If
        Return Nothing
    End Function
    Private _oldSaveText As String = Nothing
    ''' <summary>
    ''' Stores the opened path in the config only when loading succeeds. On failure, LoadFile has
    ''' already reset to a blank menu.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        If EnsureItsSaved() = False Then Exit Sub
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            ' LoadFile() will build the tree on success
            If LoadFile(OpenFileDialog1.FileName) Then
                Dim c As New config(configFileName)
                c.SetValue("ContextMenu", myFileName)
                c.Complete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new blank menu. Clearing myFileName makes the next Save ask for a path.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If EnsureItsSaved() = False Then Exit Sub
        myFileName = ""
        BuildTree(Nothing)
    End Sub

    ''' <summary>
    ''' Selects the node under the pointer so the context menu acts on it. Clicking empty space
    ''' clears the selection, and the menu entries follow it.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        ' Right-clicking on empty space sets SelectedNode to Nothing, and UpdateButtonState then
        ' disables the actions that need a node.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            TreeView1.SelectedNode = TreeView1.GetNodeAt(New Point(e.X, e.Y))
            UpdateButtonState()
        End If
    End Sub

    Private Sub mniMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniMenu.Click
        Dim tnode As New TreeNode
        Dim Menu As New MenuMenuNode
        Menu.Header = "New menu"
        tnode.Text = Menu.Header
        tnode.ImageIndex = 1
        tnode.SelectedImageIndex = 1
        tnode.Tag = Menu
        InsertNode(tnode)
    End Sub

    Private Sub mniItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniItem.Click
        Dim tnode As New TreeNode
        Dim Item As New MenuItemNode
        Item.Name = "Untitled"
        tnode.ImageIndex = 0
        tnode.SelectedImageIndex = 0
        tnode.Text = Item.Name
        tnode.Tag = Item
        InsertNode(tnode)
    End Sub

    Private Sub mniSep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSep.Click
        Dim tnode As New TreeNode
        Dim Sep As New MenuSeparatorNode
        tnode.Text = sepTitle
        tnode.Tag = Sep
        InsertNode(tnode)
    End Sub

    ''' <summary>
    ''' Relies on _parentForNode and _indexForNode having been set by Button3, Button4 or
    ''' SetInfoForInsert. Selecting the new node raises BeforeSelect, which commits pending edits,
    ''' and then AfterSelect, which loads the new node into the fields.
    ''' </summary>
    Private Sub InsertNode(ByVal tnode As TreeNode)
        If _indexForNode < 0 Then
            _parentForNode.Nodes.Add(tnode)
        Else
            _parentForNode.Nodes.Insert(_indexForNode, tnode)
        End If
        tnode.EnsureVisible()
        TreeView1.SelectedNode = tnode
        fileModified = True
    End Sub

    ''' <summary>
    ''' The root has no Parent, so it can never be removed.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If IsNothing(TreeView1.SelectedNode) = False AndAlso TreeView1.SelectedNode.Parent Is Nothing = False Then
            TreeView1.SelectedNode.Remove()
            fileModified = True
        End If
    End Sub

    ''' <summary>
    ''' Button3 (add child) needs the root or a menu node. Button4 (add after) and Button7 (remove)
    ''' need a node with a parent. The context entries mirror these buttons. Move up needs Index
    ''' &gt; 0, and move down needs Index below the sibling count minus 1. For example, with three
    ''' siblings the last one is at Index 2, which equals 3 - 1, so move down is disabled.
    ''' </summary>
    Private Sub UpdateButtonState()

        Button3.Enabled = TreeView1.SelectedNode IsNot Nothing AndAlso (TreeView1.SelectedNode.Parent Is Nothing OrElse TypeOf TreeView1.SelectedNode.Tag Is MenuMenuNode)
        Button4.Enabled = TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode.Parent IsNot Nothing
        Button7.Enabled = TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode.Parent IsNot Nothing

        MenuItem13.Enabled = Button7.Enabled
        MenuItem1.Enabled = Button3.Enabled
        MenuItem5.Enabled = Button4.Enabled
        MenuItem9.Enabled = Button4.Enabled
        If TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode.Parent IsNot Nothing Then
            MenuItem15.Enabled = (TreeView1.SelectedNode.Index > 0)
            MenuItem16.Enabled = (TreeView1.SelectedNode.Index < (TreeView1.SelectedNode.Parent.GetNodeCount(False) - 1))
        Else
            MenuItem15.Enabled = False
            MenuItem16.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Copies the edit boxes back into _EditingNode's Tag and refreshes its tree text. It does
    ''' nothing when no edit was flagged. txtAction.Text is the selected entry's text, or empty when
    ''' none is selected.
    ''' </summary>
    Private Sub UpdateItem()
        If _modified = False Then Exit Sub
        Dim node As MenuNode = CType(_EditingNode.Tag, MenuNode)
        If TypeOf (node) Is MenuMenuNode Then
            With CType(node, MenuMenuNode)
                .Header = txtText.Text
            End With
            _EditingNode.Text = txtText.Text
        ElseIf TypeOf (node) Is MenuItemNode Then
            With CType(node, MenuItemNode)
                .Name = txtText.Text
                .Action = txtAction.Text
                .Href = txtXlink.Text
                .OnActivate = txtActivate.Text
            End With
            _EditingNode.Text = txtText.Text
        End If
        _modified = False
    End Sub

    ''' <summary>
    ''' Commits edits to the outgoing node before the selection moves and AfterSelect overwrites the
    ''' fields.
    ''' </summary>
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        UpdateItem()
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on. Choosing Yes returns Save's result, so cancelling
    ''' the save dialog also aborts the caller's action.
    ''' </summary>
    Private Function EnsureItsSaved() As Boolean
        If fileModified Then
            Dim ret As DialogResult = MessageBox.Show("Content menu was modified. Do you want to save it?", "Save", MessageBoxButtons.YesNoCancel)
            If ret = DialogResult.Yes Then
                Return Save()
            ElseIf ret = DialogResult.No Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Cancels closing when the user chooses Cancel, or when the save prompted on close does not
    ''' complete.
    ''' </summary>
    Private Sub cmenu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not EnsureItsSaved()
    End Sub

    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.TextChanged
        If _changingField Then Exit Sub
        _modified = True
        fileModified = True
    End Sub

    ''' <summary>
    ''' Action, href and onactivate are kept mutually exclusive: each of these three handlers clears
    ''' the other two. _changingField is raised around the clearing so the clears do not set off the
    ''' other handlers.
    ''' </summary>
    Private Sub txtAction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAction.SelectedIndexChanged
        If _changingField Then Exit Sub
        _changingField = True
        txtXlink.Text = ""
        txtActivate.Text = ""
        _changingField = False
        _modified = True
        fileModified = True
    End Sub

    Private Sub txtXlink_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXlink.TextChanged
        If _changingField Then Exit Sub
        _changingField = True
        txtActivate.Text = ""
        txtAction.SelectedIndex = -1
        _changingField = False
        _modified = True
        fileModified = True
    End Sub

    Private Sub txtActivate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtActivate.TextChanged
        If _changingField Then Exit Sub
        _changingField = True
        txtXlink.Text = ""
        txtAction.SelectedIndex = -1
        _changingField = False
        _modified = True
        fileModified = True
    End Sub

    ''' <summary>
    ''' Releasing Ctrl restores the Save caption that KeyDown stored.
    ''' </summary>
    Private Sub cmenu_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ControlKey Then
            Button1.Text = _oldSaveText
        End If
    End Sub

    ''' <summary>
    ''' Enter with no modifiers commits the field edits. Pressing Ctrl shows "Save As..." to signal
    ''' that Save will ask for a path, and the original caption is captured only once.
    ''' </summary>
    Private Sub cmenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers = Keys.None Then
            UpdateItem()
            e.Handled = True
        ElseIf e.KeyCode = Keys.ControlKey Then
            If _oldSaveText Is Nothing Then _oldSaveText = Button1.Text
            Button1.Text = "Save As..."
        End If
    End Sub

    ''' <summary>
    ''' Reads which parent menu the clicked entry belongs to. MenuItem1 appends as a child of the
    ''' selection, MenuItem5 inserts before it at its Index, and MenuItem9 inserts after it at Index
    ''' + 1.
    ''' </summary>
    Private Sub SetInfoForInsert(ByVal item As MenuItem)
        If item.Parent Is MenuItem1 Then
            _parentForNode = TreeView1.SelectedNode
            _indexForNode = -1
        ElseIf item.Parent Is MenuItem5 Then
            _parentForNode = TreeView1.SelectedNode.Parent
            _indexForNode = TreeView1.SelectedNode.Index
        ElseIf item.Parent Is MenuItem9 Then
            _parentForNode = TreeView1.SelectedNode.Parent
            _indexForNode = TreeView1.SelectedNode.Index + 1
        End If
    End Sub

    ''' <summary>
    ''' Shared by the menu entries under the three insert submenus. The target is set first, and
    ''' then the common builder runs.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click, MenuItem6.Click, MenuItem10.Click
        SetInfoForInsert(CType(sender, MenuItem))
        mniMenu_Click(sender, e)
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click, MenuItem7.Click, MenuItem11.Click
        SetInfoForInsert(CType(sender, MenuItem))
        mniItem_Click(sender, e)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem4.Click, MenuItem8.Click, MenuItem12.Click
        SetInfoForInsert(CType(sender, MenuItem))
        mniSep_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Enabled only when Index &gt; 0. For example, a node at index 2 is removed and reinserted at
    ''' 1, just ahead of its former previous sibling.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Dim node As TreeNode = TreeView1.SelectedNode
        Dim idx As Integer = node.Index
        Dim parentNode As TreeNode = node.Parent
        parentNode.Nodes.RemoveAt(idx)
        parentNode.Nodes.Insert(idx - 1, node)
        TreeView1.SelectedNode = node
        node.EnsureVisible()
        fileModified = True
    End Sub

    ''' <summary>
    ''' After RemoveAt, the list is one shorter, so inserting at idx + 1 lands after the former next
    ''' sibling. For example, with A, B, C and B at index 1, removing gives A, C, and inserting at 2
    ''' gives A, C, B.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Dim node As TreeNode = TreeView1.SelectedNode
        Dim idx As Integer = node.Index
        Dim parentNode As TreeNode = node.Parent
        parentNode.Nodes.RemoveAt(idx)
        parentNode.Nodes.Insert(idx + 1, node)
        TreeView1.SelectedNode = node
        node.EnsureVisible()
        fileModified = True
    End Sub

    ''' <summary>
    ''' The context-menu Remove entry uses the same root check and marking as the button.
    ''' </summary>
    Private Sub MenuItem13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Button7_Click(sender, e)
    End Sub
#End Region

End Class
