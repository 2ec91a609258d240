Imports System.Xml
Imports VBCGM.CGM2SVG
Imports Translator = VBCGM.CGM2SVG.CGM2SVG
Imports C = VBCGM.Tests.CgmFile

''' <summary>
''' The translator's rules the conversion jobs rest on, through its public API.
''' </summary>
Public Class TranslatorTests

    ''' <summary>
    ''' Writes the bytes as t.cgm in a fresh folder from TestHost.NewFolder, so no two translations
    ''' share an input or the SVG written beside it.
    ''' </summary>
    Private Shared Function Save(ByVal data As Byte()) As String
        Dim p As String = Path.Combine(TestHost.NewFolder(), "t.cgm")
        File.WriteAllBytes(p, data)
        Return p
    End Function

    ' Translates as the convert thread does and returns the SVG with the prefix s bound.
    Private Shared Function Translate(ByVal data As Byte(), Optional ByVal opt As TranslateOptions = Nothing) As XmlDocument
        Dim p As String = Save(data)
        ' A missing options object becomes a default TranslateOptions, which is how most tests run
        ' the translator.
        Dim conv As New Translator(p, If(opt, New TranslateOptions))
        Try
            conv.Run()
            conv.MakeSVGFile(Path.ChangeExtension(p, ".svg"))
        Finally
            conv.close()
        End Try
        Dim d As New XmlDocument
        ' The SVG is read back from disk, so the test checks what MakeSVGFile wrote rather than
        ' any in-memory state.
        d.Load(Path.ChangeExtension(p, ".svg"))
        Return d
    End Function

    Private Shared Function [Get](ByVal d As XmlDocument, ByVal xpath As String) As String
        Dim ns As New XmlNamespaceManager(d.NameTable)
        ' SVG elements sit in the default SVG namespace, and XPath 1.0 only matches namespaced
        ' elements through a prefix, so every query uses s:. If nothing matches, SelectSingleNode
        ' gives Nothing and .Value fails the test.
        ns.AddNamespace("s", "http://www.w3.org/2000/svg")
        Return d.SelectSingleNode(xpath, ns).Value
    End Function

    <Fact>
    Sub Precisions_IntegerColourAndVdcIntegerPrecisionsAreHonoured()
        ' INTEGER PRECISION 32 makes the next integers 32-bit; COLOUR PRECISION 16 with a colour
        ' value extent of 0-1000; VDC INTEGER PRECISION 32 from METAFILE DEFAULTS REPLACEMENT.
        Dim mdr As Byte() = New C().El(3, 1, C.I32(32)).Bytes()
        Dim f As New C
        ' The 32-bit INTEGER PRECISION is set before COLOUR PRECISION, so the colour precision
        ' value itself must be written with C.I32 to be read correctly.
        f.El(0, 1, C.S("p")).El(1, 1, C.I16(1)).El(1, 4, C.I16(32)).El(1, 7, C.I32(16))
        f.El(1, 10, C.I16(0, 0, 0, 1000, 1000, 1000)).El(1, 12, mdr)
        f.El(0, 3, C.S("p")).El(2, 2, C.I16(1)).El(2, 6, C.I32(0, 0, 100000, 50000)).El(0, 4)
        f.El(5, 22, C.I16(1)).El(5, 23, C.I16(1000, 0, 500))
        f.El(4, 7, C.I32(0, 0, 100000, 0, 50000, 50000))
        Dim d As XmlDocument = Translate(f.Finish())
        ' The extent (0,0)-(100000,50000) is turned: the viewBox starts at -ymax = -50000 and
        ' spans 100000 by 50000. Values above 16 bits prove the 32-bit VDC integers were honoured.
        Assert.Equal("0 -50000 100000 50000", [Get](d, "/s:svg/@viewBox"))
        ' Each y is negated, so (50000,50000) becomes 50000,-50000.
        Assert.Equal("0,0 100000,0 50000,-50000", [Get](d, "//s:polygon/@points"))
        ' Components scale from the 0-1000 extent to 0-255: 1000 gives 255 (ff), 0 gives 00, and
        ' 500 gives 127.5, which rounds to 128 (80).
        Assert.Equal("#ff0080", [Get](d, "//s:polygon/@fill"))
    End Sub

    <Fact>
    Sub RealVdc_FloatingAndFixedPointAreRead()
        ' Floating 32-bit, extent from (0,1) to (2,0): y runs down, so it is not turned.
        Dim f As New C
        f.El(0, 1, C.S("r")).El(1, 3, C.I16(1)).El(0, 3, C.S("r")).El(3, 2, C.I16(0, 9, 23))
        f.El(2, 6, C.F32(0, 1, 2, 0)).El(0, 4).El(4, 1, C.F32(0.5, 0.25, 1.5, 0.75))
        Dim d As XmlDocument = Translate(f.Finish())
        ' The viewBox is the extent as given: x 0 to 2, y 0 to 1, with no negative origin.
        Assert.Equal("0 0 2 1", [Get](d, "/s:svg/@viewBox"))
        Assert.Equal("0.5,0.25 1.5,0.75", [Get](d, "//s:polyline/@points"))
        ' The default real VDC: fixed point 16.16.
        f = New C
        f.El(0, 1, C.S("x")).El(1, 3, C.I16(1)).El(0, 3, C.S("x")).El(2, 6, C.Fixed32(0, 0, 10, 5)).El(0, 4)
        f.El(4, 12, C.Fixed32(5, 2.5, 2))
        d = Translate(f.Finish())
        ' No REAL PRECISION is given, so the extent (0,0)-(10,5) is read as 16.16 fixed point and
        ' then turned like an integer extent.
        Assert.Equal("0 -5 10 5", [Get](d, "/s:svg/@viewBox"))
        ' The circle centre (5,2.5) becomes cy -2.5. The radius is a length, so it is not negated.
        Assert.Equal({"5", "-2.5", "2"}, {[Get](d, "//s:circle/@cx"), [Get](d, "//s:circle/@cy"), [Get](d, "//s:circle/@r")})
    End Sub

    <Fact>
    Sub YIsTurnedSoTheDrawingStandsUpright()
        Dim d As XmlDocument = Translate(C.Picture(0, 0, 1000, 500).El(4, 1, C.I16(100, 100, 100, 400)) _
            .El(4, 4, C.Cat(C.I16(100, 30, 1), C.S("low"))).Finish())
        Assert.Equal("0 -500 1000 500", [Get](d, "/s:svg/@viewBox"))
        ' Without FitInBox, width and height are the VDC extent in its own units.
        Assert.Equal({"1000", "500"}, {[Get](d, "/s:svg/@width"), [Get](d, "/s:svg/@height")})
        ' The higher point in VDC is the higher (smaller y) in SVG; the background covers the viewBox.
        Assert.Equal("100,-100 100,-400", [Get](d, "//s:polyline/@points"))
        ' The text at VDC (100,30) gets y = -30.
        Assert.Equal("-30", [Get](d, "//s:text/@y"))
        ' The background rectangle starts at the viewBox top, -500, so it covers the whole turned
        ' extent.
        Assert.Equal("-500", [Get](d, "/s:svg/s:g/s:rect[1]/@y"))
    End Sub

    <Fact>
    Sub LongFormAndPartitionedParameterListsAreJoined()
        Dim pts As New List(Of Integer)
        For k As Integer = 0 To 39
            ' Forty points give 80 16-bit integers, which is 160 bytes. That matches the partition
            ' sizes 60 + 61 + 39.
            pts.Add(50 + k * 20) : pts.Add(500 + (k Mod 2) * 60)
        Next
        ' 160 bytes in partitions of 60, 61 (odd, padded) and 39; a text whose string has the
        ' long count (255, then a 15-bit count) in a long-form element.
        Dim long300 As String = New String("x"c, 300)
        ' The byte 255 announces a long string, and the 16-bit 300 that follows is its length. The
        ' text starts at (10,20) with a final flag of 1.
        Dim data As Byte() = C.Cat(C.I16(10, 20, 1), C.U8(255), C.I16(300), Text.Encoding.ASCII.GetBytes(long300))
        Dim d As XmlDocument = Translate(C.Picture(0, 0, 1000, 1000).El(4, 1, C.I16(pts.ToArray()), parts:={60, 61, 39}) _
            .El(4, 4, data, longForm:=True).El(4, 1, C.I16(0, 0, 10, 10), longForm:=True).Finish())
        ' The expected points are built the same way the translator turns them: each x, then the
        ' negated y.
        Dim expect As String = String.Join(" ", Enumerable.Range(0, 40).Select(Function(k) pts(2 * k) & "," & -pts(2 * k + 1)))
        Assert.Equal(expect, [Get](d, "//s:polyline[1]/@points"))
        Assert.Equal(long300, [Get](d, "//s:text/text()"))
        ' A long-form header on a short POLYLINE must decode the same as the short form.
        Assert.Equal("0,0 10,-10", [Get](d, "//s:polyline[2]/@points"))
    End Sub

    <Fact>
    Sub ColoursComeFromTheColourTableOrDirectly()
        ' Indexed: COLOUR TABLE from index 2; index 1 is not in it and keeps the default black.
        Dim d As XmlDocument = Translate(C.Picture(0, 0, 100, 100).El(5, 34, C.U8(2, 200, 0, 0, 0, 120, 0)) _
            .El(5, 4, C.U8(3)).El(4, 1, C.I16(0, 0, 10, 10)).El(5, 22, C.I16(1)).El(5, 23, C.U8(2)).El(4, 12, C.I16(50, 50, 10)) _
            .El(5, 14, C.U8(1)).El(4, 4, C.Cat(C.I16(1, 1, 1), C.S("t"))).Finish())
        ' Line colour index 3 is the second table entry (0,120,0), and 120 is 78 in hex.
        Assert.Equal("#007800", [Get](d, "//s:polyline/@stroke"))
        ' Fill index 2 is the first table entry (200,0,0), and 200 is c8 in hex.
        Assert.Equal("#c80000", [Get](d, "//s:circle/@fill"))
        Assert.Equal("#000000", [Get](d, "//s:text/@fill"))
        ' Direct (COLOUR SELECTION MODE 1): three components.
        d = Translate(C.Picture(0, 0, 100, 100, direct:=True).El(5, 4, C.U8(10, 20, 30)).El(4, 1, C.I16(0, 0, 10, 10)).Finish())
        ' The components 10, 20 and 30 are written directly as 0a, 14 and 1e.
        Assert.Equal("#0a141e", [Get](d, "//s:polyline/@stroke"))
    End Sub

    <Fact>
    Sub FitInBoxKeepsAspectAndEnlargesOnlyWhenAsked()
        Dim data As Byte() = C.Picture(0, 0, 1000, 500).El(4, 1, C.I16(0, 0, 1000, 500)).Finish()
        Dim fit = Function(w As Integer, h As Integer, enlarge As Boolean) Translate(data, New TranslateOptions With {
            .ViewBox = New Drawing.RectangleF(0, 0, w, h), .FitInBox = True, .EnlargeInBox = enlarge})
        Dim d As XmlDocument = fit(500, 500, False)
        ' With FitInBox, the SVG takes the box's size and a viewBox of the box, not of the
        ' drawing.
        Assert.Equal({"500", "500", "0 0 500 500"}, {[Get](d, "/s:svg/@width"), [Get](d, "/s:svg/@height"), [Get](d, "/s:svg/@viewBox")})
        ' Scale is the smaller of 500/1000 and 500/500, which is 0.5. The scaled 500x250 drawing
        ' is centred with y offset (500-250)/2 = 125. The inner translate(0,500) moves the turned
        ' y range -500..0 onto 0..500.
        Assert.Equal("translate(0,125) scale(0.5) translate(0,500)", [Get](d, "/s:svg/s:g/@transform"))
        ' Without EnlargeInBox the scale stops at 1. The 1000x500 drawing is centred at
        ' (4000-1000)/2 = 1500 and (4000-500)/2 = 1750.
        Assert.Equal("translate(1500,1750) scale(1) translate(0,500)", [Get](fit(4000, 4000, False), "/s:svg/s:g/@transform"))
        ' With EnlargeInBox the scale is min(4000/1000, 4000/500) = 4. That gives 4000x2000,
        ' centred with y offset (4000-2000)/2 = 1000.
        Assert.Equal("translate(0,1000) scale(4) translate(0,500)", [Get](fit(4000, 4000, True), "/s:svg/s:g/@transform"))
    End Sub

    <Fact>
    Sub StrictModeThrowsOnUnsupportedOrMalformedElementsOtherwiseSkipsThem()
        ' POLYMARKER is not supported; the first POLYLINE has an odd number of coordinates.
        Dim p As String = Save(C.Picture(0, 0, 100, 100).El(4, 3, C.I16(10, 10)).El(4, 1, C.I16(1, 2, 3)).El(4, 1, C.I16(0, 0, 50, 50)).Finish())
        Dim conv As New Translator(p, New TranslateOptions)
        conv.Run()
        Dim names As List(Of String) = conv.GetCGMElementList()
        ' Outside strict mode every element is still listed, including the skipped POLYMARKER and
        ' the malformed POLYLINE. Only the last five names are compared.
        Assert.Equal({"POLYMARKER", "POLYLINE", "POLYLINE", "END PICTURE", "END METAFILE"}, names.Skip(names.Count - 5))
        conv.MakeSVGFile(Path.ChangeExtension(p, ".svg"))
        conv.close()
        ' Splitting on "<polyline" and subtracting one counts its occurrences. Only the
        ' well-formed POLYLINE reaches the SVG.
        Assert.Equal(1, File.ReadAllText(Path.ChangeExtension(p, ".svg")).Split({"<polyline"}, StringSplitOptions.None).Length - 1)

        Dim strict As New TranslateOptions With {.StrictMode = True}
        conv = New Translator(p, strict)
        ' Strict mode stops at the first bad element, here the POLYMARKER before the malformed
        ' POLYLINE.
        Dim ex As Exception = Assert.Throws(Of InvalidDataException)(Sub() conv.Run())
        conv.close()
        Assert.StartsWith("Unsupported CGM element POLYMARKER", ex.Message)
        ' A second file holds only the malformed POLYLINE, so the strict-mode error for it can be
        ' checked on its own.
        p = Save(C.Picture(0, 0, 100, 100).El(4, 1, C.I16(1, 2, 3)).Finish())
        conv = New Translator(p, strict)
        ex = Assert.Throws(Of InvalidDataException)(Sub() conv.Run())
        conv.close()
        Assert.StartsWith("Malformed CGM element POLYLINE", ex.Message)
    End Sub

    <Fact>
    Sub TruncatedOrNonCgmFilesThrow()
        Dim good As Byte() = C.Picture(0, 0, 100, 100).El(4, 1, C.I16(0, 0, 50, 50)).Finish()
        ' Byte arrays compare by reference as dictionary keys, so each case stays separate even if
        ' two contents were equal. Cutting 2 bytes drops the closing END METAFILE. Cutting 8 also
        ' cuts into the POLYLINE's parameters, so its header claims more bytes than remain.
        Dim cases As New Dictionary(Of Byte(), String) From {
            {good.Take(good.Length - 8).ToArray(), "runs past the end of the file"},
            {good.Take(good.Length - 2).ToArray(), "without END METAFILE"},
            {Text.Encoding.ASCII.GetBytes("This is not a CGM file."), "Not a binary CGM file"},
            {New Byte() {}, "Not a binary CGM file"}}
        For Each kv As KeyValuePair(Of Byte(), String) In cases
            Dim conv As New Translator(Save(kv.Key), New TranslateOptions)
            Dim ex As Exception = Assert.Throws(Of InvalidDataException)(Sub() conv.Run())
            conv.close()
            Assert.Contains(kv.Value, ex.Message)
        Next
    End Sub
End Class
