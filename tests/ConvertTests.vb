Imports System.Xml

''' <summary>
''' The conversion jobs J5-J12 and J18 through Form1: CGM files dropped on the Project tree (J4),
''' then the toolbar or context menu, with the Options-tab settings the user sets.
''' </summary>
Public Class ConvertTests

    ' A 1000 x 500 drawing with one polyline.
    Private Shared Function Small() As Byte()
        ' Picture sets the VDC extent to (0,0)-(1000,500). The one element added after it, class 4
        ' id 1 with the points (0,0) and (1000,500), is the POLYLINE that J18 expects between
        ' BEGIN PICTURE BODY and END PICTURE.
        Return CgmFile.Picture(0, 0, 1000, 500).El(4, 1, CgmFile.I16(0, 0, 1000, 500)).Finish()
    End Function

    ' n circles: about 10 microseconds each to translate.
    Private Shared Function Circles(ByVal n As Integer) As Byte()
        ' Each circle is a short-form element: 6 data bytes under one header word, so 8 bytes
        ' apiece. 150000 circles make about 1.2 MB and, at the rate above, about 1.5 s of work;
        ' 400000 make about 3.2 MB and 4 s.
        Dim f As CgmFile = CgmFile.Picture(0, 0, 1000, 1000)
        For k As Integer = 1 To n
            ' k Mod 1000 keeps every centre x inside the 1000-wide extent, while y 500 and radius
            ' 40 are the same for all circles.
            f.El(4, 12, CgmFile.I16(k Mod 1000, 500, 40))
        Next
        Return f.Finish()
    End Function

    Private Shared Function Write(ByVal folder As String, ByVal name As String, ByVal data As Byte()) As String
        ' Overwrites any file already at the path; the full path returned is what the tests drop
        ' and then look for in log lines.
        Dim p As String = Path.Combine(folder, name)
        File.WriteAllBytes(p, data)
        Return p
    End Function

    Private Shared Function Status(ByVal f As VBCGM.Form1) As String
        ' The second panel of the status bar, where a batch ends with "Done" or, after Stop,
        ' "Stopped!" (J7).
        Return f.StatusBar1.Panels(1).Text
    End Function

    ' Clicks a start item, waits for the batch to end ("Done") and for the tree updates posted by
    ' the worker.
    Private Shared Sub Convert(ByVal f As VBCGM.Form1, ByVal item As TD.SandBar.ToolbarItemBase)
        TestHost.Click(item)
        ' Assert.True fails the test if PumpUntil stops waiting before the status reads "Done"
        ' with the timer off; J7 clicks directly instead, because its batch ends at "Stopped!".
        Assert.True(TestHost.PumpUntil(Function() Status(f) = "Done" AndAlso Not f.Timer1.Enabled))
        TestHost.Pump(200)
    End Sub

    Private Shared Function Outputs(ByVal f As VBCGM.Form1) As String()
        ' Nodes(0) is the project root: its first child holds the dropped inputs (J6 right-clicks
        ' them, J18 reads under them) and its second child the written outputs, listed here by
        ' name.
        Return f.TreeView1.Nodes(0).Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Private Shared Sub SetField(ByVal f As VBCGM.Form1, ByVal name As String, ByVal value As Object)
        ' GetField gives Nothing for a name that is not a non-public instance field, so a misspelt
        ' name ends in a NullReferenceException rather than a silent pass; the value's type must
        ' also suit the field's.
        f.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, value)
    End Sub

    Private Shared Function Svg(ByVal p As String) As XmlElement
        Dim d As New XmlDocument
        ' Load throws if the file is missing or is not well-formed XML, so each call also proves
        ' that the output exists.
        d.Load(p)
        Return d.DocumentElement
    End Function

    <Fact>
    Sub J5_ConvertAllWritesSvgBesideEachCgmAndLogs()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small()), b As String = Write(dir, "b.cgm", Small())
        ' Plain ASCII text, which the converter must reject while the run still finishes and
        ' converts the other files.
        Dim bad As String = Write(dir, "bad.cgm", Text.Encoding.ASCII.GetBytes("This is not a CGM file."))
        ' Enough more that the log box scrolls while the Log tab is in front.
        Dim more As String() = Enumerable.Range(1, 40).Select(Function(k) Write(dir, "m" & k & ".cgm", Small())).ToArray()
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Drop(f, a, b, bad)
            Drop(f, more)
            ' Brings the Log tab forward before the run, so the box being written during the
            ' conversion is the one on screen.
            TestHost.Click(f.tbbshowlog)
            Dim writers As New HashSet(Of Integer)
            ' Added after the drops and the tab switch, so only writes made during the conversion
            ' are recorded.
            AddHandler f.TextBox1.TextChanged, Sub() writers.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            Convert(f, f.tbbconvert)
            ' The log box is written from the form's thread alone.
            Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, writers)
            Assert.Equal("svg", Svg(Path.Combine(dir, "a.svg")).LocalName)
            Assert.Equal("svg", Svg(Path.Combine(dir, "b.svg")).LocalName)
            ' The rejected file leaves no SVG under its output name.
            Assert.False(File.Exists(Path.Combine(dir, "bad.svg")))
            ' a, b and the 40 extras are valid and bad is not: 43 files dropped, 42 outputs listed
            ' and 42 successes logged.
            Assert.Equal(42, Outputs(f).Length)
            ' The same checks run on the Log box and on the convert.log written in the files'
            ' folder.
            For Each log As String In {f.TextBox1.Text, File.ReadAllText(Path.Combine(dir, "convert.log"))}
                ' Split on LF alone; a CR left at a line's end does not affect the Contains
                ' checks.
                Dim lines As String() = log.Split({vbLf}, StringSplitOptions.None)
                Assert.Contains("Attempting Conversion: " & Path.Combine(dir, "a.svg"), log)
                Assert.Equal(42, lines.Count(Function(l) l.Contains("Conversion Completed Successfully")))
                Assert.Contains("Error during conversion: Not a binary CGM file", log)
                ' Each result follows the attempt it answers.
                Dim results As String() = lines.Where(Function(l) l.IndexOf("conversion", StringComparison.OrdinalIgnoreCase) >= 0).ToArray()
                For k As Integer = 0 To results.Length - 1 Step 2
                    Assert.Contains("Attempting Conversion", results(k))
                    Assert.DoesNotContain("Attempting Conversion", results(k + 1))
                Next
            Next
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J6_ConvertSelectedConvertsThatFileAlone()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small()), b As String = Write(dir, "b.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Drop(f, a, b)
            f.TreeView1.ExpandAll()
            ' ExpandAll makes the input nodes reachable; Nodes(0).Nodes(0).Nodes(1) is the second
            ' dropped file, b.cgm.
            RightClick(f, f.TreeView1.Nodes(0).Nodes(0).Nodes(1))
            ' The entry must be shown on the node's context menu before it is clicked.
            Assert.True(f.MenuItem31.Visible)
            Convert(f, f.MenuItem31)
            Assert.True(File.Exists(Path.Combine(dir, "b.svg")))
            Assert.False(File.Exists(Path.Combine(dir, "a.svg")))
            ' Only b.svg is listed under the outputs node, and a.cgm stays unconverted on disk.
            Assert.Equal({"b.svg"}, Outputs(f))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J7_StopAbortsTheRunningConversionAndClearsTheQueue()
        Dim dir As String = TestHost.NewFolder()
        ' 150000 circles, about 1.5 s by the estimate above: long enough to still be running when
        ' Stop is clicked, with b.cgm waiting in the queue behind it.
        Dim slow As String = Write(dir, "slow.cgm", Circles(150000)), b As String = Write(dir, "b.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            f.memcombo.Text = "1000 mb"
            Drop(f, slow, b)
            ' Clicked directly rather than through Convert, because this batch never reaches
            ' "Done".
            TestHost.Click(f.tbbconvert)
            ' Waits until the worker thread held in f.t has started.
            Assert.True(TestHost.PumpUntil(Function() f.t IsNot Nothing AndAlso f.t.IsAlive, 10))
            ' Kept in a local so the Join below waits on the thread that was running, whatever f.t
            ' holds after Stop.
            Dim worker As Threading.Thread = f.t
            TestHost.Click(f.tbbStop)
            ' Checked with no pumping after the click: Stop has emptied the queue, set
            ' StatusBarPanel1 and disabled its own button before returning.
            Assert.Equal(0, CType(TestHost.GetPrivate(f, "processQueue"), Collections.Queue).Count)
            Assert.Equal("Stopped!", f.StatusBarPanel1.Text)
            Assert.False(f.tbbStop.Enabled)
            ' The worker must end within 5 s of Stop.
            Assert.True(worker.Join(5000))
            ' The pause lets anything the ending worker posted run. After it, the status must
            ' still read "Stopped!" and the timer must stay off.
            TestHost.Pump(500)
            Assert.False(f.Timer1.Enabled)
            Assert.Equal("Stopped!", Status(f))
            ' Neither the aborted file nor the queued b.cgm produced any output.
            Assert.False(File.Exists(Path.Combine(dir, "slow.svg")))
            Assert.False(File.Exists(Path.Combine(dir, "b.svg")))
            Assert.Empty(Outputs(f))
        Finally
            f.Dispose()
            File.Delete(slow)
        End Try
    End Sub

    <Fact>
    Sub J8_ConversionOverTheTimeoutIsAbortedAndLoggedInItsOwnFolder()
        Dim dir As String = TestHost.NewFolder(), dir2 As String = TestHost.NewFolder()
        ' 400000 circles, about 4 s at the estimated rate, well over the 1 s timeout set below.
        ' b.cgm sits in another folder, so each folder's convert.log can be checked on its own.
        Dim slow As String = Write(dir, "slow.cgm", Circles(400000)), b As String = Write(dir2, "b.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            ' The test relies on this box being ticked from the start.
            Assert.True(f.CheckBox4.Checked)
            f.memcombo.Text = "1000 mb"
            ' slow.cgm is dropped first, so it times out before b.cgm runs; the batch still ends
            ' at "Done" because b.cgm completes.
            f.timeoutcombo.Text = "1 sec"
            Drop(f, slow, b)
            Convert(f, f.tbbconvert)
            Assert.False(File.Exists(Path.Combine(dir, "slow.svg")))
            Assert.Equal("svg", Svg(Path.Combine(dir2, "b.svg")).LocalName)
            ' Each folder's log holds its own file's lines, in order, and the Log tab both in turn.
            Dim aborted As String() = {"Attempting Conversion: " & Path.Combine(dir, "slow.svg"), "Thread aborted by Timeout", "Error during conversion: Thread was being aborted"}
            Dim converted As String() = {"Attempting Conversion: " & Path.Combine(dir2, "b.svg"), "Conversion Completed Successfully"}
            ' InOrder demands exactly these lines: three in dir's log and two in dir2's. The Log
            ' box holds all five, with the aborted file's lines first because it ran first.
            InOrder(File.ReadAllText(Path.Combine(dir, "convert.log")), aborted)
            InOrder(File.ReadAllText(Path.Combine(dir2, "convert.log")), converted)
            InOrder(f.TextBox1.Text, aborted.Concat(converted).ToArray())
        Finally
            f.Dispose()
            File.Delete(slow)
        End Try
    End Sub

    Private Shared Sub InOrder(ByVal log As String, ByVal expected As String())
        ' Splitting on both CR and LF with empty entries removed counts a CRLF ending once and
        ' ignores blank lines.
        Dim lines As String() = log.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' An equal count means no extra line is allowed before, between or after the expected
        ' ones.
        Assert.Equal(expected.Length, lines.Length)
        For k As Integer = 0 To lines.Length - 1
            ' Each line need only contain its expected text, so other text on the same line does
            ' not matter.
            Assert.Contains(expected(k), lines(k))
        Next
    End Sub

    <Fact>
    Sub J9_ViewportTranslationFitsTheDrawingIntoTheViewport()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Drop(f, a)
            ' The test asserts this box is ticked by default before relying on the translation.
            Assert.True(f.CheckBox5.Checked)
            f.XViewport = 800
            f.YViewport = 600
            Convert(f, f.tbbconvert)
            Dim root As XmlElement = Svg(Path.Combine(dir, "a.svg"))
            Assert.Equal({"800", "600", "0 0 800 600"}, {root.GetAttribute("width"), root.GetAttribute("height"), root.GetAttribute("viewBox")})
            ' 0.8 is the smaller of 800 / 1000 = 0.8 and 600 / 500 = 1.2, so the 1000 x 500
            ' drawing fills the 800-wide viewport and leaves height to spare.
            Assert.Contains("scale(0.8)", CType(root.ChildNodes(0), XmlElement).GetAttribute("transform"))

            f.CheckBox5.Checked = False
            ' The input stays in the tree, so the toolbar button converts it again and a.svg is
            ' overwritten.
            Convert(f, f.tbbconvert)
            root = Svg(Path.Combine(dir, "a.svg"))
            ' Without the translation the size is the drawing's own. The viewBox starts at y -500
            ' and spans 500, covering y from -500 to 0.
            Assert.Equal({"1000", "500", "0 -500 1000 500"}, {root.GetAttribute("width"), root.GetAttribute("height"), root.GetAttribute("viewBox")})
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J10_SvgzIsWrittenAndThresholdModeCompressesOnlyLargeFiles()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            ' Ticked before the drop and the run, it makes the conversion write only the
            ' compressed file.
            f.ChkboxSVGZ.Checked = True
            Drop(f, a)
            Convert(f, f.tbbconvert)
            Assert.False(File.Exists(Path.Combine(dir, "a.svg")))
            Assert.Equal({"a.svgz"}, Outputs(f))
            ' GZipStream decompresses the .svgz so the XML inside can be loaded as Svg would load
            ' a plain file.
            Using z As New Compression.GZipStream(File.OpenRead(Path.Combine(dir, "a.svgz")), Compression.CompressionMode.Decompress)
                Dim d As New XmlDocument
                d.Load(z)
                Assert.Equal("svg", d.DocumentElement.LocalName)
                Assert.Equal("0 0 10000 10000", d.DocumentElement.GetAttribute("viewBox"))
            End Using

            ' Threshold 1 KB, original kept: the small SVG (under 1 KB) stays uncompressed.
            f.TreeView1.Nodes(0).Nodes(0).Nodes.Clear()
            ' The input nodes were just cleared, so a.cgm is not converted again. svgz and
            ' svgzsize are set through reflection as private fields, and svgzdel directly.
            SetField(f, "svgz", True)
            SetField(f, "svgzsize", 1.0)
            f.svgzdel = False
            ' small.cgm is Small() again; big.cgm's 100 circles give an SVG large enough to be
            ' compressed at the 1 KB threshold.
            Drop(f, Write(dir, "small.cgm", Small()), Write(dir, "big.cgm", Circles(100)))
            Convert(f, f.tbbconvert)
            Assert.True(New FileInfo(Path.Combine(dir, "small.svg")).Length < 1024)
            Assert.False(File.Exists(Path.Combine(dir, "small.svgz")))
            ' big.svg and big.svgz both exist because the original is kept.
            Assert.True(File.Exists(Path.Combine(dir, "big.svg")))
            Assert.True(File.Exists(Path.Combine(dir, "big.svgz")))
        Finally
            f.Dispose()
        End Try
    End Sub

    ' Each filter adds its name to the root's data-order, and the filename and seed it is given.
    Private Shared Function Xsl(ByVal name As String) As String
        ' The template matches only the root element. It copies the root and its attributes,
        ' rewrites data-order as its old value plus the filter's name, and sets data-file and
        ' data-seed from the two parameters. The children are copied unchanged, so x applied
        ' before y leaves "xy".
        Return "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'>" & _
            "<xsl:param name='filename'/><xsl:param name='seed'/>" & _
            "<xsl:template match='/*'><xsl:copy><xsl:copy-of select='@*'/>" & _
            "<xsl:attribute name='data-order'><xsl:value-of select='concat(@data-order, """ & name & """)'/></xsl:attribute>" & _
            "<xsl:attribute name='data-file'><xsl:value-of select='$filename'/></xsl:attribute>" & _
            "<xsl:attribute name='data-seed'><xsl:value-of select='$seed'/></xsl:attribute><xsl:copy-of select='node()'/></xsl:copy></xsl:template>" & _
            "</xsl:stylesheet>"
    End Function

    <Fact>
    Sub J11_FiltersChosenInDchAreAppliedInTheirOrderWithFilenameAndSeed()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        ' The filters folder beside the test's executable; made records whether the test created
        ' it, so the cleanup removes the folder only in that case.
        Dim filters As String = Path.Combine(Application.StartupPath, "filters")
        Dim made As Boolean = Not Directory.Exists(filters)
        Directory.CreateDirectory(filters)
        File.WriteAllText(Path.Combine(filters, "x.xsl"), Xsl("x"))
        File.WriteAllText(Path.Combine(filters, "y.xsl"), Xsl("y"))
        Dim order As String = Nothing
        ' The config file is deleted inside the Saved scope, so Form1 starts with no config file.
        Using New UiHelp.Saved(UiHelp.ConfigPath())
            File.Delete(UiHelp.ConfigPath())
            Dim f As VBCGM.Form1 = TestHost.StartForm1()
            Try
                ' In DCH both are ticked, the second is moved up, down and up again with the arrow
                ' buttons, then OK.
                TestHost.Answer = Function(d As Form)
                                      Dim h As VBCGM.DCH = TryCast(d, VBCGM.DCH)
                                      If h Is Nothing Then Return False
                                      ' Captured before any change: the listed names reversed, by
                                      ' first letter. With exactly x.xsl and y.xsl listed, this is
                                      ' the order the moves below leave.
                                      order = String.Concat(h.listFilters.Items.Cast(Of String).Reverse().Select(Function(n) n.Substring(0, 1)))
                                      h.listFilters.SetItemChecked(0, True)
                                      h.listFilters.SetItemChecked(1, True)
                                      ' The item at index 1 is moved up to 0, moved back down from
                                      ' 0, then up again, so the two end swapped: the reverse of
                                      ' the starting list.
                                      h.listFilters.SelectedIndex = 1
                                      h.Button3.PerformClick()
                                      h.listFilters.SelectedIndex = 0
                                      h.Button4.PerformClick()
                                      h.listFilters.SelectedIndex = 1
                                      h.Button3.PerformClick()
                                      h.Button1.PerformClick()
                                      Return True
                                  End Function
                ' MenuItem18 opens DCH; the Answer above runs in it and closes it with OK.
                TestHost.Click(f.MenuItem18)
                ' Exactly two entries shows that only x.xsl and y.xsl are in the filters folder.
                Assert.Equal(2, order.Length)
                ' CheckBox3 turns on the chosen filters; J12 unticks it to turn off both the
                ' filters and the menu.
                f.CheckBox3.Checked = True
                Drop(f, a)
                Convert(f, f.tbbconvert)
                Dim root As XmlElement = Svg(Path.Combine(dir, "a.svg"))
                ' data-order grows by one letter per filter, so equality proves both filters ran,
                ' once each, in the order set in DCH.
                Assert.Equal(order, root.GetAttribute("data-order"))
                ' The filename parameter receives the input's name without its folder.
                Assert.Equal("a.cgm", root.GetAttribute("data-file"))
                ' The seed equals the hash code of the input's full path, computed here in the
                ' same process as the conversion.
                Assert.Equal(a.GetHashCode().ToString(), root.GetAttribute("data-seed"))
                ' The filters copy children unchanged, so the drawing's g element is still first.
                Assert.Equal("g", root.FirstChild.LocalName)

                ' A filter that fails at run time is reported; the drawing stays, and the other
                ' filters still apply to it.
                File.WriteAllText(Path.Combine(filters, "w.xsl"), "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'>" & _
                    "<xsl:template match='/'><xsl:message terminate='yes'>stop</xsl:message></xsl:template></xsl:stylesheet>")
                TestHost.Answer = Function(d As Form)
                                      Dim h As VBCGM.DCH = TryCast(d, VBCGM.DCH)
                                      If h Is Nothing Then Return False
                                      ' Only w.xsl is ticked here; x.xsl and y.xsl stay ticked
                                      ' from before, as the check below shows.
                                      h.listFilters.SetItemChecked(h.listFilters.Items.IndexOf("w.xsl"), True)
                                      h.Button1.PerformClick()
                                      Return True
                                  End Function
                TestHost.Click(f.MenuItem18)
                ' Cleared so the error dialog found below comes from this run.
                TestHost.Dialogs.Clear()
                Convert(f, f.tbbconvert)
                ' xsl:message with terminate='yes' stops the transform with an error, and the form
                ' reports it in a dialog.
                Assert.Contains(TestHost.Dialogs, Function(t) t.StartsWith("Error - Transforming"))
                root = Svg(Path.Combine(dir, "a.svg"))
                ' The letters are sorted because where w.xsl falls in the order is not set here.
                ' "xy" proves x and y each ran once and the failing filter added nothing.
                Assert.Equal("xy", String.Concat(root.GetAttribute("data-order").OrderBy(Function(c) c)))
                Assert.Equal("g", root.FirstChild.LocalName)
            Finally
                f.Dispose()
                File.Delete(Path.Combine(filters, "w.xsl"))
                File.Delete(Path.Combine(filters, "x.xsl"))
                File.Delete(Path.Combine(filters, "y.xsl"))
                If made Then Directory.Delete(filters)
            End Try
        End Using
    End Sub

    ' In the menu editor: a menu, an item with an action and a separator under the root, saved.
    Private Shared Sub BuildMenu(ByVal m As VBCGM.cmenu)
        Dim root As TreeNode = m.TreeView1.Nodes(0)
        ' The root is selected before each add, so the menu, the item and the separator all go
        ' directly under it, giving the flat order J12 finds after the header.
        m.TreeView1.SelectedNode = root
        m.MenuItem2.PerformClick()
        m.TreeView1.SelectedNode = root
        m.MenuItem3.PerformClick()
        ' Fills in the item just added: its text and its action, which J12 later checks in the
        ' SVG.
        m.txtText.Text = "Zoom In"
        m.txtAction.SelectedItem = "ZoomIn"
        m.TreeView1.SelectedNode = root
        m.MenuItem4.PerformClick()
        ' Button1 saves and Button2 closes; the save's file dialog is answered with menu.xml by
        ' the caller's Answer.
        m.Button1.PerformClick()
        m.Button2.PerformClick()
    End Sub

    <Fact>
    Sub J12_MenuMadeInTheEditorIsAddedToEachSvg()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small()), b As String = Write(dir, "b.cgm", Small())
        ' The menu file the editor writes and later loads; every file dialog in the first part
        ' chooses it.
        Dim menu As String = Path.Combine(dir, "menu.xml")
        Using New UiHelp.Saved(UiHelp.ConfigPath())
            File.Delete(UiHelp.ConfigPath())
            Dim f As VBCGM.Form1 = TestHost.StartForm1()
            Try
                ' DCH's link opens the editor; its box is ticked after. Each runs after the
                ' closer's tick, so the closer answers the windows they open meanwhile.
                Dim opened As New List(Of Form)
                TestHost.Answer = Function(d As Form)
                                      ' A form seen before is only acknowledged, so its steps are
                                      ' not posted a second time.
                                      If opened.Contains(d) Then Return True
                                      Dim h As VBCGM.DCH = TryCast(d, VBCGM.DCH)
                                      Dim m As VBCGM.cmenu = TryCast(d, VBCGM.cmenu)
                                      ' Any other window, here the editor's file dialog, is
                                      ' answered with menu.xml.
                                      If h Is Nothing AndAlso m Is Nothing Then Return UiHelp.ChooseFile(menu)(d)
                                      opened.Add(d)
                                      If m IsNot Nothing Then
                                          ' Posted with BeginInvoke so the steps run inside the
                                          ' open dialog's message loop once it is showing.
                                          m.BeginInvoke(New Action(Sub() BuildMenu(m)))
                                      Else
                                          h.BeginInvoke(New Action(Sub()
                                                                       TestHost.CallPrivate(h.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(h.LinkLabel1.Links(0)))
                                                                       ' Ticked only after the link's editor has closed,
                                                                       ' then confirmed with OK.
                                                                       h.CheckBox5.Checked = True
                                                                       h.Button1.PerformClick()
                                                                   End Sub))
                                      End If
                                      Return True
                                  End Function
                ' LinkLabel4 on Form1 opens DCH, which opens the editor, so two windows are
                ' handled.
                TestHost.CallPrivate(f.LinkLabel4, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkLabel4.Links(0)))
                Assert.Equal(2, opened.Count)
                f.CheckBox3.Checked = True
                Drop(f, a, b)
                Convert(f, f.tbbconvert)
                For Each name As String In {"a.svg", "b.svg"}
                    Dim root As XmlElement = Svg(Path.Combine(dir, name))
                    ' Single throws when the root has no defs child or more than one.
                    Dim defs As XmlElement = root.ChildNodes.OfType(Of XmlElement).Single(Function(e) e.LocalName = "defs")
                    Dim made As XmlElement = defs.FirstChild
                    Assert.Equal("myCustomMenu", made.GetAttribute("id"))
                    Assert.Equal({"header", "menu", "item", "separator"}, made.ChildNodes.Cast(Of XmlNode).Select(Function(n) n.LocalName).ToArray())
                    ' Index 2 is the item BuildMenu filled in, after the header and the menu.
                    Assert.Equal("ZoomIn", CType(made.ChildNodes(2), XmlElement).GetAttribute("action"))
                    Assert.Equal("Zoom In", made.ChildNodes(2).InnerText)
                    ' The script comes last and looks the menu up by its id.
                    Dim script As XmlElement = root.LastChild
                    Assert.Equal("script", script.LocalName)
                    Assert.Contains("getElementById('myCustomMenu')", script.InnerText)
                Next

                ' In the editor again: a change, not saved ("No"), then Load; closed without a change
                ' since, it asks nothing more.
                TestHost.Dialogs.Clear()
                TestHost.Answer = Function(d As Form)
                                      Dim m As VBCGM.cmenu = TryCast(d, VBCGM.cmenu)
                                      ' The Save question raised by Load over the unsaved change
                                      ' is answered No; the file dialog after it picks menu.xml.
                                      If d.Text = "Save" Then Return UiHelp.Press("No")(d)
                                      If m Is Nothing Then Return UiHelp.ChooseFile(menu)(d)
                                      If Not opened.Contains(m) Then
                                          opened.Add(m)
                                          m.BeginInvoke(New Action(Sub()
                                                                       m.TreeView1.SelectedNode = m.TreeView1.Nodes(0)
                                                                       m.MenuItem3.PerformClick()
                                                                       m.Button5.PerformClick()
                                                                       m.Button2.PerformClick()
                                                                   End Sub))
                                      End If
                                      Return True
                                  End Function
                Dim editor As New VBCGM.cmenu
                editor.ShowDialog()
                ' One Save question in all, so closing after the Load asked nothing.
                Assert.Equal(1, TestHost.Dialogs.Where(Function(t) t.StartsWith("Save:")).Count())

                ' The editor once more (menu.xml loads), with steps run in it, then closed; a
                ' question to save is answered "No".
                Dim junk As String = Path.Combine(dir, "junk.xml")
                ' Not XML, for the load that must fail in the last session.
                File.WriteAllText(junk, "junk")
                Dim edit = Sub(steps As Action(Of VBCGM.cmenu))
                               Dim m As New VBCGM.cmenu
                               ' Save questions are refused, Open picks junk.xml, other windows
                               ' are left unanswered, and the editor gets its steps and then Close
                               ' the first time only.
                               TestHost.Answer = Function(d As Form)
                                                     If d.Text = "Save" Then Return UiHelp.Press("No")(d)
                                                     If d.Text = "Open" Then Return UiHelp.ChooseFile(junk)(d)
                                                     If d IsNot m Then Return False
                                                     If opened.Contains(d) Then Return True
                                                     opened.Add(d)
                                                     m.BeginInvoke(New Action(Sub()
                                                                                  steps(m)
                                                                                  m.Button2.PerformClick()
                                                                              End Sub))
                                                     Return True
                                                 End Function
                               m.ShowDialog()
                           End Sub
                ' A move up, a move down and a removal are each asked about on Close.
                TestHost.Dialogs.Clear()
                ' MenuItem15, MenuItem16 and Button7 are the move up, the move down and the
                ' removal, each run in its own editor session on the root's second child.
                For Each change As Action(Of VBCGM.cmenu) In {Sub(m As VBCGM.cmenu) m.MenuItem15.PerformClick(), Sub(m As VBCGM.cmenu) m.MenuItem16.PerformClick(), Sub(m As VBCGM.cmenu) m.Button7.PerformClick()}
                    edit(Sub(m)
                             m.TreeView1.SelectedNode = m.TreeView1.Nodes(0).Nodes(1)
                             change(m)
                         End Sub)
                Next
                ' One Save question per session, three in all.
                Assert.Equal(3, TestHost.Dialogs.Where(Function(t) t.StartsWith("Save:")).Count())
                ' A right-click on empty space turns the insert entries off; after a file that
                ' fails to load, Save asks where to write and menu.xml stays as it was.
                Dim inserts As Boolean = True
                Dim kept As String = File.ReadAllText(menu)
                TestHost.Dialogs.Clear()
                edit(Sub(m)
                         ' A right mouse press 5 pixels from the left edge and 5 above the bottom
                         ' of the tree.
                         TestHost.CallPrivate(m.TreeView1, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, m.TreeView1.Height - 5, 0))
                         ' inserts becomes True if any of the three insert entries is still
                         ' enabled.
                         inserts = m.MenuItem1.Enabled OrElse m.MenuItem5.Enabled OrElse m.MenuItem9.Enabled
                         ' Load picks junk.xml and fails; an item is then added under the root,
                         ' and Button1 saves.
                         m.Button5.PerformClick()
                         m.TreeView1.SelectedNode = m.TreeView1.Nodes(0)
                         m.MenuItem3.PerformClick()
                         m.Button1.PerformClick()
                     End Sub)
                Assert.False(inserts)
                ' Save after the failed load opens Save As instead of writing menu.xml.
                Assert.Contains(TestHost.Dialogs, Function(t) t.StartsWith("Save As"))
                Assert.Equal(kept, File.ReadAllText(menu))

                ' Unticked: neither the filters nor the menu are applied.
                f.CheckBox3.Checked = False
                ' Both inputs are still in the tree and are converted again, this time without
                ' filters or menu.
                Convert(f, f.tbbconvert)
                ' No script element means the menu was not added.
                Assert.Equal(0, Svg(Path.Combine(dir, "a.svg")).GetElementsByTagName("script").Count)
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Sub J18_DebugModeListsTheCgmElementsUnderTheInputNode()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            ' debugmode is a private field, set through reflection before the drop.
            SetField(f, "debugmode", True)
            Drop(f, a)
            Convert(f, f.tbbconvert)
            Dim names As String() = f.TreeView1.Nodes(0).Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
            ' The ten names follow the file Small builds: Picture's seven elements (no COLOUR
            ' SELECTION MODE, since direct is False), the POLYLINE, then END PICTURE and END
            ' METAFILE from Finish.
            Assert.Equal({"BEGIN METAFILE", "METAFILE VERSION", "BEGIN PICTURE", "LINE WIDTH SPECIFICATION MODE", "EDGE WIDTH SPECIFICATION MODE", _
                          "VDC EXTENT", "BEGIN PICTURE BODY", "POLYLINE", "END PICTURE", "END METAFILE"}, names)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
