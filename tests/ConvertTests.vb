Imports System.Xml

''' <summary>
''' The conversion jobs J5-J12 and J18 through Form1: CGM files dropped on the Project tree (J4),
''' then the toolbar or context menu, with the Options-tab settings the user sets.
''' </summary>
Public Class ConvertTests

    ' A 1000 x 500 drawing with one polyline.
    Private Shared Function Small() As Byte()
        Return CgmFile.Picture(0, 0, 1000, 500).El(4, 1, CgmFile.I16(0, 0, 1000, 500)).Finish()
    End Function

    ' n circles: about 10 microseconds each to translate.
    Private Shared Function Circles(ByVal n As Integer) As Byte()
        Dim f As CgmFile = CgmFile.Picture(0, 0, 1000, 1000)
        For k As Integer = 1 To n
            f.El(4, 12, CgmFile.I16(k Mod 1000, 500, 40))
        Next
        Return f.Finish()
    End Function

    Private Shared Function Write(ByVal folder As String, ByVal name As String, ByVal data As Byte()) As String
        Dim p As String = Path.Combine(folder, name)
        File.WriteAllBytes(p, data)
        Return p
    End Function

    ' Drops files on the Project tree as Explorer does (J4).
    Private Shared Sub Drop(ByVal f As VBCGM.Form1, ByVal ParamArray files() As String)
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        TestHost.CallPrivate(f, "TreeView1_DragDrop", f.TreeView1, e)
    End Sub

    Private Shared Function Status(ByVal f As VBCGM.Form1) As String
        Return f.StatusBar1.Panels(1).Text
    End Function

    ' Clicks a start item, waits for the batch to end ("Done") and for the tree updates posted by
    ' the worker.
    Private Shared Sub Convert(ByVal f As VBCGM.Form1, ByVal item As TD.SandBar.ToolbarItemBase)
        TestHost.Click(item)
        Assert.True(TestHost.PumpUntil(Function() Status(f) = "Done" AndAlso Not f.Timer1.Enabled))
        TestHost.Pump(200)
    End Sub

    Private Shared Function Outputs(ByVal f As VBCGM.Form1) As String()
        Return f.TreeView1.Nodes(0).Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Private Shared Sub SetField(ByVal f As VBCGM.Form1, ByVal name As String, ByVal value As Object)
        f.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, value)
    End Sub

    Private Shared Function Svg(ByVal p As String) As XmlElement
        Dim d As New XmlDocument
        d.Load(p)
        Return d.DocumentElement
    End Function

    ' Sets keys of config.xml beside the program as its own config class does; returns the old values.
    Private Shared Function SetConfig(ByVal values As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim c As New VBCGM.config(Path.Combine(Application.StartupPath, "config.xml"))
        Dim old As New Dictionary(Of String, String)
        For Each kv As KeyValuePair(Of String, String) In values
            old(kv.Key) = c.GetValue(kv.Key)
            c.SetValue(kv.Key, kv.Value)
        Next
        c.Complete()
        Return old
    End Function

    <Fact>
    Sub J5_ConvertAllWritesSvgBesideEachCgmAndLogs()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small()), b As String = Write(dir, "b.cgm", Small())
        Dim bad As String = Write(dir, "bad.cgm", Text.Encoding.ASCII.GetBytes("This is not a CGM file."))
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Drop(f, a, b, bad)
            Convert(f, f.tbbconvert)
            Assert.Equal("svg", Svg(Path.Combine(dir, "a.svg")).LocalName)
            Assert.Equal("svg", Svg(Path.Combine(dir, "b.svg")).LocalName)
            Assert.False(File.Exists(Path.Combine(dir, "bad.svg")))
            Assert.Equal({"a.svg", "b.svg"}, Outputs(f))
            For Each log As String In {f.TextBox1.Text, File.ReadAllText(Path.Combine(dir, "convert.log"))}
                Assert.Contains("Attempting Conversion: " & Path.Combine(dir, "a.svg"), log)
                Assert.Equal(2, log.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("Conversion Completed Successfully")))
                Assert.Contains("Error during conversion: Not a binary CGM file", log)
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
            Dim node As TreeNode = f.TreeView1.Nodes(0).Nodes(0).Nodes(1)
            f.TreeView1.SelectedNode = node
            ' Right-click on the node: the pointer over it, then the button released there.
            Dim r As Drawing.Rectangle = node.Bounds
            Dim at As New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
            Cursor.Position = f.TreeView1.PointToScreen(at)
            TestHost.CallPrivate(f, "TreeView1_MouseEnter", f.TreeView1, EventArgs.Empty)
            TestHost.CallPrivate(f.TreeView1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, at.X, at.Y, 0))
            Assert.True(f.old_MenuItem31.Visible)
            Assert.Equal("Convert Selected", f.old_MenuItem31.Text)
            Convert(f, f.old_MenuItem31)
            Assert.True(File.Exists(Path.Combine(dir, "b.svg")))
            Assert.False(File.Exists(Path.Combine(dir, "a.svg")))
            Assert.Equal({"b.svg"}, Outputs(f))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Sub J7_StopAbortsTheRunningConversionAndClearsTheQueue()
        Dim dir As String = TestHost.NewFolder()
        Dim slow As String = Write(dir, "slow.cgm", Circles(150000)), b As String = Write(dir, "b.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            f.memcombo.Text = "1000 mb"
            Drop(f, slow, b)
            TestHost.Click(f.tbbconvert)
            Assert.True(TestHost.PumpUntil(Function() f.t IsNot Nothing AndAlso f.t.IsAlive, 10))
            Dim worker As Threading.Thread = f.t
            TestHost.Click(f.tbbStop)
            Assert.Equal(0, CType(TestHost.GetPrivate(f, "processQueue"), Collections.Queue).Count)
            Assert.Equal("Stopped!", f.StatusBarPanel1.Text)
            Assert.False(f.tbbStop.Enabled)
            Assert.True(worker.Join(5000))
            TestHost.Pump(500)
            Assert.False(f.Timer1.Enabled)
            Assert.Equal("Stopped!", Status(f))
            Assert.False(File.Exists(Path.Combine(dir, "slow.svg")))
            Assert.False(File.Exists(Path.Combine(dir, "b.svg")))
            Assert.Empty(Outputs(f))
        Finally
            f.Dispose()
            File.Delete(slow)
        End Try
    End Sub

    <Fact>
    Sub J8_ConversionOverTheTimeoutIsAborted()
        Dim dir As String = TestHost.NewFolder()
        Dim slow As String = Write(dir, "slow.cgm", Circles(150000))
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Assert.True(f.CheckBox4.Checked)
            f.memcombo.Text = "1000 mb"
            f.timeoutcombo.Text = "0 sec"
            Drop(f, slow)
            f.tbbconvert.Strip.PerformClick()
            Assert.True(TestHost.PumpUntil(Function() f.t IsNot Nothing AndAlso f.t.IsAlive, 10))
            Dim worker As Threading.Thread = f.t
            Assert.True(TestHost.PumpUntil(Function() Status(f) = "Done", 10))
            Assert.True(worker.Join(5000))
            TestHost.Pump(200)
            Assert.Contains("Thread aborted by Timeout", f.TextBox1.Text)
            Assert.Contains("Error during conversion: Thread was being aborted", f.TextBox1.Text)
            Assert.Contains("Thread aborted by Timeout", File.ReadAllText(Path.Combine(dir, "convert.log")))
            Assert.DoesNotContain("Conversion Completed Successfully", f.TextBox1.Text)
            Assert.False(File.Exists(Path.Combine(dir, "slow.svg")))
        Finally
            f.Dispose()
            File.Delete(slow)
        End Try
    End Sub

    <Fact>
    Sub J9_ViewportTranslationFitsTheDrawingIntoTheViewport()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            Drop(f, a)
            Assert.True(f.CheckBox5.Checked)
            f.XViewport = 800
            f.YViewport = 600
            Convert(f, f.tbbconvert)
            Dim root As XmlElement = Svg(Path.Combine(dir, "a.svg"))
            Assert.Equal({"800", "600", "0 0 800 600"}, {root.GetAttribute("width"), root.GetAttribute("height"), root.GetAttribute("viewBox")})
            Assert.Contains("scale(0.8)", CType(root.ChildNodes(0), XmlElement).GetAttribute("transform"))

            f.CheckBox5.Checked = False
            Convert(f, f.tbbconvert)
            root = Svg(Path.Combine(dir, "a.svg"))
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
            f.ChkboxSVGZ.Checked = True
            Drop(f, a)
            Convert(f, f.tbbconvert)
            Assert.False(File.Exists(Path.Combine(dir, "a.svg")))
            Assert.Equal({"a.svgz"}, Outputs(f))
            Using z As New Compression.GZipStream(File.OpenRead(Path.Combine(dir, "a.svgz")), Compression.CompressionMode.Decompress)
                Dim d As New XmlDocument
                d.Load(z)
                Assert.Equal("svg", d.DocumentElement.LocalName)
                Assert.Equal("0 0 10000 10000", d.DocumentElement.GetAttribute("viewBox"))
            End Using

            ' Threshold 1 KB, original kept: the small SVG (under 1 KB) stays uncompressed.
            f.TreeView1.Nodes(0).Nodes(0).Nodes.Clear()
            SetField(f, "svgz", True)
            SetField(f, "svgzsize", 1.0)
            f.svgzdel = False
            Drop(f, Write(dir, "small.cgm", Small()), Write(dir, "big.cgm", Circles(100)))
            Convert(f, f.tbbconvert)
            Assert.True(New FileInfo(Path.Combine(dir, "small.svg")).Length < 1024)
            Assert.False(File.Exists(Path.Combine(dir, "small.svgz")))
            Assert.True(File.Exists(Path.Combine(dir, "big.svg")))
            Assert.True(File.Exists(Path.Combine(dir, "big.svgz")))
        Finally
            f.Dispose()
        End Try
    End Sub

    Private Const Xsl As String = "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'>" & _
        "<xsl:param name='filename'/><xsl:param name='seed'/>" & _
        "<xsl:template match='/*'><xsl:copy><xsl:attribute name='data-file'><xsl:value-of select='$filename'/></xsl:attribute>" & _
        "<xsl:attribute name='data-seed'><xsl:value-of select='$seed'/></xsl:attribute><xsl:copy-of select='@*|node()'/></xsl:copy></xsl:template>" & _
        "</xsl:stylesheet>"

    <Fact>
    Sub J11_XsltFilterIsAppliedWithFilenameAndSeed()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        Dim filters As String = Path.Combine(Application.StartupPath, "filters")
        Dim made As Boolean = Not Directory.Exists(filters)
        Directory.CreateDirectory(filters)
        File.WriteAllText(Path.Combine(filters, "a.xsl"), Xsl)
        Dim old As Dictionary(Of String, String) = SetConfig(New Dictionary(Of String, String) From {{"ApplyFilters", "a.xsl;"}, {"ApplyContext", "false"}})
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            f.CheckBox3.Checked = True
            Drop(f, a)
            Convert(f, f.tbbconvert)
            Dim root As XmlElement = Svg(Path.Combine(dir, "a.svg"))
            Assert.Equal("a.cgm", root.GetAttribute("data-file"))
            Assert.Equal(a.GetHashCode().ToString(), root.GetAttribute("data-seed"))
            Assert.Equal("0 0 10000 10000", root.GetAttribute("viewBox"))
            Assert.Equal("g", root.FirstChild.LocalName)
        Finally
            f.Dispose()
            SetConfig(old)
            File.Delete(Path.Combine(filters, "a.xsl"))
            If made Then Directory.Delete(filters)
        End Try
    End Sub

    <Fact>
    Sub J12_ContextMenuAndScriptAreAddedToEachSvg()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small()), b As String = Write(dir, "b.cgm", Small())
        Dim menu As String = Path.Combine(dir, "menu.xml")
        File.WriteAllText(menu, "<menu id='myCustomMenu'><item action='ZoomIn'>Zoom In</item></menu>")
        Dim old As Dictionary(Of String, String) = SetConfig(New Dictionary(Of String, String) From {{"ApplyFilters", ""}, {"ApplyContext", "true"}, {"ContextMenu", menu}})
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            f.CheckBox3.Checked = True
            Drop(f, a, b)
            Convert(f, f.tbbconvert)
            For Each name As String In {"a.svg", "b.svg"}
                Dim root As XmlElement = Svg(Path.Combine(dir, name))
                Dim defs As XmlElement = root.ChildNodes.OfType(Of XmlElement).Single(Function(e) e.LocalName = "defs")
                Assert.Equal("myCustomMenu", CType(defs.FirstChild, XmlElement).GetAttribute("id"))
                Dim script As XmlElement = root.LastChild
                Assert.Equal("script", script.LocalName)
                Assert.Contains("getElementById('myCustomMenu')", script.InnerText)
            Next
        Finally
            f.Dispose()
            SetConfig(old)
        End Try
    End Sub

    <Fact>
    Sub J18_DebugModeListsTheCgmElementsUnderTheInputNode()
        Dim dir As String = TestHost.NewFolder()
        Dim a As String = Write(dir, "a.cgm", Small())
        Dim f As VBCGM.Form1 = TestHost.StartForm1()
        Try
            SetField(f, "debugmode", True)
            Drop(f, a)
            Convert(f, f.tbbconvert)
            Dim names As String() = f.TreeView1.Nodes(0).Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
            Assert.Equal({"BEGIN METAFILE", "METAFILE VERSION", "BEGIN PICTURE", "LINE WIDTH SPECIFICATION MODE", "EDGE WIDTH SPECIFICATION MODE", _
                          "VDC EXTENT", "BEGIN PICTURE BODY", "POLYLINE", "END PICTURE", "END METAFILE"}, names)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
