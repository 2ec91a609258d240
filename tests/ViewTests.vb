Imports System.Drawing

''' <summary>
''' J8-J10, J13-J15, J18, J22, J23: previews, SVG source, compare, the link editor, the option
''' dialogs and the conversion test viewer, each started as Form1 starts it.
''' </summary>
Public Class ViewTests

    ' A 1000 x 1000 drawing with one polyline.
    Private Shared ReadOnly CgmBytes As Byte() = CgmFile.Picture(0, 0, 1000, 1000).El(4, 1, CgmFile.I16(100, 100, 900, 900)).Finish()

    ''' <summary>
    ''' The two links in document order, one.htm then two.htm, are what the link editor should list.
    ''' The markup is also the expected source text.
    ''' </summary>
    Private Const SvgText As String = "<svg xmlns=""http://www.w3.org/2000/svg"" xmlns:xlink=""http://www.w3.org/1999/xlink"" width=""40"" height=""30"">" &
        "<a xlink:href=""one.htm""><rect width=""20"" height=""10"" fill=""red""/></a>" &
        "<a xlink:href=""two.htm""><circle cx=""30"" cy=""20"" r=""5""/></a></svg>"

    ' An Output node as updateTreeNode makes it (file name, Tag = the SVG path), selected.
    Private Shared Function OutputNode(ByVal f As VBCGM.Form1, ByVal svgPath As String) As TreeNode
        ' The node text is the file name and its Tag is the full path. Form1's handlers and the
        ' Tab lookup rely on that path.
        Dim n As New TreeNode(Path.GetFileName(svgPath))
        n.Tag = svgPath
        ' Nodes(0).Nodes(1) is the Output group under the project root, and Nodes(0).Nodes(0) is
        ' the Input group.
        f.TreeView1.Nodes(0).Nodes(1).Nodes.Add(n)
        f.TreeView1.Nodes(0).Nodes(1).Expand()
        ' Selecting the node makes it the target of the double-click and menu handlers the tests
        ' call next.
        f.TreeView1.SelectedNode = n
        Return n
    End Function

    ' A CGM dropped on the Project tree (J4's way in); its Input node, selected.
    Private Shared Function InputNode(ByVal f As VBCGM.Form1, ByVal cgmPath As String) As TreeNode
        Drop(f, cgmPath)
        ' A dropped file is added as the last Input node, so LastNode is the one just dropped.
        f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0).LastNode
        Return f.TreeView1.SelectedNode
    End Function

    Private Shared Function ShowsPicture(ByVal view As AxSHDocVw.AxWebBrowser) As Boolean
        ' A picture counts as shown only if the image is set and the text pane is empty. This
        ' separates a rendered preview from a message or a CGM path in text.
        Return CType(GetPrivate(view, "_picture"), PictureBox).Image IsNot Nothing AndAlso ShownText(view) = ""
    End Function

    Private Shared Function ShownText(ByVal view As AxSHDocVw.AxWebBrowser) As String
        Return CType(GetPrivate(view, "_text"), TextBox).Text
    End Function

    Private Shared Function Tab(ByVal f As VBCGM.Form1, ByVal tag As String) As VBCGM.previewtab
        ' SingleOrDefault throws if two tabs carry the same tag, so every lookup also checks that
        ' no tab was doubled.
        Return f.DocumentContainer1.Documents.OfType(Of VBCGM.previewtab).SingleOrDefault(Function(d) tag.Equals(d.Tag))
    End Function

    ' Opens the Edit menu as a user does, so its BeforePopup runs.
    Private Shared Sub OpenEditMenu(ByVal f As VBCGM.Form1)
        Dim m As ToolStripMenuItem = f.MenuItem3.Strip
        ' Showing the drop-down raises its opening event, which enables or disables the entries
        ' for the selected node. Pump gives that time to run before the menu is hidden.
        m.ShowDropDown()
        Pump(50)
        m.HideDropDown()
    End Sub

    <Fact>
    Sub J13_PreviewTabForConvertedAndDoubleClickedFiles()
        Dim dir As String = NewFolder()
        Dim cgm As String = Path.Combine(dir, "pic.cgm"), svg As String = Path.Combine(dir, "pic.svg")
        File.WriteAllBytes(cgm, CgmBytes)
        Dim f As VBCGM.Form1 = StartForm1()
        Try
            InputNode(f, cgm)
            ' A 100x100 viewport keeps the preview's drawing small.
            f.XViewport = 100 ' a small picture for the preview to draw
            f.YViewport = 100
            ' "SVG Tab Output" off: no tab; on: one tab, and converting again adds no second one.
            For run As Integer = 0 To 2
                ' Run 0 has the option off; runs 1 and 2 have it on. Math.Min(run, 1) below
                ' expects 0, then 1, then still 1.
                f.CheckBox2.Checked = run > 0
                ' The panel is cleared first, so PumpUntil waits for this run's "Done" and not the
                ' last one's.
                f.StatusBar1.Panels(1).Text = ""
                Click(f.tbbconvert)
                Assert.True(PumpUntil(Function() f.StatusBar1.Panels(1).Text = "Done"))
                Assert.Equal(Math.Min(run, 1), f.DocumentContainer1.Documents.Count(Function(d) svg.Equals(d.Tag)))
            Next
            Assert.True(ShowsPicture(Tab(f, svg).myview))
            ' Converting the same file again reuses its Output node instead of adding another.
            Assert.Equal(1, f.TreeView1.Nodes(0).Nodes(1).Nodes.Count)

            ' Double-click: the Output node's tab is brought forward, not doubled; an Input node
            ' opens its CGM in a tab tagged with the file's path.
            f.DocumentContainer1.ActiveDocument = f.DockControl1
            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(1).Nodes(0)
            CallPrivate(f, "TreeView1_DoubleClick", f.TreeView1, EventArgs.Empty)
            Assert.Same(Tab(f, svg), f.DocumentContainer1.ActiveDocument)
            Assert.Equal(1, f.DocumentContainer1.Documents.Count(Function(d) svg.Equals(d.Tag)))
            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0).Nodes(0)
            CallPrivate(f, "TreeView1_DoubleClick", f.TreeView1, EventArgs.Empty)
            Assert.Same(Tab(f, cgm), f.DocumentContainer1.ActiveDocument)
            ' A CGM tab shows the file's path as text rather than a picture.
            Assert.Equal(cgm, ShownText(Tab(f, cgm).myview))

            ' A fresh Output node double-clicked opens its SVG; a missing one is reported and goes.
            File.WriteAllText(Path.Combine(dir, "b.svg"), SvgText)
            OutputNode(f, Path.Combine(dir, "b.svg"))
            CallPrivate(f, "TreeView1_DoubleClick", f.TreeView1, EventArgs.Empty)
            Assert.True(ShowsPicture(Tab(f, Path.Combine(dir, "b.svg")).myview))
            Dim gone As TreeNode = OutputNode(f, Path.Combine(dir, "gone.svg"))
            ' Dialogs is emptied so only the error from this double-click is checked.
            Dialogs.Clear()
            CallPrivate(f, "TreeView1_DoubleClick", f.TreeView1, EventArgs.Empty)
            Assert.Contains(Dialogs, Function(d) d.StartsWith("Error - File"))
            ' A node with no TreeView has been removed from the tree.
            Assert.Null(gone.TreeView)
            ' Its tab goes too, so once the file is there again a new node opens it.
            File.WriteAllText(Path.Combine(dir, "gone.svg"), SvgText)
            OutputNode(f, Path.Combine(dir, "gone.svg"))
            CallPrivate(f, "TreeView1_DoubleClick", f.TreeView1, EventArgs.Empty)
            ' Tab would throw if the earlier gone.svg tab were still open alongside a new one. A
            ' rendered picture shows the new node opened the file afresh.
            Assert.True(ShowsPicture(Tab(f, Path.Combine(dir, "gone.svg")).myview))
        Finally
            f.Dispose()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Sub J14_SvgSourceShownFromTempCopyThatGoesWithTheTab()
        Dim dir As String = NewFolder()
        Dim svg As String = Path.Combine(dir, "a.svg"), svgz As String = Path.Combine(dir, "b.svgz")
        File.WriteAllText(svg, SvgText)
        Using gz As New IO.Compression.GZipStream(File.Create(svgz), IO.Compression.CompressionMode.Compress)
            Dim b As Byte() = System.Text.Encoding.UTF8.GetBytes(SvgText)
            gz.Write(b, 0, b.Length)
        End Using
        Dim f As VBCGM.Form1 = StartForm1()
        Try
            ' Edit > SVG Source on an SVG.
            OutputNode(f, svg)
            OpenEditMenu(f)
            ' A temp copy left by an earlier preview is replaced.
            Dim tmp As String = Path.Combine(dir, "~tmpa.xml")
            File.WriteAllText(tmp, "left by an earlier preview")
            Click(f.MenuItem19)
            Dim t As VBCGM.previewtab = Tab(f, "a(svgsource)")
            Assert.Same(t, f.DocumentContainer1.ActiveDocument)
            ' The stale content must be overwritten with the SVG source.
            Assert.Equal(SvgText, File.ReadAllText(tmp))
            Assert.Equal(SvgText, ShownText(t.myview))
            ' Asked again, the open tab comes forward and no second tab is made.
            f.DocumentContainer1.ActiveDocument = f.DockControl1
            ' Asking for the source again must reactivate tab t, not create a second tab.
            Click(f.MenuItem19)
            Assert.Same(t, f.DocumentContainer1.ActiveDocument)
            ' Closing the source tab must also delete its temp copy.
            Click(f.mnuItem7)
            Assert.False(f.DocumentContainer1.Documents.Contains(t))
            Assert.False(File.Exists(tmp))

            ' Right-click > View Source on an SVGZ: unzipped into ~tmpb.xml.
            Dim n As TreeNode = OutputNode(f, svgz)
            RightClick(f, n, f.MenuItem20)
            tmp = Path.Combine(dir, "~tmpb.xml")
            t = Tab(f, "b(svgsource)")
            ' The temp copy holds the unzipped text, so the link from the gzipped source is
            ' readable in it.
            Assert.Contains("xlink:href=""two.htm""", File.ReadAllText(tmp))
            Assert.Contains("two.htm", ShownText(t.myview))
            Click(f.mnuItem7)
            Assert.False(File.Exists(tmp))

            ' A source that is gone is reported, and its tab goes too.
            File.Delete(svg)
            OutputNode(f, svg)
            Dialogs.Clear()
            Click(f.MenuItem19)
            ' Only the start of the message is checked, so its wording after "Error" may change.
            Assert.Contains(Dialogs, Function(d) d.StartsWith("Error"))
            Assert.Null(Tab(f, "a(svgsource)"))
        Finally
            f.Dispose()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Sub J15_CompareShowsEachSvgBesideItsCgm()
        Dim dir As String = NewFolder()
        Dim f As VBCGM.Form1 = StartForm1()
        Try
            For Each name As String In {"a", "b"}
                File.WriteAllBytes(Path.Combine(dir, name & ".cgm"), CgmBytes)
                File.WriteAllText(Path.Combine(dir, name & ".svg"), SvgText)
                OutputNode(f, Path.Combine(dir, name & ".svg"))
            Next
            Click(f.mnuCompare)
            Dim all As VBCGM.Form2 = Application.OpenForms.OfType(Of VBCGM.Form2).Single()
            ' Each SVG's CGM is found beside it by base name and shown first, in Output node
            ' order.
            Assert.Equal({"a.cgm", "a.svg", "b.cgm", "b.svg"}, all.Panel1.Controls.OfType(Of Label).Select(Function(l) l.Text).ToArray())
            Dim views = all.Panel1.Controls.OfType(Of AxSHDocVw.AxWebBrowser).ToArray()
            ' The first viewer holds the CGM and shows its path as text; the second renders the
            ' SVG.
            Assert.Equal(Path.Combine(dir, "a.cgm"), ShownText(views(0)))
            Assert.True(ShowsPicture(views(1)))
            ' Only one Form2 may be open when Single looks for the next one, so this window is
            ' closed first.
            all.Close()

            RightClick(f, f.TreeView1.Nodes(0).Nodes(1).Nodes(0), f.Mnutreecompare)
            Dim one As VBCGM.Form2 = Application.OpenForms.OfType(Of VBCGM.Form2).Single()
            ' From the node's context menu, only that node's pair is shown.
            Assert.Equal({"a.cgm", "a.svg"}, one.Panel1.Controls.OfType(Of Label).Select(Function(l) l.Text).ToArray())
            one.Close()
        Finally
            f.Dispose()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Sub J22_DynamicSvgEditorRewritesTheChangedLink()
        Dim dir As String = NewFolder()
        Dim svg As String = Path.Combine(dir, "a.svg")
        File.WriteAllText(svg, SvgText)
        File.WriteAllBytes(Path.Combine(dir, "a.cgm"), CgmBytes)
        Dim f As VBCGM.Form1 = StartForm1()
        Dim listed As String() = Nothing
        Try
            ' The Edit menu offers the editor and the source only for an Output node.
            InputNode(f, Path.Combine(dir, "a.cgm"))
            OpenEditMenu(f)
            ' For an Input node both entries must be disabled; for an Output node both must be
            ' enabled.
            Assert.False(f.MenuItem6.Enabled OrElse f.MenuItem19.Enabled)
            OutputNode(f, svg)
            OpenEditMenu(f)
            Assert.True(f.MenuItem6.Enabled AndAlso f.MenuItem19.Enabled)

            ' The second link is picked and its "New URL" box cancelled, which leaves the file as it
            ' was; then changed in the box, and the editor closed.
            Dim busy As Boolean = False
            Dim asked As Integer = 0
            Dim afterCancel As String = Nothing
            ' Answer is called for each open dialog. A form that is not the editor and has a
            ' TextBox is taken as the "New URL" box.
            Answer = Function(d As Form)
                         Dim ed As VBCGM.edithyperlinks = TryCast(d, VBCGM.edithyperlinks)
                         If ed Is Nothing Then
                             Dim box As TextBox = d.Controls.OfType(Of TextBox).FirstOrDefault()
                             If box Is Nothing Then Return False
                             asked += 1
                             ' Returning False on the first ask leaves the box unanswered here.
                             ' The afterCancel check shows the file is then unchanged.
                             If asked = 1 Then Return False
                             box.Text = "three.htm"
                             d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                             Return True
                         End If
                         ' The editor stays open across many calls, so busy makes only the first
                         ' one pick the link and queue the clicks.
                         If busy Then Return True
                         busy = True
                         ' The list is copied before any change, so the assertion sees what the
                         ' editor first listed.
                         listed = ed.ListBox1.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
                         ed.ListBox1.SelectedIndex = 1
                         ' Run after this tick: the closer answers the "New URL" box meanwhile.
                         ed.BeginInvoke(New Action(Sub()
                                                       Try
                                                           ' The click opens the modal box. Running from
                                                           ' BeginInvoke, it lets the closer answer that box
                                                           ' instead of blocking the Answer call.
                                                           CallPrivate(ed, "PictureBox1_Click", ed.PictureBox1, EventArgs.Empty)
                                                           afterCancel = File.ReadAllText(svg)
                                                           CallPrivate(ed, "PictureBox1_Click", ed.PictureBox1, EventArgs.Empty)
                                                       Finally
                                                           ' Button1 closes the editor even if a click throws.
                                                           ' Without it, Click(f.MenuItem6) would not return.
                                                           ed.Button1.PerformClick()
                                                       End Try
                                                   End Sub))
                         Return True
                     End Function
            Click(f.MenuItem6)
            Assert.Equal({"one.htm", "two.htm"}, listed)
            Assert.Equal(SvgText, afterCancel)
            ' Only the second link changed: two.htm is now three.htm and one.htm is untouched.
            Assert.Equal(SvgText.Replace("two.htm", "three.htm"), File.ReadAllText(svg))

            ' A last link left without its closing quote is reported; the links listed before it
            ' can still be changed.
            Dim unfinished As String = SvgText.Replace("</svg>", "<a xlink:href=""four.htm></a></svg>")
            File.WriteAllText(svg, unfinished)
            ' busy is cleared so the new editor is set up again. asked = 1 makes the next box get
            ' three.htm at once.
            busy = False
            asked = 1
            Dialogs.Clear()
            Click(f.MenuItem6)
            Assert.Contains(Dialogs, Function(d) d.StartsWith("Error"))
            ' The unfinished third link is left out of the list, but the two before it are still
            ' offered.
            Assert.Equal({"one.htm", "two.htm"}, listed)
            ' The change is written into the unfinished file, which keeps its broken tail.
            Assert.Equal(unfinished.Replace("two.htm", "three.htm"), File.ReadAllText(svg))
        Finally
            Answer = Nothing
            f.Dispose()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Sub J9_ViewportDialogAcceptedOrCancelled()
        Dim f As VBCGM.Form1 = StartForm1()
        Dim shown As Decimal
        Try
            ' Cancel runs first, so the OK pass still sees the default 10000 in the dialog.
            For Each ok As Boolean In {False, True}
                Answer = Function(d As Form)
                             Dim v As VBCGM.VSetup = TryCast(d, VBCGM.VSetup)
                             If v Is Nothing Then Return False
                             shown = v.NumX.Value
                             v.NumX.Value = 640
                             v.NumY.Value = 480
                             If ok Then v.BtnOK.PerformClick() Else v.BtnCancel.PerformClick()
                             Return True
                         End Function
                CallPrivate(f.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkLabel1.Links(0)))
                Assert.Equal(10000D, shown)
                ' Cancelling keeps 10000 for both values; OK stores 640 by 480.
                Assert.Equal(If(ok, 640, 10000), f.XViewport)
                Assert.Equal(If(ok, 480, 10000), f.YViewport)
            Next
        Finally
            Answer = Nothing
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J10_SvgzDialogAcceptedOrCancelled()
        Dim f As VBCGM.Form1 = StartForm1()
        Try
            For Each ok As Boolean In {False, True}
                Answer = Function(d As Form)
                             Dim z As VBCGM.SVGZ = TryCast(d, VBCGM.SVGZ)
                             If z Is Nothing Then Return False
                             z.ChkThreshold.Checked = True
                             z.NumSize.Value = 12
                             z.ChkDelete.Checked = False
                             If ok Then z.BtnOK.PerformClick() Else z.BtnCancel.PerformClick()
                             Return True
                         End Function
                CallPrivate(f.LinkLabel5, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkLabel5.Links(0)))
                Assert.Equal(ok, GetPrivate(f, "svgz"))
                ' After a cancel, the size stays 0.0 and svgzdel stays True; after OK, both take
                ' the dialog's values.
                Assert.Equal(If(ok, 12.0, 0.0), GetPrivate(f, "svgzsize"))
                Assert.Equal(Not ok, f.svgzdel)
            Next
        Finally
            Answer = Nothing
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J18_OptionsDialogAcceptedOrCancelled()
        Dim cfg As String = Path.Combine(Application.StartupPath, "config.xml")
        ' The existing config.xml is kept and removed, so the form starts without saved options.
        ' It is restored in Finally.
        Dim saved As Byte() = If(File.Exists(cfg), File.ReadAllBytes(cfg), Nothing)
        File.Delete(cfg)
        Dim f As VBCGM.Form1 = StartForm1()
        Try
            For Each ok As Boolean In {False, True}
                Answer = Function(d As Form)
                             Dim o As VBCGM.Options = TryCast(d, VBCGM.Options)
                             If o Is Nothing Then Return False
                             o.ChkboxDebug.Checked = True
                             If ok Then o.BtnOK.PerformClick() Else o.BtnCancel.PerformClick()
                             Return True
                         End Function
                Click(f.MenuItem23)
                Assert.Equal(ok, GetPrivate(f, "debugmode"))
                ' Saved as the single digit the start reads.
                Assert.Equal(If(ok, "1", ""), New VBCGM.config(cfg).GetValue("debugmode"))
            Next
        Finally
            Answer = Nothing
            f.Dispose()
            If saved Is Nothing Then File.Delete(cfg) Else File.WriteAllBytes(cfg, saved)
        End Try
    End Sub

    <Fact>
    Sub J8_MemoryAndTimeoutCombosCompleteFromTheirLists()
        Dim f As VBCGM.Form1 = StartForm1()
        Try
            f.memcombo.Text = "25"
            CallPrivate(f, "memcombo_KeyUp", f.memcombo, New KeyEventArgs(Keys.D5))
            ' Typing 5 after "25" completes to the list entry "250 mb".
            Assert.Equal("250 mb", f.memcombo.Text)
            ' The added tail "0 mb" is selected, from position 2 for 4 characters, so more typing
            ' replaces it.
            Assert.Equal(2, f.memcombo.SelectionStart)
            Assert.Equal(4, f.memcombo.SelectionLength)
            ' Backspace leaves the text alone, so a suggested tail can be deleted.
            f.timeoutcombo.Text = "6"
            CallPrivate(f, "timeoutcombo_KeyUp", f.timeoutcombo, New KeyEventArgs(Keys.Back))
            Assert.Equal("6", f.timeoutcombo.Text)
            CallPrivate(f, "timeoutcombo_KeyUp", f.timeoutcombo, New KeyEventArgs(Keys.D6))
            Assert.Equal("60 sec", f.timeoutcombo.Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J23_TestViewerShowsReferencePngAndConversion()
        Dim dir As String = NewFolder()
        File.WriteAllBytes(Path.Combine(dir, "d.cgm"), CgmBytes)
        File.WriteAllBytes(Path.Combine(dir, "e.cgm"), CgmFile.Picture(0, 0, 1000, 1000).Bytes()) ' no END METAFILE
        Directory.CreateDirectory(Path.Combine(dir, "images"))
        ' The 7x5 reference images let the viewer's PictureBox be checked by size.
        Using b As New Bitmap(7, 5)
            b.Save(Path.Combine(dir, "images", "d.png"), Imaging.ImageFormat.Png)
            b.Save(Path.Combine(dir, "images", "e.png"), Imaging.ImageFormat.Png)
        End Using
        Dim cwd As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir  ' the viewer writes test.svg in the current folder
        ' The viewer is created directly instead of through StartForm1, so the closer that answers
        ' dialogs is started here.
        StartCloser()
        Dim t As New VBCGM.DoTestForm
        Try
            t.Show()
            ' "Test Folder...": the folder dialog is answered with the folder.
            Answer = Function(d As Form)
                         ' The folder dialog gets the test folder, and setting DialogResult
                         ' accepts it.
                         t.FolderBrowserDialog1.SelectedPath = dir
                         d.DialogResult = DialogResult.OK
                         Return True
                     End Function
            t.Button1.PerformClick()
            Assert.Equal(dir, t.Text)
            ' The list holds the CGM base names without extensions; sorting makes the check
            ' independent of directory order.
            Assert.Equal({"d", "e"}, t.CheckedListBox1.Items.Cast(Of String).OrderBy(Function(n) n).ToArray())
            ' Selecting an entry starts the worker thread for that drawing.
            t.CheckedListBox1.SelectedItem = "d"
            ' The worker hands its finish to the form's thread: ended, it has not cleared t itself.
            Dim worker As Threading.Thread = GetPrivate(t, "t")
            Assert.True(worker.Join(10000))
            ' The field still holds the same thread after the worker has ended, so the worker did
            ' not clear it.
            Assert.Same(worker, GetPrivate(t, "t"))
            Assert.Equal(New Size(7, 5), t.PictureBox1.Image.Size)
            Assert.True(PumpUntil(Function() ShowsPicture(t.AxWebBrowser1), 10))
            Assert.True(File.Exists(Path.Combine(dir, "test.svg")))

            ' A broken drawing: its error is shown in the conversion pane, by the form's thread.
            Dim writers As New HashSet(Of Integer)
            ' TextChanged records the id of each thread that writes the conversion pane.
            AddHandler CType(GetPrivate(t.AxWebBrowser1, "_text"), TextBox).TextChanged, Sub() writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            t.CheckedListBox1.SelectedItem = "e"
            Assert.True(PumpUntil(Function() ShownText(t.AxWebBrowser1).StartsWith("Truncated CGM file e.cgm"), 10))
            ' Only the test's own thread, the form's thread, wrote the error text.
            Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, writers)
        Finally
            Answer = Nothing
            t.Dispose()
            ' The current directory is restored even if an assertion fails, since later tests
            ' depend on it.
            Environment.CurrentDirectory = cwd
            Directory.Delete(dir, True)
        End Try
    End Sub
End Class
