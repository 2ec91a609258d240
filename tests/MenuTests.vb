Imports VBCGM.Tests.UiHelp

''' <summary>
''' Drives the main window's menus, toolbar items, links and side windows through the TestHost
''' helpers instead of real input, then checks the visible result. Each test starts the form with
''' TestHost.StartForm1, acts with TestHost.Click or by calling a protected handler through
''' TestHost.CallPrivate, and reads back tab texts, dock sizes, recorded dialog texts or the lines a
''' FakeOpener captures. A modal window the program opens is answered by setting TestHost.Answer
''' before the action that opens it. Answer is module-wide and stays set after a test unless a test
''' resets it.
''' </summary>
Public Class MenuTests

    <Fact>
    Sub J19_ShowLogCloseTabsAndResetLayout()
        Dim d As String = TestHost.NewFolder()
        Using New Saved(Path.Combine(Application.StartupPath, "layout.xml"))
            ' With the layout file gone, the start applies no saved layout, so the width read
            ' later is the one the form starts with.
            File.Delete(Path.Combine(Application.StartupPath, "layout.xml"))
            Dim f As VBCGM.Form1 = TestHost.StartForm1()
            Try
                ' Each dropped file becomes a node two levels below the root, and double-clicking
                ' a node opens it as a tab named without its extension. That gives Home, Log, a,
                ' b.
                Drop(f, Touch(d, "a.cgm"), Touch(d, "b.cgm"))
                For Each n As TreeNode In f.TreeView1.Nodes(0).Nodes(0).Nodes
                    f.TreeView1.SelectedNode = n
                    TestHost.CallPrivate(f.TreeView1, "OnDoubleClick", EventArgs.Empty)
                Next
                ' A lambda, so each call reads the tabs as they are after the last command.
                Dim docs = Function() f.DocumentContainer1.Documents.Select(Function(t) t.Text).ToArray()
                Assert.Equal({"Home", "Log", "a", "b"}, docs())
                TestHost.Click(f.tbbshowlog)
                ' The log already has a tab, so showing it must bring that tab forward rather than
                ' add a second one.
                Assert.Same(f.DockControl2, f.DocumentContainer1.ActiveDocument)
                ' Index 2 is tab "a". Closing the active tab leaves b, and the next command closes
                ' every file tab but keeps Home and Log.
                f.DocumentContainer1.ActiveDocument = f.DocumentContainer1.Documents(2)
                TestHost.Click(f.mnuItem7)
                Assert.Equal({"Home", "Log", "b"}, docs())
                TestHost.Click(f.mnuItem9)
                Assert.Equal({"Home", "Log"}, docs())

                ' Widening the left dock by 60 and bringing the options window forward gives the
                ' reset two changes it must undo.
                Dim width As Integer = f.leftSandDock.Width
                f.leftSandDock.Width = width + 60
                f.DCoptions.Activate()
                ' The reset asks first, and the closer timer answers Yes.
                TestHost.Answer = Press("Yes")
                TestHost.Click(f.Mnubutreslay)
                Assert.Equal(width, f.leftSandDock.Width)
                Assert.True(f.DCtree.Visible)
                Assert.False(f.DCoptions.Visible)
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Sub J19_ExitWritesLayoutTheNextStartApplies()
        ' Kept so the finally block can restore it. The test changes it to show that the layout
        ' path comes from Application.StartupPath.
        Dim cwd As String = Environment.CurrentDirectory
        Using New Saved(Path.Combine(Application.StartupPath, "layout.xml"))
            ' Started from another folder: the layout still goes beside the program.
            Environment.CurrentDirectory = TestHost.NewFolder()
            Dim g As VBCGM.Form1 = Nothing
            Try
                Dim f As VBCGM.Form1 = TestHost.StartForm1()
                ' An arbitrary width that the next start must restore exactly.
                f.leftSandDock.Width = 263
                TestHost.Click(f.MenuItem17)
                ' The window closes only through the message loop, so the loop is pumped for up to
                ' 5 seconds.
                Assert.True(TestHost.PumpUntil(Function() f.IsDisposed, 5), "Exit left the window open")
                Assert.Contains("<dock><sanddock>", File.ReadAllText(Path.Combine(Application.StartupPath, "layout.xml")))
                ' Only g is disposed in the finally block, because Exit has already disposed f.
                g = TestHost.StartForm1()
                Assert.Equal(263, g.leftSandDock.Width)
            Finally
                Environment.CurrentDirectory = cwd
                If g IsNot Nothing Then g.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Sub J20_HelpAndWebLinksGoToXdgOpen()
        Dim pdf As String = Path.Combine(Application.StartupPath, "QSVG help.pdf")
        Using opener As New FakeOpener()
            ' The check that the setting begins with "http" stops an empty setting from passing
            ' against an empty opener line.
            Dim forums As String = System.Configuration.ConfigurationManager.AppSettings("FormsUrl")
            Assert.StartsWith("http", forums)
            Dim f As VBCGM.Form1 = TestHost.StartForm1()
            Try
                For Each item As TD.SandBar.ToolbarItemBase In {f.MenuItem21, f.tbbhelp}
                    TestHost.Click(item)
                    Assert.Equal(pdf, opener.NextLine())
                Next
                TestHost.Click(f.MenuItem27)
                Assert.Equal(forums, opener.NextLine())
                TestHost.Click(f.BtnBuy)
                Assert.Equal(System.Configuration.ConfigurationManager.AppSettings("DemoBuy"), opener.NextLine())
                ' LinkLabel3 and LinkLabel6 must open the forums address, and LinkLabel7 must open
                ' the HelpUrl setting. The handler is called directly with the link's first link
                ' area.
                For Each link As LinkLabel In {f.LinkLabel3, f.LinkLabel6, f.LinkLabel7}
                    TestHost.CallPrivate(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                    Assert.Equal(If(link Is f.LinkLabel7, System.Configuration.ConfigurationManager.AppSettings("HelpUrl"), forums), opener.NextLine())
                Next
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Sub J21_AboutShowsVersionScrollsAndClosesOnClickOrFocusLoss()
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        ' Not in a Using block, because it has to outlive both About windows; the finally block
        ' disposes it.
        Dim opener As New FakeOpener()
        Try
            ' SingleOrDefault throws if two About windows are open, which catches a window left
            ' over from an earlier open.
            Dim about = Function() Application.OpenForms.OfType(Of VBCGM.About)().SingleOrDefault()
            TestHost.Click(f.MenuItem29)
            Dim box As VBCGM.About = about()
            Assert.Equal("Version: " & Application.ProductVersion, box.lblversion.Text)
            ' The version the program itself reports, without the source revision.
            Assert.Equal("1.0.0", GetType(VBCGM.About).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False).Cast(Of Reflection.AssemblyInformationalVersionAttribute).Single().InformationalVersion)
            ' The credits scroll upward, so after 500 ms of pumping the label's Top must be
            ' smaller.
            Dim top As Integer = box.lbldev.Top
            TestHost.Pump(500)
            Assert.True(box.lbldev.Top < top, "credits did not move")
            TestHost.CallPrivate(box.Label2, "OnClick", EventArgs.Empty)
            Assert.Equal("http://www.vector-viewer.example/", opener.NextLine())
            TestHost.CallPrivate(box, "OnClick", EventArgs.Empty)
            Assert.True(TestHost.PumpUntil(Function() box.IsDisposed, 5), "click did not close it")

            TestHost.Click(f.MenuItem29)
            box = about()
            ' Moving focus back to the main window's tree must close the About box with no click.
            f.TreeView1.Focus()
            Assert.True(TestHost.PumpUntil(Function() box.IsDisposed, 5), "focus loss did not close it")
        Finally
            opener.Dispose()
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J24_ResultsTabListsTheItems()
        Using host As New Form()
            Dim tab As New VBCGM.resultstab(New ArrayList From {"a.svg", "b.svg"})
            tab.Dock = DockStyle.Fill
            host.Controls.Add(tab)
            ' Showing the host and pumping lets layout run, so the list box gets a real height.
            host.Show()
            TestHost.Pump(100)
            Assert.Equal({"a.svg", "b.svg"}, tab.ListBox1.Items.Cast(Of String))
            Assert.True(tab.ListBox1.Visible AndAlso tab.ListBox1.Height > 0)
        End Using
    End Sub

    <Fact>
    Sub J25_ActivationStaysRefusingAndStoresNothing()
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Assert.False(f.MenuItem30.Visible)
        Dim form As New VBCGM.activate()
        Try
            form.Show()
            ' Cleared so the assertion sees only the dialogs this click opens. A recorded entry is
            ' the caption, then the texts of the dialog's controls joined by spaces.
            TestHost.Dialogs.Clear()
            form.Btn_1stAct.PerformClick()
            Assert.Equal({"Activation - Error: OK"}, TestHost.Dialogs)
            ' The refused activation leaves the stored signature empty.
            Assert.Equal("", VBCGM.activate._sign)
            ' "Enter code" with a made-up code: refused.
            TestHost.Answer = Function(d As Form)
                                  Dim box As TextBox = d.Controls.OfType(Of TextBox).FirstOrDefault()
                                  If box Is Nothing Then Return False
                                  box.Text = "bWFkZSB1cA=="
                                  Return Press("OK")(d)
                              End Function
            TestHost.Dialogs.Clear()
            TestHost.CallPrivate(form.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0)))
            TestHost.CallPrivate(form.LinkLabel2, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(form.LinkLabel2.Links(0)))
            Assert.Equal("Activation - Error: OK", TestHost.Dialogs.Last())
            Assert.Equal("", VBCGM.activate._sign)
            ' The refusal also creates no registry key for the program.
            Assert.Null(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(VBCGM.activate.ProgramKey))
            ' "Send email" hands the address with its subject and body to xdg-open; the form stays.
            Using opener As New FakeOpener()
                form.Button1.PerformClick()
                ' Subject and body are percent-encoded. The body ends with the machine string, so
                ' the expected text is built from the same Generate_Machine call.
                Assert.Equal("mailto:support@vendor.example?Subject=activation&Body=S/N:%20%0D%0ARequest%20String:%20" & VBCGM.FileHelper.Generate_Machine() & "%0D%0A", opener.NextLine())
            End Using
            Assert.True(form.Visible)
            ' Cancel in the dialog the program opens only closes it; its caller ends the program.
            TestHost.Answer = Press("Cancel")
            ' ShowDialog returns once the closer presses Cancel, and the main window must still be
            ' alive.
            Dim dialog As New VBCGM.activate()
            dialog.ShowDialog(f)
            Assert.False(dialog.Visible)
            Assert.False(f.IsDisposed)
        Finally
            f.Dispose()
            TestHost.Answer = Nothing
            ' Dispose, not Close: closing it unactivated ends the whole application.
            form.Dispose()
        End Try
    End Sub
End Class
