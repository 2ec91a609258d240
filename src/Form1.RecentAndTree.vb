' Keeps two recent lists and a two-branch workspace tree in step with each other. The lists are
' CGM files in labels f1 to f5, and batch workspaces in labels b1 to b5 and menu items
' mnubutrecent1 to mnubutrecent5; both are stored in config.xml beside the executable. Under the
' root Nodes(0), the tree holds CGM inputs under Nodes(0).Nodes(0), each tagged with a
' ListDisplay, and SVG outputs under Nodes(0).Nodes(1), each tagged with a plain path string.
' Double-clicking a node opens or reactivates a previewtab in DocumentContainer1, matched by its
' Tag. The menu and toolbar handlers save the tree through BatchWorkspace, close tabs and start
' conversions.
Imports System.Xml
Imports System.Xml.Xsl
Imports TD.SandBar
Imports TD.SandDock
Imports System.IO
Imports System.Web.Services.Protocols

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Recent Menu Population"

    ''' <summary>
    ''' Each label's Tag holds the full stored path and its Text holds only the file name, so a tag
    ''' of /data/maps/site.cgm shows as site.cgm.
    ''' </summary>
    Private Sub PopulateRecentFile()
        Dim pathsettings As New config(Path.Combine(Application.StartupPath, "config.xml"))
        Me.f1.Tag = pathsettings.GetValue("f1")
        Me.f2.Tag = pathsettings.GetValue("f2")
        Me.f3.Tag = pathsettings.GetValue("f3")
        Me.f4.Tag = pathsettings.GetValue("f4")
        Me.f5.Tag = pathsettings.GetValue("f5")
        ' Every config instance in this file is finished with Complete once its reads or writes
        ' are done.
        pathsettings.Complete()
        Me.f1.Text = Path.GetFileName(Me.f1.Tag)
        Me.f2.Text = Path.GetFileName(Me.f2.Tag)
        Me.f3.Text = Path.GetFileName(Me.f3.Tag)
        Me.f4.Text = Path.GetFileName(Me.f4.Tag)
        Me.f5.Text = Path.GetFileName(Me.f5.Tag)
    End Sub

    ''' <summary>
    ''' Shared by all five batch labels, whose Tag is a workspace path. The entry is moved to the
    ''' top even when LoadBatch returns False; only the window title differs. The labels are then
    ''' rebuilt through PopulateRecentBatch.
    ''' </summary>
    Private Sub b1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles b5.LinkClicked, b4.LinkClicked, b3.LinkClicked, b2.LinkClicked, b1.LinkClicked
        If System.IO.File.Exists(sender.tag) = True Then
            If BatchWorkspace.LoadBatch(Me.TreeView1, sender.tag) Then
                Me.Text = "Quick.SVG 2005  - " + Path.GetFileNameWithoutExtension(sender.tag)
            Else
                Me.Text = "Quick.SVG 2005 "
            End If
            Me.RecentBatchAtTop(sender.tag)
        Else
            removeprjrecent(sender)
        End If
        GC.Collect()
        Me.PopulateRecentBatch()
    End Sub

    ''' <summary>
    ''' Shared by the batch labels and the batch menu items, so sender may be either kind. After the
    ''' sender is blanked, each step checks slot n after the step before has run, so one gap ripples
    ''' down. Removing b2 moves b3 into b2, then b4 into b3, then b5 into b4, and leaves b5 empty.
    ''' </summary>
    Private Sub removeprjrecent(ByVal sender As Object)
        If MessageBox.Show("File " & sender.tag & " does not exist." & vbCrLf & "would you like to remove the link?", "File - Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
            Dim pathsettings As New config(Path.Combine(Application.StartupPath, "config.xml"))
            sender.tag = ""
            sender.text = ""
            ' A blank menu item counts as a gap too, so clearing mnubutrecent1 pulls b2's entry
            ' into b1 even though b1 still had text.
            If (Me.b1.Text = "" OrElse Me.mnubutrecent1.Text = "") Then
                Me.b1.Text = Me.b2.Text
                Me.b1.Tag = Me.b2.Tag
                Me.b2.Text = ""
                Me.b2.Tag = ""
                ' Keys b1 to b4 are written only when their step ran; b5 is always written after
                ' the cascade.
                pathsettings.SetValue("b1", Me.b1.Tag)
            End If
            If (Me.b2.Text = "" OrElse Me.mnubutrecent2.Text = "") Then
                Me.b2.Text = Me.b3.Text
                Me.b2.Tag = Me.b3.Tag
                Me.b3.Text = ""
                Me.b3.Tag = ""
                pathsettings.SetValue("b2", Me.b2.Tag)
            End If
            If (Me.b3.Text = "" OrElse Me.mnubutrecent3.Text = "") Then
                Me.b3.Text = Me.b4.Text
                Me.b3.Tag = Me.b4.Tag
                Me.b4.Text = ""
                Me.b4.Tag = ""
                pathsettings.SetValue("b3", Me.b3.Tag)
            End If
            If (Me.b4.Text = "" OrElse Me.mnubutrecent4.Text = "") Then
                Me.b4.Text = Me.b5.Text
                Me.b4.Tag = Me.b5.Tag
                Me.b5.Text = ""
                Me.b5.Tag = ""
                pathsettings.SetValue("b4", Me.b4.Tag)
            End If
            pathsettings.SetValue("b5", Me.b5.Tag)
            pathsettings.Complete()
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the label handler, except that the menu list is rebuilt through
    ''' PopulateRecentBatchMenu before collecting.
    ''' </summary>
    Private Sub mnubutrecent1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnubutrecent1.Activate, mnubutrecent2.Activate, mnubutrecent3.Activate, mnubutrecent4.Activate, mnubutrecent5.Activate
        If System.IO.File.Exists(sender.tag) = True Then
            If BatchWorkspace.LoadBatch(Me.TreeView1, sender.tag) Then
                Me.Text = "Quick.SVG 2005  - " + Path.GetFileNameWithoutExtension(sender.tag)
            Else
                Me.Text = "Quick.SVG 2005 "
            End If
            Me.RecentBatchAtTop(sender.tag)
        Else
            removeprjrecent(sender)
        End If
        PopulateRecentBatchMenu()
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Adds a recent CGM file to the CGM branch of the tree, or offers to drop its link when the
    ''' file is gone.
    ''' </summary>
    Private Sub f1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles f5.LinkClicked, f4.LinkClicked, f3.LinkClicked, f2.LinkClicked, f1.LinkClicked
        ' newfile stays True unless some CGM node's mypath equals the tag exactly, so another
        ' casing or a relative form of the same path counts as new.
        Dim newfile As Boolean = True
        If System.IO.File.Exists(sender.tag) = True Then
            ' tn.Tag.mypath is resolved late-bound, so every child of the CGM branch has to carry
            ' an object with a mypath member.
            For Each tn As TreeNode In Me.TreeView1.Nodes(0).Nodes(0).Nodes
                If tn.Tag.mypath = sender.tag Then
                    newfile = False
                End If
            Next
            If newfile = True Then
                Dim myfile As New System.IO.FileInfo(sender.tag)
                Dim item As New ListDisplay
                Dim thisnode As TreeNode
                With item
                    .mypath = sender.tag
                    .myfilename = myfile.Name
                    ' The output goes beside the input with the extension swapped, so
                    ' /data/plan.cgm gives /data/plan.svg.
                    .outputpath = Path.ChangeExtension(myfile.FullName, ".svg")
                End With

                thisnode = New TreeNode(myfile.Name)
                thisnode.Tag = item
                ' Image 7 is the same icon that dropped CGM files get.
                thisnode.ImageIndex = 7
                thisnode.SelectedImageIndex = 7
                Me.TreeView1.Nodes(0).Nodes(0).Nodes.Add(thisnode)
                ' Only a newly added file is moved to the top; clicking a file that is already in
                ' the tree leaves the recent order alone.
                Me.RecentFileAtTop(myfile.FullName)
            End If
        Else
            If MessageBox.Show("File " & sender.tag & " does not exist." & vbCrLf & "would you like to remove the link?", _
                "File - Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                sender.tag = ""
                sender.text = ""
                ' Same cascading compaction as removeprjrecent, but it tests only the label texts.
                ' All five keys are then rewritten together.
                If f1.Text = "" Then
                    Me.f1.Text = Me.f2.Text
                    Me.f1.Tag = Me.f2.Tag
                    Me.f2.Text = ""
                    Me.f2.Tag = ""
                End If
                If f2.Text = "" Then
                    Me.f2.Text = Me.f3.Text
                    Me.f2.Tag = Me.f3.Tag
                    Me.f3.Text = ""
                    Me.f3.Tag = ""
                End If
                If f3.Text = "" Then
                    Me.f3.Text = Me.f4.Text
                    Me.f3.Tag = Me.f4.Tag
                    Me.f4.Text = ""
                    Me.f4.Tag = ""
                End If
                If f4.Text = "" Then
                    Me.f4.Text = Me.f5.Text
                    Me.f4.Tag = Me.f5.Tag
                    Me.f5.Text = ""
                    Me.f5.Tag = ""
                End If
                Me.f5.Text = ""
                Me.f5.Tag = ""
                Dim pathsettings1 As New config(Path.Combine(Application.StartupPath, "config.xml"))
                pathsettings1.SetValue("f1", Me.f1.Tag)
                pathsettings1.SetValue("f2", Me.f2.Tag)
                pathsettings1.SetValue("f3", Me.f3.Tag)
                pathsettings1.SetValue("f4", Me.f4.Tag)
                pathsettings1.SetValue("f5", Me.f5.Tag)
                pathsettings1.Complete()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' DockControl1 and DockControl2 are fixed documents and never closed here; with nothing
    ''' active, nothing happens.
    ''' </summary>
    Private Sub Close_Tab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItem7.Activate
        If DocumentContainer1.ActiveDocument Is Me.DockControl1 OrElse DocumentContainer1.ActiveDocument Is Me.DockControl2 Then
        ElseIf DocumentContainer1.ActiveDocument Is Nothing Then
        Else
            DocumentContainer1.RemoveDocument(DocumentContainer1.ActiveDocument)
        End If
    End Sub

    ''' <summary>
    ''' Both combos pass the control itself, not sender, to the same autocomplete helper.
    ''' </summary>
    Private Sub memcombo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles memcombo.KeyUp
        autocomplete.AutoCompleteCombo_KeyUp(Me.memcombo, e)
    End Sub

    Private Sub timeoutcombo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles timeoutcombo.KeyUp
        autocomplete.AutoCompleteCombo_KeyUp(Me.timeoutcombo, e)
    End Sub

    ''' <summary>
    ''' Ignores which button was pressed; every click opens the CGM load dialog.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Me.LoadCGMDialog()
    End Sub

    Private Sub smenConvertSVG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smenConvertSVG.Click
        BatchConvert()
    End Sub

#Region "Treeview Update"

    Private Sub TreeView1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        ' FileDrop data is an array of full paths, one per dropped item.
        Dim filenames() As String = e.Data.GetData(DataFormats.FileDrop)
        For Each fname As String In filenames
            Dim myfile As New System.IO.FileInfo(fname)
            ' The extension is lowercased before comparing, so .CGM and .Cgm4 are accepted; any
            ' other file is skipped without a message.
            If myfile.Extension.ToLower = ".cgm" OrElse myfile.Extension.ToLower = ".cgm4" Then
                Dim item As New ListDisplay
                Dim thisnode As TreeNode
                With item
                    .mypath = fname
                    .myfilename = myfile.Name
                    .outputpath = Path.ChangeExtension(myfile.FullName, ".svg")
                End With

                thisnode = New TreeNode(myfile.Name)
                thisnode.Tag = item
                thisnode.ImageIndex = 7
                thisnode.SelectedImageIndex = 7
                ' Unlike f1_LinkClicked, there is no duplicate check and no recent-list update, so
                ' dropping the same file twice adds two nodes.
                Me.TreeView1.Nodes(0).Nodes(0).Nodes.Add(thisnode)
            End If
        Next
    End Sub

    Private Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        ' Only file drops get an effect; other data keeps the default None effect, so the drop is
        ' refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub MenuItem8_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click

    End Sub

    ''' <summary>
    ''' The whole handler sits inside one Try, so any exception, including the
    ''' NullReferenceException from having no selected node, ends in the CGM viewer message.
    ''' </summary>
    Private Sub TreeView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        Try
            ' SVG nodes carry a path string as their Tag, so it is passed straight to the Path and
            ' File calls; CGM nodes carry a ListDisplay and use .mypath instead.
            If TreeView1.SelectedNode.Parent Is TreeView1.Nodes(0).Nodes(1) Then
                'Preview Files
                Dim viewname As String = IO.Path.GetFileNameWithoutExtension(TreeView1.SelectedNode.Tag)
                ' exist is an Integer, so True is stored as -1. Not -1 is 0, which tests False, and
                ' Not 0 is -1, which tests True, so the If Not exist below behaves like a Boolean test.
                Dim exist As Integer = 0
                For Each dd As DockControl In Me.DocumentContainer1.Documents
                    If dd.Tag = TreeView1.SelectedNode.Tag Then
                        exist = True
                    End If
                Next
                If Not exist Then
                    Dim tdc As New previewtab
                    tdc.Text = viewname
                    tdc.Tag = TreeView1.SelectedNode.Tag
                    ' The tab is added, shown and activated, and pending messages are processed,
                    ' before its content is loaded, so it is on screen when LoadSVG runs.
                    DocumentContainer1.AddDocument(tdc)
                    tdc.TabImage = PicSVG.Image
                    tdc.Show()
                    DocumentContainer1.ActiveDocument = tdc
                    Application.DoEvents()
                    ' The SVG tab has already been added at this point. If the file is missing,
                    ' the tab goes again with the tree node.
                    If IO.File.Exists(TreeView1.SelectedNode.Tag) Then
                        tdc.LoadSVG(TreeView1.SelectedNode.Tag)
                    Else
                        MessageBox.Show("Unable to find " & TreeView1.SelectedNode.Tag & " Please reconvert and try again", "Error - File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        DocumentContainer1.RemoveDocument(tdc)
                        TreeView1.SelectedNode.Remove()
                        ' No node is selected now, so the CGM branch below is not tried.
                        Exit Sub
                    End If
                Else
                    ' If several tabs share the tag, the last one enumerated ends up active.
                    For Each dd As DockControl In Me.DocumentContainer1.Documents
                        If dd.Tag = TreeView1.SelectedNode.Tag Then
                            DocumentContainer1.ActiveDocument = dd
                        End If
                    Next
                End If
            End If
            ' Tested after the SVG branch, but an SVG node's parent is never the CGM branch, so at
            ' most one branch acts.
            If TreeView1.SelectedNode.Parent Is TreeView1.Nodes(0).Nodes(0) Then
                'View CGM
                Dim viewname As String = IO.Path.GetFileNameWithoutExtension(TreeView1.SelectedNode.Tag.myfilename)
                Dim exist As Boolean = False
                For Each dd As DockControl In Me.DocumentContainer1.Documents
                    ' CGM tabs are matched by the file's full path (mypath), so a same-named file
                    ' from another folder gets a tab of its own.
                    If dd.Tag = TreeView1.SelectedNode.Tag.mypath Then
                        exist = True
                    End If
                Next
                If exist = False Then
                    ' Unlike the SVG branch, existence is checked before any tab is created, so a
                    ' missing CGM leaves no tab behind and only its node is removed.
                    If IO.File.Exists(TreeView1.SelectedNode.Tag.mypath) = True Then
                        Dim tdc As New previewtab
                        tdc.Text = viewname
                        tdc.Tag = TreeView1.SelectedNode.Tag.mypath
                        DocumentContainer1.AddDocument(tdc)
                        tdc.TabImage = Me.PicCGM.Image
                        tdc.Show()
                        DocumentContainer1.ActiveDocument = tdc
                        Application.DoEvents()
                        ' The CGM is opened by navigating the tab's myview to the file path, not
                        ' by parsing it here.
                        tdc.myview.Navigate(TreeView1.SelectedNode.Tag.mypath)
                    Else
                        MessageBox.Show("Unable to open file. Please reload and try again", "Error - File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        TreeView1.SelectedNode.Remove()
                    End If
                Else
                    For Each dd As DockControl In Me.DocumentContainer1.Documents
                        If dd.Tag = TreeView1.SelectedNode.Tag.mypath Then
                            DocumentContainer1.ActiveDocument = dd
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox("It appears you do not have a CGM viewer installed.")
            Diagnostics.Trace.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches on tab Text, which is a file name without extension, so same-named files from
    ''' different folders give the same text and the first one found is returned; Nothing means no
    ''' match.
    ''' </summary>
    Private Function getdockcontrol(ByVal val As String) As DockControl
        For Each dc As DockControl In Me.DocumentContainer1.Documents()
            If dc.Text = val Then
                Return dc
            End If
        Next
        Return Nothing
    End Function

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Activate
        ' The root and its two branch nodes are protected because other handlers index
        ' Nodes(0).Nodes(0) and Nodes(0).Nodes(1) directly.
        If Not IsNothing(Me.TreeView1.SelectedNode) _
        AndAlso Me.TreeView1.SelectedNode IsNot Me.TreeView1.Nodes(0) _
        AndAlso Me.TreeView1.SelectedNode IsNot Me.TreeView1.Nodes(0).Nodes(0) _
        AndAlso Me.TreeView1.SelectedNode IsNot Me.TreeView1.Nodes(0).Nodes(1) _
        Then
            ' Mono's Nodes.Remove only removes a node of that same collection (the root's).
            Me.TreeView1.SelectedNode.Remove()
        End If
    End Sub

#End Region

    Private Sub Close_All_Tabs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItem9.Activate
        ' Tabs are gathered first so that the Documents collection is not changed while it is
        ' being enumerated.
        Dim removal As New ArrayList
        For Each dc As DockControl In Me.DocumentContainer1.Documents()
            If dc IsNot DockControl2 AndAlso dc IsNot DockControl1 Then
                removal.Add(dc)
            End If
        Next
        For Each dc As DockControl In removal
            Me.DocumentContainer1.RemoveDocument(dc)
            ' The tab image is cleared before Dispose so that the closed tab no longer holds the
            ' shared icon.
            dc.TabImage = Nothing
            dc.Dispose()
        Next
        ' DockControl1 is made visible again after the others are gone.
        DockControl1.Visible = True
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' xdg-open hands the link to the desktop's default handler; the added quotes keep it as
        ' one argument.
        Process.Start("xdg-open", """" & VERSIONLINK & """")
    End Sub

    Private Sub TabControl1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Activate
        Dim myform As New DCH()
        myform.ShowDialog()
    End Sub

    ''' <summary>
    ''' Save As: saves, moves the path to the top of the recent list, remembers it as the current
    ''' batch, then retitles the window.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Activate
        If Me.SFDB.ShowDialog = DialogResult.OK Then
            BatchWorkspace.SaveBatch(Me.TreeView1, Me.SFDB.FileName())
            Me.RecentBatchAtTop(Me.SFDB.FileName())
            BatchWorkspace.CurrentBatch = Me.SFDB.FileName()
            Me.Text = "Quick.SVG 2005 - " + Path.GetFileNameWithoutExtension(SFDB.FileName())
            StatusBar1.Panels(1).Text = "Workspace Saved"
        End If
    End Sub

    ''' <summary>
    ''' Any exception from SingleConvert is shown to the user and traced instead of escaping the
    ''' menu event.
    ''' </summary>
    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Activate
        Try
            Me.StatusBar1.Panels(1).Text = "Processing"
            SingleConvert()
        Catch ex As Exception
            MessageBox.Show("There was an error during the conversion, If the error continues, please contact Telvetia", "Error - Conversion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Diagnostics.Trace.WriteLine(ex)
        End Try

    End Sub

    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Activate
        Dim activ As New activate()
        activ.ShowDialog()
        ' A non-empty activate._sign after the dialog closes is taken as success. The menu item is
        ' then hidden so activation cannot be repeated. Without it, the program ends here, back in
        ' the main loop.
        If VBCGM.activate._sign <> "" Then
            MenuItem30.Visible = False
            QACTIVATED = True
        Else
            Application.Exit()
        End If
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Activate
        LoadCGMDialog()
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Activate
        LoadCGMFolderDialog()
    End Sub

    ''' <summary>
    ''' Save saves to the remembered batch path when there is one; otherwise it falls back to the
    ''' Save As dialog.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Activate, tbbprojectsave.Activate
        If BatchWorkspace.CurrentBatch <> "" Then
            BatchWorkspace.SaveBatch(Me.TreeView1, BatchWorkspace.CurrentBatch)
            Me.RecentBatchAtTop(BatchWorkspace.CurrentBatch)
            Me.StatusBar1.Panels(1).Text = "Workspace Saved"
        Else
            ' This fallback records the new path like Save As does but leaves the window title
            ' unchanged.
            If Me.SFDB.ShowDialog = DialogResult.OK Then
                BatchWorkspace.SaveBatch(Me.TreeView1, Me.SFDB.FileName())
                Me.RecentBatchAtTop(Me.SFDB.FileName())
                BatchWorkspace.CurrentBatch = Me.SFDB.FileName()
                Me.StatusBar1.Panels(1).Text = "Workspace Saved"
            End If
        End If
    End Sub

End Class
