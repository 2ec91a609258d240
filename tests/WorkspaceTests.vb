Imports VBCGM.Tests.UiHelp

''' <summary>
''' Tests drive Form1 the way a user would: menu and toolbar clicks, file drops, right-clicks, and
''' direct calls to protected handlers. Before each click that opens a dialog, TestHost.Answer is
''' set to the reply that dialog should get. Results are checked through the names under the Input
''' node, config values read back with config, tree selection, menu visibility and the text of
''' workspace files. One test also starts VBCGM.exe under mono and looks for its window title with
''' xdotool, and the tests that write the config run inside a Saved block over ConfigPath().
''' </summary>
Public Class WorkspaceTests

    <Fact>
    Sub J2_AddCgmFilesSkipsDuplicatesAndUpdatesRecentFiles()
        Dim d As String = TestHost.NewFolder()
        Dim a As String = Touch(d, "a.cgm"), b As String = Touch(d, "b.cgm4")
        Using New Saved(ConfigPath())
            Dim f As VBCGM.Form1 = TestHost.StartForm1()
            Try
                ' The answer is one string holding two quoted paths separated by a space, so a
                ' single dialog reply picks both files.
                TestHost.Answer = ChooseFile("""" & a & """ """ & b & """")
                TestHost.Click(f.MenuItem12)
                ' Picks a again through the toolbar button, so the same file is added by a second
                ' route.
                TestHost.Answer = ChooseFile(a)
                TestHost.Click(f.tbbOpenFile)
                Assert.Equal({"a.cgm", "b.cgm4"}, InputNames(f))
                Dim cfg As New VBCGM.config(ConfigPath())
                ' Tracing the order: a, then b is added, so b is in f1 and a in f2. Re-picking a
                ' is skipped and does not move a to the top, so the order stays {b, a}.
                Assert.Equal({b, a}, {cfg.GetValue("f1"), cfg.GetValue("f2")})
                Assert.Equal({"b.cgm4", "a.cgm"}, {f.f1.Text, f.f2.Text})
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Sub J3_AddCgmFolderTakesItsCgmFilesOnce()
        Dim d As String = TestHost.NewFolder()
        ' c.txt must be left out, because only the two CGM extensions are taken.
        Touch(d, "a.cgm") : Touch(d, "b.cgm4") : Touch(d, "c.txt")
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            ' The folder the user browses to; the dialog opens on it.
            f.FBrowse1.SelectedPath = d
            TestHost.Answer = Press("OK")
            ' The same folder is added by both the menu item and the toolbar button, yet each file
            ' must appear only once.
            TestHost.Click(f.MenuItem13)
            TestHost.Click(f.tbbopenfolder)
            ' The result is sorted before comparing, so the order of the folder listing does not
            ' affect the test.
            Assert.Equal({"a.cgm", "b.cgm4"}, InputNames(f).OrderBy(Function(n) n))
        Finally
            TestHost.Answer = Nothing
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J4_DroppedCgmFilesGoUnderInput()
        Dim d As String = TestHost.NewFolder()
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            ' b.CGM4 checks that the extension match ignores case. c.svg must be rejected.
            Drop(f, Touch(d, "a.cgm"), Touch(d, "b.CGM4"), Touch(d, "c.svg"))
            Assert.Equal({"a.cgm", "b.CGM4"}, InputNames(f))
            ' Tag is read late-bound. The file's output path is its own folder with the extension
            ' changed to .svg.
            Assert.Equal(Path.Combine(d, "a.svg"), f.TreeView1.Nodes(0).Nodes(0).Nodes(0).Tag.outputpath)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J16_WorkspaceSaveLoadRecentStartupAndCommandLine()
        Dim d As String = TestHost.NewFolder()
        Dim a As String = Touch(d, "a.cgm"), b As String = Touch(d, "b.cgm")
        Dim ws As String = Path.Combine(d, "ws.qsb"), ws2 As String = Path.Combine(d, "ws2.qsb")
        Using New Saved(ConfigPath())
            Dim f As VBCGM.Form1 = TestHost.StartForm1()
            Try
                TestHost.Answer = Press("Yes")
                TestHost.Click(f.MnuButNewProj)
                Drop(f, a, b)
                TestHost.Answer = ChooseFile(ws)
                TestHost.Click(f.MenuItem15)
                ' The saved file is compact XML with no whitespace, and it lists the inputs in the
                ' order they were dropped.
                Assert.Equal("<Batch><cgm>" & a & "</cgm><cgm>" & b & "</cgm></Batch>", File.ReadAllText(ws))
                Assert.Equal("ws.qsb", f.b1.Text)

                TestHost.Answer = Press("Yes")
                TestHost.Click(f.MnuButNewProj)
                Assert.Empty(InputNames(f))
                ' The first recent-workspace link reopens ws after the project was cleared.
                TestHost.Click(f.mnubutrecent1)
                Assert.Equal({"a.cgm", "b.cgm"}, InputNames(f))
                Assert.Equal("Quick.SVG 2005  - ws", f.Text)

                ' LblSetWS stores the open workspace as "startup" in the config.
                TestHost.Click(f.LblSetWS)
                Assert.Equal(ws, New VBCGM.config(ConfigPath()).GetValue("startup"))
                File.WriteAllText(ws2, "<Batch><cgm>" & a & "</cgm></Batch>")
                ' With no argument, the launched program must open the startup workspace.
                Assert.True(StartsWithTitle(Nothing, "Quick.SVG 2005 - ws Demo"), "startup project not loaded")
                ' A workspace given on the command line takes precedence over the startup one.
                Assert.True(StartsWithTitle(ws2, "Quick.SVG 2005 - ws2 Demo"), "command-line workspace not loaded")

                File.Delete(ws)
                ' Dialogs is cleared, so the check below sees only the dialog raised by this link
                ' click.
                TestHost.Dialogs.Clear()
                ' The protected handler is called with an empty Link instead of clicking the
                ' label.
                TestHost.CallPrivate(f.b1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(New LinkLabel.Link()))
                ' The recorded entry is the dialog title followed by its buttons.
                Assert.Equal({"File - Error: Yes No"}, TestHost.Dialogs)
                Dim cfg As New VBCGM.config(ConfigPath())
                ' The missing workspace must be removed from all five recent slots.
                Assert.DoesNotContain(ws, {"b1", "b2", "b3", "b4", "b5"}.Select(Function(k) cfg.GetValue(k)))
                Assert.NotEqual("ws.qsb", f.b1.Text)

                ' Load takes .cgm4 and upper-case names; after Save As, Save writes the file saved as.
                Dim c As String = Touch(d, "c.cgm4"), big As String = Touch(d, "E.CGM")
                File.WriteAllText(ws2, "<Batch><cgm>" & c & "</cgm><cgm>" & big & "</cgm></Batch>")
                TestHost.Answer = ChooseFile(ws2)
                TestHost.Click(f.MenuItem14)
                Assert.Equal({"c.cgm4", "E.CGM"}, InputNames(f))
                Dim ws3 As String = Path.Combine(d, "ws3.qsb")
                TestHost.Answer = ChooseFile(ws3)
                ' After Save As to ws3, removing the first input (c.cgm4) and then using plain
                ' Save must write to ws3 and leave ws2 untouched.
                TestHost.Click(f.MenuItem16)
                f.TreeView1.Nodes(0).Nodes(0).Nodes(0).Remove()
                TestHost.Click(f.MenuItem15)
                Assert.Equal("<Batch><cgm>" & big & "</cgm></Batch>", File.ReadAllText(ws3))
                Assert.Equal("<Batch><cgm>" & c & "</cgm><cgm>" & big & "</cgm></Batch>", File.ReadAllText(ws2))

                ' A file that is not a workspace is refused and leaves the open one as it was.
                TestHost.Answer = ChooseFile(Touch(d, "bad.qsb"))
                TestHost.Click(f.MenuItem14)
                ' Only E.CGM remains, from the removal above.
                Assert.Equal({"E.CGM"}, InputNames(f))
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Starts VBCGM.exe as the README does, with arg if given; true when its window gets title.</summary>
    Private Function StartsWithTitle(ByVal arg As String, ByVal title As String) As Boolean
        ' The argument is quoted, so paths that contain spaces reach the program as one argument.
        Dim psi As New System.Diagnostics.ProcessStartInfo("mono", "VBCGM.exe" & If(arg Is Nothing, "", " """ & arg & """"))
        psi.WorkingDirectory = Application.StartupPath
        psi.UseShellExecute = False
        ' MONO_IOMAP=all makes mono's file lookups ignore case and path-separator differences.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            Try
                ' The process is killed in every case, so no instance is still running for the
                ' next launch.
                Return TestHost.PumpUntil(Function() WindowFound(title), 15)
            Finally
                p.Kill()
                p.WaitForExit()
            End Try
        End Using
    End Function

    Private Function WindowFound(ByVal title As String) As Boolean
        ' xdotool's --name takes a regular expression. ^ and $ force a match on the whole title,
        ' and dots are escaped, so "Quick.SVG 2005 - ws Demo" becomes ^Quick\.SVG 2005 - ws Demo$.
        Dim psi As New System.Diagnostics.ProcessStartInfo("xdotool", "search --name ""^" & title.Replace(".", "\.") & "$""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            ' Output is read to the end before waiting, so a full pipe cannot block the child
            ' process.
            Dim found As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Each poll pauses 200 ms, which spaces out repeated searches.
            Threading.Thread.Sleep(200)
            Return found.Trim() <> ""
        End Using
    End Function

    <Fact>
    Sub J17_TreeContextMenuRemovesAndSpaceJumpsToOutput()
        Dim d As String = TestHost.NewFolder()
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Drop(f, Touch(d, "a.cgm"), Touch(d, "b.cgm"))
            Dim input As TreeNode = f.TreeView1.Nodes(0).Nodes(0)
            ' The Output node a conversion of a.cgm adds.
            Dim svg As New TreeNode("a.svg")
            svg.Tag = Path.Combine(d, "a.svg")
            f.TreeView1.Nodes(0).Nodes(1).Nodes.Add(svg)
            f.TreeView1.ExpandAll()
            TestHost.Pump(100)

            Dim a As TreeNode = input.Nodes(0)
            RightClick(f, a)
            Assert.Same(a, f.TreeView1.SelectedNode)
            ' On a file node, only the file actions (MenuItem1, MenuItem31) are shown.
            Assert.Equal({True, True, False, False, False}, {f.MenuItem1.Visible, f.MenuItem31.Visible, f.MenuItem20.Visible, f.Mnutreecompare.Visible, f.MnuButclearall.Visible})
            ' Space moves the selection from a.cgm to its output node, and pressing it again moves
            ' back.
            TestHost.CallPrivate(f.TreeView1, "OnKeyPress", New KeyPressEventArgs(" "c))
            Assert.Same(svg, f.TreeView1.SelectedNode)
            TestHost.CallPrivate(f.TreeView1, "OnKeyPress", New KeyPressEventArgs(" "c))
            Assert.Same(a, f.TreeView1.SelectedNode)
            TestHost.Click(f.MenuItem1)
            Assert.Equal({"b.cgm"}, InputNames(f))

            RightClick(f, input)
            Assert.Same(input, f.TreeView1.SelectedNode)
            ' On the Input folder node, the file actions are hidden and Clear All is offered.
            Assert.Equal({False, False, True}, {f.MenuItem1.Visible, f.MenuItem31.Visible, f.MnuButclearall.Visible})
            TestHost.Answer = Press("Yes")
            TestHost.Click(f.MnuButclearall)
            Assert.Empty(InputNames(f))
        Finally
            ' Answer is reset, so no stale reply answers a dialog in a later test.
            TestHost.Answer = Nothing
            f.Dispose()
        End Try
    End Sub
End Class
