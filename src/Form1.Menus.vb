' Handles the main form's menu, toolbar, link-label and tree-view events for a conversion
' workspace. The tree's first root holds an input folder node (Nodes(0).Nodes(0)) and an output
' folder node (Nodes(0).Nodes(1)), and each file node's Tag holds its full path. Dialog handlers
' copy form fields into a dialog and copy them back only when its status is 1. Others write
' config.xml or layout.xml beside the executable, or hand a URL or file path to xdg-open. The two
' source-preview handlers keep one tab per file, keyed by the Tag "name(svgsource)", and show a
' "~tmp" .xml copy of the file whose path the tab keeps in lock.
Option Explicit On 

Imports System.Collections
Imports System.Threading
Imports System.IO
Imports System.Xml
Imports TD.SandDock
Imports System.ComponentModel
Imports TD.SandBar
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds a source path, a file name and an output path. ToString returns only the file name, so
    ''' a list control holding these values shows just the name.
    ''' </summary>
    Structure ListDisplay
        Dim mypath As String
        Dim myfilename As String
        Dim outputpath As String
        Public Overrides Function tostring() As String
            Return Me.myfilename
        End Function
    End Structure

    '*******************************************************************************
    ' Workspace Menu Items
    '*******************************************************************************

    Private Sub MenuItem14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem14.Activate, BtnItmLoad.Activate
        ' Cancelling the dialog returns before LoadBatch is called, so the tree and the title stay
        ' as they were.
        If OFDB.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If

        'Load batch
        If BatchWorkspace.LoadBatch(Me.TreeView1, OFDB.FileName) Then
            ' The title, the recent list and the status show the workspace only when LoadBatch
            ' succeeds.
            Me.Text = "Quick.SVG 2005 - " & System.IO.Path.GetFileNameWithoutExtension(OFDB.FileName)
            Me.RecentBatchAtTop(OFDB.FileName)
            Me.StatusBar1.Panels(1).Text = "Workspace Loaded"
        Else
            Me.Text = "Quick.SVG 2005"
        End If
    End Sub

    Private Sub MenuItem27_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem27.Activate
        ' The AppSettings value is wrapped in double quotes so that xdg-open receives it as a
        ' single argument even when it contains spaces.
        System.Diagnostics.Process.Start("xdg-open", """" & System.Configuration.ConfigurationSettings.AppSettings("FormsUrl") & """")
    End Sub

    ''' <summary>
    ''' Acts as save-and-exit: the bar and dock layouts are written into one guilayout document, and
    ''' the application quits only after the writer is closed.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Activate
        ' layout.xml is written beside the executable, where loadlayout reads it, in ASCII.
        Dim writer As New XmlTextWriter(System.IO.Path.Combine(Application.StartupPath, "layout.xml"), System.Text.Encoding.ASCII)
        Dim mylay As String

        writer.WriteStartDocument()
        writer.WriteStartElement("guilayout")

        writer.WriteStartElement("bar")

        ' GetLayout returns a complete XML text that may begin with a declaration. The declaration
        ' is cut off, so "<?xml version="1.0"?><layout…" becomes "<layout…". A second declaration
        ' inside the bar element would make layout.xml malformed.
        mylay = SandBarManager1.GetLayout(True)
        If mylay.IndexOf("<?xml") >= 0 Then
            mylay = mylay.Substring(mylay.IndexOf("?>") + 2)
        End If

        ' WriteRaw inserts the fragment without escaping, so it stays as child elements of bar
        ' rather than becoming text.
        writer.WriteRaw(mylay)
        writer.WriteEndElement()

        writer.WriteStartElement("dock")

        ' The dock layout gets the same declaration trimming as the bar layout and goes into its
        ' own dock element.
        mylay = SandDockManager1.GetLayout()
        If mylay.IndexOf("<?xml") >= 0 Then
            mylay = mylay.Substring(mylay.IndexOf("?>") + 2)
        End If

        writer.WriteRaw(mylay)
        writer.WriteEndElement()

        ' Closes guilayout. WriteEndDocument then closes anything that is still open.
        writer.WriteEndElement()
        writer.WriteEndDocument()
        writer.Close()
        Application.Exit()
    End Sub

    '********************************************************************************
    ' Help menu About Dialog
    '********************************************************************************

    Private Sub MenuItem29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem29.Activate

        Dim myform As New About
        ' The dialog receives the assembly's product version and is shown modeless.
        myform.Version = Application.ProductVersion
        myform.Show()
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem19.Activate
        ' tb is declared outside the Try so that the Catch can still remove a tab that was added
        ' before the failure.
        Dim tb As previewtab
        Try
            ' Decompress .svgz file into lock directory with the Name of the file with a prefixe of ~tmp and extension .xml
            Dim filename As String = System.IO.Path.GetFileNameWithoutExtension(TreeView1.SelectedNode.Tag)
            Dim exist As Boolean = False
            Dim tmpDock As DockControl
            ' The loop has no early exit, so it visits every open document. exist only records
            ' whether any of them carries this key.
            For Each tmpDock In DocumentContainer1.Documents
                If tmpDock.Tag = filename & "(svgsource)" Then
                    exist = True
                End If
            Next
            If Not exist Then ' Open preview in a new tab
                tb = New previewtab
                tb.Text = filename
                tb.Tag = filename & "(svgsource)"
                tb.TabImage = PicSRC.Image
                Me.DocumentContainer1.AddDocument(tb)

                tb.Show()
                Me.DocumentContainer1.ActiveDocument = tb
                ' DoEvents lets the new tab appear and paint before the file is copied or
                ' decompressed, which may take a while.
                Application.DoEvents()

                ' ToLower makes the test case-insensitive, so ".SVG" also counts. Every other
                ' extension is treated as gzip-compressed.
                If System.IO.Path.GetExtension(TreeView1.SelectedNode.Tag).ToLower = ".svg" Then
                    ' The preview works on a copy named "~tmp" plus the file name with an .xml
                    ' extension, in the source's own folder, which replaces one left by an earlier
                    ' preview. The tab keeps that path in lock.
                    Dim tmpfile As String = IO.Path.Combine(System.IO.Path.GetDirectoryName(TreeView1.SelectedNode.Tag), "~tmp" & System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(TreeView1.SelectedNode.Tag), "xml"))
                    System.IO.File.Copy(TreeView1.SelectedNode.Tag, tmpfile, True)
                    tb.lock = tmpfile
                    tb.myview.Navigate(tmpfile)
                Else
                    ' GZipInputStream decompresses the source as it is read. A file that is not
                    ' gzip data throws, which lands in the Catch.
                    Dim mystr As System.IO.Stream = New ICSharpCode.SharpZipLib.GZip.GZipInputStream(System.IO.File.OpenRead(TreeView1.SelectedNode.Tag))
                    Dim mystream As System.IO.FileStream
                    ' Copies in 4096-byte blocks. Read returning 0 marks the end of the
                    ' decompressed data. Both streams are closed even when the temp file cannot be
                    ' made or reading fails.
                    Try
                        mystream = System.IO.File.Create(IO.Path.Combine(System.IO.Path.GetDirectoryName(TreeView1.SelectedNode.Tag), "~tmp" & System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(TreeView1.SelectedNode.Tag), "xml")))
                        Dim buffer(4095) As Byte
                        Dim count As Integer = mystr.Read(buffer, 0, buffer.Length)
                        Do While count > 0
                            mystream.Write(buffer, 0, count)
                            count = mystr.Read(buffer, 0, buffer.Length)
                        Loop
                    Finally
                        mystr.Close()
                        If Not mystream Is Nothing Then mystream.Close()
                    End Try
                    ' Rebuilds the same "~tmp" .xml path that File.Create used above, so the tab
                    ' navigates to the file that was just written.
                    Dim tmpfilesvg As String = IO.Path.Combine(System.IO.Path.GetDirectoryName(TreeView1.SelectedNode.Tag), "~tmp" & System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(TreeView1.SelectedNode.Tag), "xml"))
                    tb.lock = tmpfilesvg
                    tb.myview.Navigate(tmpfilesvg)
                End If


            Else
                ' The tab already exists, so it is only brought forward. If several tabs share the
                ' key, the last one visited wins.
                For Each tmpDock In DocumentContainer1.Documents
                    If tmpDock.Tag = filename & "(svgsource)" Then
                        Me.DocumentContainer1.ActiveDocument = tmpDock
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to open source", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Diagnostics.Trace.WriteLine(ex.ToString)
            ' The tab made for this source goes again, so a later try opens it anew.
            If Not tb Is Nothing Then Me.DocumentContainer1.RemoveDocument(tb)
        End Try

    End Sub

    Private Sub MenuItem6_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem6.Activate
        ' The editor receives the selected node's Tag path. It is modal and is disposed once it
        ' closes.
        Dim myform As New edithyperlinks(TreeView1.SelectedNode.Tag)
        myform.ShowDialog()
        myform.Dispose()
    End Sub

    ''' <summary>
    ''' Works like MenuItem19, with two differences: an .svg copy is shown through LoadSVG, and an
    ''' .svgz is parsed as XML and saved rather than copied byte by byte.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem20.Activate
        Dim filename As String
        Dim tb As previewtab

        Try
            filename = System.IO.Path.GetFileNameWithoutExtension(TreeView1.SelectedNode.Tag)
            ' filename is assigned inside the Try, so the "else" branch below uses the same key
            ' that was computed here.
            Dim exist As Boolean = False ' Avoid opening 2 tab with the same filename
            Dim tmpDock As DockControl
            For Each tmpDock In DocumentContainer1.Documents
                If tmpDock.Tag = filename & "(svgsource)" Then
                    exist = True
                End If
            Next
            If Not exist Then ' Open preview in a new tab
                tb = New previewtab
                Dim lock As String
                Dim myxml As XmlDocument
                tb.Text = filename
                tb.Tag = filename & "(svgsource)"
                Me.DocumentContainer1.AddDocument(tb)
                tb.TabImage = PicSRC.Image
                tb.Show()
                Me.DocumentContainer1.ActiveDocument = tb

                Application.DoEvents()

                If System.IO.Path.GetExtension(TreeView1.SelectedNode.Tag).ToLower = ".svg" Then
                    ' Same "~tmp" name as in MenuItem19. The old copy is deleted first because
                    ' File.Copy without the overwrite flag throws when the target already exists.
                    lock = IO.Path.Combine(IO.Path.GetDirectoryName(TreeView1.SelectedNode.Tag), "~tmp" & System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(TreeView1.SelectedNode.Tag), "xml"))
                    If System.IO.File.Exists(lock) Then
                        System.IO.File.Delete(lock)
                    End If
                    System.IO.File.Copy(TreeView1.SelectedNode.Tag, lock)
                    tb.lock = lock
                    ' If the copy is not there, the tab shows noimage.html from the startup folder
                    ' instead of an empty view.
                    If System.IO.File.Exists(lock) Then
                        tb.LoadSVG(lock)
                    Else
                        tb.myview.Navigate(IO.Path.GetFullPath(System.Windows.Forms.Application.StartupPath) & "\noimage.html")
                    End If
                Else
                    ' Produces the same "~tmp" .xml name as the .svg branch, built by joining
                    ' strings with a backslash.
                    lock = IO.Path.GetDirectoryName(TreeView1.SelectedNode.Tag) & "\~tmp" & IO.Path.ChangeExtension(IO.Path.GetFileName(TreeView1.SelectedNode.Tag), "xml")
                    Dim mystr As System.IO.Stream = New ICSharpCode.SharpZipLib.GZip.GZipInputStream(System.IO.File.OpenRead(TreeView1.SelectedNode.Tag))
                    Try

                        myxml = New XmlDocument
                        ' With no resolver, Load does not fetch external resources such as a DTD
                        ' named in the file.
                        myxml.XmlResolver = Nothing
                        ' The decompressed stream is fully parsed before Save. Malformed XML
                        ' therefore throws into the Catch, and no temp file is written.
                        myxml.Load(mystr)
                        myxml.Save(lock)

                    Finally
                        mystr.Close()
                    End Try

                    ' lock is set even when the temp file is missing, so the tab always records
                    ' the path it tried.
                    tb.lock = lock
                    If System.IO.File.Exists(lock) Then
                        tb.myview.Navigate(lock)
                    Else
                        tb.myview.Navigate(IO.Path.GetFullPath(System.Windows.Forms.Application.StartupPath) & "\noimage.html")
                    End If
                End If

            Else
                For Each tmpDock In DocumentContainer1.Documents
                    If tmpDock.Tag = filename & "(svgsource)" Then
                        Me.DocumentContainer1.ActiveDocument = tmpDock
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to open source", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Diagnostics.Trace.WriteLine(ex)
            ' The tab made for this source goes again, so a later try opens it anew.
            If Not tb Is Nothing Then Me.DocumentContainer1.RemoveDocument(tb)
        End Try
    End Sub

    Private Sub MenuItem21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem21.Activate
        ' The help PDF is expected in the startup folder, and its quoted full path is handed to
        ' xdg-open.
        System.Diagnostics.Process.Start("xdg-open", """" & System.IO.Path.Combine(Application.StartupPath, "QSVG help.pdf") & """")
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked, LinkLabel6.LinkClicked

        ' Both link labels open the same FormsUrl setting as MenuItem27.
        System.Diagnostics.Process.Start("xdg-open", """" & System.Configuration.ConfigurationSettings.AppSettings("FormsUrl") & """")

    End Sub

    '********************************************************************************
    'Setup Menu Item
    '********************************************************************************

    Private Sub LinkLabel1_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim myform As New VSetup()
        ' The current viewport size goes into the dialog and comes back only when status is 1. Any
        ' other close leaves XViewport and YViewport unchanged.
        myform.PixX = Me.XViewport
        myform.PixY = Me.YViewport
        myform.ShowDialog()
        If myform.status = 1 Then
            Me.XViewport = myform.PixX
            Me.YViewport = myform.PixY
        End If
        myform.Dispose()
    End Sub

    '********************************************************************************
    'DesignCadHandleEvent
    '********************************************************************************

    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Dim myform As New DCH()
        ' Modal. Nothing is read back from the form before it is disposed.
        myform.ShowDialog()
        myform.Dispose()
    End Sub

    Private Sub mnuCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompare.Activate
        Dim mylist As New ArrayList
        Dim mynodes As System.Windows.Forms.TreeNodeCollection
        Dim i As Integer
        ' Collects the Tag path of every child of the output folder node, in tree order. An empty
        ' folder gives an empty list.
        mynodes = TreeView1.Nodes(0).Nodes(1).Nodes
        For i = 0 To mynodes.Count - 1
            mylist.Add(mynodes(i).Tag)
        Next

        Dim myform As New Form2
        myform.mylist = mylist
        myform.Show()
        ' The compare form is modeless and owned by this form, so it is minimized and closed
        ' together with it.
        Me.AddOwnedForm(myform)
    End Sub

    '********************************************************************************
    'Sets the select workspace as the default
    '********************************************************************************

    Private Sub LblSetWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblSetWS.Activate
        Dim message As Integer
        ' The DialogResult is stored in an Integer and compared with DialogResult.Yes below.
        message = MessageBox.Show("This will set the current project '" & System.IO.Path.GetFileNameWithoutExtension(Me.b1.Tag) & "' as the default Startup project.", "Setting Startup", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If message = Windows.Forms.DialogResult.Yes Then
            ' Stores the workspace path held in b1.Tag under the key "startup" in config.xml, in
            ' the startup folder.
            Dim sysconfig As New config(System.IO.Path.Combine(Application.StartupPath, "config.xml"))
            sysconfig.SetValue("startup", Me.b1.Tag)
            sysconfig.Complete()
        End If

    End Sub

    '********************************************************************************
    'Creates a new project
    '********************************************************************************

    Private Sub MnuButNewProj_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuButNewProj.Activate
        ' Button1 is the default, so pressing Enter confirms the prompt.
        If MessageBox.Show("Are you sure you wish to remove the files from the folders", "Confirm file remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            ' Clears the current batch name and both folder lists, which leaves the workspace
            ' empty. The source files on disk are not touched by this code.
            BatchWorkspace.CurrentBatch = ""

            TreeView1.Nodes(0).Nodes(0).Nodes.Clear()
            TreeView1.Nodes(0).Nodes(1).Nodes.Clear()
            Me.Text = "Quick.SVG 2005"

            ' Collection runs only after a confirmed clear, unlike tbbclosefolder below.
            GC.Collect()
        End If
    End Sub

    '********************************************************************************
    'Opens the compare form 
    '********************************************************************************

    Private Sub Mnutreecompare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnutreecompare.Activate
        Dim mylist As New ArrayList
        ' Only the selected node's Tag path is passed, so the compare form starts with one entry.
        ' It is not made an owned form.
        mylist.Add(Me.TreeView1.SelectedNode.Tag)
        Dim myform As New Form2
        myform.mylist = mylist
        myform.Show()
    End Sub

    '********************************************************************************
    ' Displays the options screen to the user
    '********************************************************************************

    Private Sub MenuItem23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem23.Activate
        Dim myform As New Options
        ' Debug mode is shown through the dialog's debug field, but the new value is read from its
        ' ChkboxDebug checkbox.
        myform.debug = Me.debugmode
        myform.ShowDialog()
        ' Only an accepted dialog changes debug mode, and the new value is saved to config.xml
        ' next to the executable as the single digit the start reads.
        If myform.status = 1 Then
            Me.debugmode = myform.ChkboxDebug.Checked
            Dim appconfig As New config(System.IO.Path.Combine(Application.StartupPath, "config.xml"))
            ' IIf turns the Boolean into "1" or "0" before it is stored.
            appconfig.SetValue("debugmode", IIf(Me.debugmode, "1", "0"))
            appconfig.Complete()
        End If
        myform.Dispose()
    End Sub

    Private Sub LinkLabel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        Dim myform As New SVGZ
        ' Four settings travel into the SVGZ dialog and come back together only when status is 1.
        ' Otherwise all four are kept.
        myform.threshold = Me.svgz
        myform.delval = Me.svgzdel
        myform.thsize = Me.svgzsize
        myform.thres = Me.svgzthresB
        myform.ShowDialog()
        If myform.status = 1 Then
            Me.svgz = myform.threshold
            Me.svgzsize = myform.thsize
            Me.svgzdel = myform.delval
            Me.svgzthresB = myform.thres
        End If
        myform.Dispose()
    End Sub

    '********************************************************************************
    ' Load batch directly from a folder
    '********************************************************************************

    Private Sub tbbopenfolder_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbopenfolder.Activate
        ' Opening a folder and opening a file both delegate to the form's own load dialogs.
        Me.LoadCGMFolderDialog()
    End Sub

    Private Sub tbbOpenFile_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbOpenFile.Activate
        Me.LoadCGMDialog()
    End Sub

    '********************************************************************************
    'Begins the conversion process
    '********************************************************************************

    Private Sub tbbconvert_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbconvert.Activate
        Try
            ' The status shows "Processing" before BatchConvert runs. Any exception is reported in
            ' a message box and traced, and the status text is not reset here.
            Me.StatusBar1.Panels(1).Text = "Processing"
            Me.BatchConvert()
        Catch ex As Exception
            MessageBox.Show("There was an error during the conversion, If the error continues, please contact Telvetia", "Error - Conversion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Diagnostics.Trace.WriteLine(ex.ToString)
        End Try

    End Sub


    '********************************************************************************
    ' Event handler to start the log console
    '********************************************************************************
    Private Sub tbbshowlog_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbbshowlog.Activate

        ' The log document may have been removed from the container, so it is added back before it
        ' is activated.
        If DocumentContainer1.Contains(DockControl2) Then

            DocumentContainer1.ActiveDocument = DockControl2
        Else
            DocumentContainer1.AddDocument(DockControl2)
            DocumentContainer1.ActiveDocument = DockControl2
        End If
    End Sub

    Private Sub tbbclosefolder_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbclosefolder.Activate
        ' Same clearing as MnuButNewProj.
        If MessageBox.Show("Are you sure you wish to remove the files from the folders", "Confirm file remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            BatchWorkspace.CurrentBatch = ""

            TreeView1.Nodes(0).Nodes(0).Nodes.Clear()
            TreeView1.Nodes(0).Nodes(1).Nodes.Clear()
            Me.Text = "Quick.SVG 2005"

        End If
        ' Outside the If, so collection runs whether or not the user confirmed.
        GC.Collect()
    End Sub

    Private Sub tbbhelp_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbhelp.Activate
        System.Diagnostics.Process.Start("xdg-open", """" & System.IO.Path.Combine(Application.StartupPath, "QSVG help.pdf") & """")
    End Sub

    Private Sub MenuItem3_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles MenuItem3.BeforePopup
        ' MenuItem19 is enabled only when the selected node's parent is titled "Output". No
        ' selection or a node without a parent disables it.
        If Not IsNothing(TreeView1.SelectedNode) Then
            If Not IsNothing(TreeView1.SelectedNode.Parent) Then
                If TreeView1.SelectedNode.Parent.Text = "Output" Then
                    Me.MenuItem19.Enabled = True
                Else
                    Me.MenuItem19.Enabled = False
                End If
            Else
                Me.MenuItem19.Enabled = False
            End If
        Else
            Me.MenuItem19.Enabled = False
        End If
        ' MenuItem6 always follows MenuItem19's state, so both need an output file node.
        Me.MenuItem6.Enabled = Me.MenuItem19.Enabled
    End Sub

    Private Sub tbbStop_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbStop.Activate
        ' stopconvert, the worker thread t and the queue are all changed while holding the lock on
        ' processQueue. Any code that takes the same lock sees them change together.
        SyncLock (processQueue)
            stopconvert = True


            If Not IsNothing(Me.t) Then

                ' The worker thread is aborted and the reference cleared, so a second Stop finds
                ' Nothing and skips this step.
                t.Abort()
                t = Nothing
            End If

            'clear out the queue

            processQueue.Clear()

        End SyncLock
        ' The button, progress bar and status are reset after the lock is released.
        tbbStop.Enabled = False
        StatusBar1.progressBar.Value = 0
        StatusBarPanel1.Text = "Stopped!"
    End Sub

    Private Sub TreeView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.MouseEnter
        ' _inTree records whether the pointer is over the tree, so ContextMenu1 can hide every
        ' item when it opens elsewhere.
        _inTree = True
    End Sub

    Private Sub TreeView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.MouseLeave
        _inTree = False
    End Sub

    ''' <summary>
    ''' Chooses which items the menu shows from where the selected node sits. Input file nodes get
    ''' MenuItem31 and MenuItem1. Output file nodes get MenuItem1, MenuItem20 and Mnutreecompare.
    ''' Folder nodes get only MnuButclearall, and only when they have children. Anything else shows
    ''' nothing.
    ''' </summary>
    Private Sub ContextMenu1_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles ContextMenu1.BeforePopup
        ' handle right clicks on nodes, not on tree under nodes

        If TreeView1.GetNodeAt(e.Control.PointToClient(System.Windows.Forms.Control.MousePosition)) IsNot TreeView1.SelectedNode Then
            ' Selects the node under the pointer before the menu opens. Over empty space GetNodeAt
            ' returns Nothing, which clears the selection, so every item is hidden below.
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.Control.PointToClient(System.Windows.Forms.Control.MousePosition))
        End If

        If _inTree Then
            If Not IsNothing(TreeView1.SelectedNode) Then
                If Not IsNothing(TreeView1.SelectedNode.Parent) Then

                    ' Compares by reference with the input folder node, while the output case is
                    ' detected by the parent's text "Output".
                    If TreeView1.SelectedNode.Parent Is TreeView1.Nodes(0).Nodes(0) Then
                        Me.MenuItem31.Visible = True
                        Me.MenuItem20.Visible = False
                        Me.Mnutreecompare.Visible = False
                        Me.MenuItem1.Visible = True
                        MnuButclearall.Visible = False
                    Else
                        If TreeView1.SelectedNode.Parent.Text = "Output" Then
                            Me.MenuItem1.Visible = True

                            Me.MenuItem31.Visible = False
                            Me.MenuItem20.Visible = True
                            Me.Mnutreecompare.Visible = True

                            Me.MnuButclearall.Visible = False

                        Else
                            Me.MenuItem1.Visible = False

                            Me.MenuItem31.Visible = False
                            Me.MenuItem20.Visible = False
                            Me.Mnutreecompare.Visible = False

                            If TreeView1.SelectedNode.Nodes.Count = 0 Then
                                Me.MnuButclearall.Visible = False
                            Else
                                MnuButclearall.Visible = True
                            End If

                        End If
                    End If
                Else
                    Me.MenuItem1.Visible = False

                    Me.MenuItem31.Visible = False
                    Me.MenuItem20.Visible = False
                    Me.Mnutreecompare.Visible = False
                    Me.MnuButclearall.Visible = False
                End If

            Else
                Me.MenuItem1.Visible = False

                Me.MenuItem31.Visible = False
                Me.MenuItem20.Visible = False
                Me.Mnutreecompare.Visible = False
                Me.MnuButclearall.Visible = False
            End If
        Else
            Me.MenuItem1.Visible = False

            Me.MenuItem31.Visible = False
            Me.MenuItem20.Visible = False
            Me.Mnutreecompare.Visible = False
            Me.MnuButclearall.Visible = False
        End If

    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown

        ' A right click moves the selection to the clicked node. Nodes are compared by text, so a
        ' different node with the same text does not take the selection.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not IsNothing(TreeView1.GetNodeAt(New System.Drawing.Point(e.X, e.Y))) Then
                If Not IsNothing(TreeView1.SelectedNode) Then
                    If TreeView1.GetNodeAt(New System.Drawing.Point(e.X, e.Y)).Text <> TreeView1.SelectedNode.Text Then

                        TreeView1.SelectedNode = TreeView1.GetNodeAt(New System.Drawing.Point(e.X, e.Y))

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub LinkLabel7_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        ' Opens the HelpUrl setting, quoted in the same way as the other links.
        System.Diagnostics.Process.Start("xdg-open", """" & System.Configuration.ConfigurationSettings.AppSettings("HelpUrl") & """")
    End Sub

    ''' <summary>
    ''' All three panels are restyled whenever any of them changes visibility. The visible ones get
    ''' a bold font, and the rest get a regular one.
    ''' </summary>
    Private Sub DCtree_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCtree.VisibleChanged, DCoptions.VisibleChanged, DockControl3.VisibleChanged
        Try
            ' mark out the opened dockwindow label
            If Not sender.Parent.Collapsed Then

                Dim tmpFont As New System.Drawing.Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point)
                Dim tmpFont2 As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)

                If DCtree.Visible Then
                    DCtree.Font = CType(tmpFont.Clone, Font)
                Else
                    DCtree.Font = CType(tmpFont2.Clone, Font)
                End If
                If DCoptions.Visible Then
                    DCoptions.Font = CType(tmpFont.Clone, Font)
                Else
                    DCoptions.Font = CType(tmpFont2.Clone, Font)
                End If
                If DockControl3.Visible Then
                    DockControl3.Font = CType(tmpFont.Clone, Font)
                Else
                    DockControl3.Font = CType(tmpFont2.Clone, Font)
                End If
                ' The controls keep clones, so the two templates go here.
                tmpFont.Dispose()
                tmpFont2.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MnuButclearall_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuButclearall.Activate
        ' Clearing applies only to folder nodes titled exactly "Input" or "Output". Both tests
        ' read SelectedNode, so a node with neither title is left alone.
        If TreeView1.SelectedNode.Text = "Input" Then
            If MessageBox.Show("Are you sure you wish to remove all the CGM's from this view?", "Remove Input", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                TreeView1.SelectedNode.Nodes.Clear()
            End If
        End If
        If TreeView1.SelectedNode.Text = "Output" Then
            If MessageBox.Show("Are you sure you wish to remove all the SVG's from this view?", "Remove Input", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                TreeView1.SelectedNode.Nodes.Clear()
            End If
        End If
    End Sub

    Private Sub Mnubutreslay_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnubutreslay.Activate
        Dim value As Integer
        value = MessageBox.Show("Are you sure that you want to reset the layout?", "Reset Layout", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If value = Windows.Forms.DialogResult.Yes Then

            ' Both layouts return to the values kept in sandsavedock and sandsavebar.
            Me.baselayout()

        End If
    End Sub

    Private Sub baselayout()
        ' The dock layout is restored first and the bar layout second.
        Me.SandDockManager1.SetLayout(sandsavedock)
        Me.SandBarManager1.SetLayout(sandsavebar)
    End Sub

    Private Sub rightSandDock_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles rightSandDock.ControlAdded
        ' Anything docked on the right is widened to at least 190 pixels. Its height stays as it
        ' was.
        If sender.size.width < 190 Then
            Dim mysize As System.Drawing.Size
            mysize = New System.Drawing.Size(190, sender.size.height)
            sender.size = mysize

        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copies the bar layout XML to the clipboard. There is no Handles clause, so it runs only
        ' if wired up elsewhere.
        System.Windows.Forms.Clipboard.SetDataObject(SandBarManager1.GetLayout())
    End Sub

    Private Sub OFD_FileOk(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles OFD.FileOk

    End Sub

    Private Sub BtnBuy_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBuy.Activate
        ' Opens the DemoBuy setting through xdg-open, quoted like the other links.
        System.Diagnostics.Process.Start("xdg-open", """" & System.Configuration.ConfigurationSettings.AppSettings("DemoBuy") & """")
    End Sub

    Private Sub TreeView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TreeView1.KeyPress
        Dim source As System.Windows.Forms.TreeNode
        Dim dest As System.Windows.Forms.TreeNode
        ' Chr(32) is the space key, which jumps between an input file node and its counterpart in
        ' the other folder.
        If e.KeyChar = Chr(32) Then
            source = TreeView1.SelectedNode

            If Not source Is Nothing Then
                If Not source.Tag Is Nothing Then
                    ' Names are matched without their extensions. For example, "a.cgm" becomes "a"
                    ' and matches "a.svg". String.Compare here is case-sensitive.
                    Dim filename As String = System.IO.Path.ChangeExtension(source.Text, Nothing)
                    ' The node's grandparent is taken to be the workspace root. If the parent is
                    ' its first folder, the search goes through the second folder, and the other
                    ' way round.
                    If source.Parent.Parent.Nodes(0) Is source.Parent Then
                        dest = source.Parent.Parent.Nodes(1)
                    Else
                        dest = source.Parent.Parent.Nodes(0)
                    End If
                    Dim node As System.Windows.Forms.TreeNode
                    For Each node In dest.Nodes
                        If String.Compare(filename, System.IO.Path.ChangeExtension(node.Text, Nothing)) = 0 Then
                            TreeView1.SelectedNode = node
                            node.EnsureVisible()
                            ' The first match ends the search. Without a match the selection stays
                            ' where it was.
                            GoTo excode
                        End If
                    Next
                End If

            End If
excode:
            ' Every space press is marked handled, so the tree does not also act on the key.
            e.Handled = True
        End If
    End Sub
End Class
