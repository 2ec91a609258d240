Imports System.Collections.Generic

Namespace CGM2SVG

    ''' <summary>
    ''' Reads a binary CGM file (ISO/IEC 8632-3, the encoding WebCGM uses) and translates its
    ''' pictures to an SVG document. The file stays open until close().
    ''' </summary>
    Public Class CGM2SVG
        ''' <summary>
        ''' Raised as reading advances; level is the percentage of the file read (0-100).
        ''' </summary>
        Public Event ProgressChange(ByVal level As Integer)

        ''' <summary>
        ''' Used only to put the file name into error messages; the stream below is opened from it
        ''' once, in the constructor.
        ''' </summary>
        Private _path As String
        ''' <summary>
        ''' Shared with the SvgWriter that Run creates, and also read here for StrictMode.
        ''' </summary>
        Private _opt As TranslateOptions
        ''' <summary>
        ''' Opened by the constructor and set to Nothing by close; Run reads the whole stream from
        ''' position 0, so Run must come before close.
        ''' </summary>
        Private _fs As IO.FileStream
        ''' <summary>
        ''' Cleared at the start of each Run, then filled with one name per element read, including
        ''' the element that stops a run with an error.
        ''' </summary>
        Private _names As New List(Of String)
        ''' <summary>
        ''' Nothing until Run; MakeSVGFile treats Nothing as "not yet translated".
        ''' </summary>
        Private _svg As SvgWriter

        ' Parameter bytes of the current element and the read position in them.
        Private _p As Byte()
        ''' <summary>
        ''' Each parameter reader consumes bytes from here through Take, so parameters must be read
        ''' in the order the element stores them.
        ''' </summary>
        Private _i As Integer

        ' Metafile descriptor: precisions in bits, colour value extent, fonts.
        Private _vdcReal As Boolean
        ''' <summary>
        ''' Each is 8, 16, 24 or 32 (checked by Bits), except _realBits, which RealPrecision sets to
        ''' 32 or 64.
        ''' </summary>
        Private _intBits, _ixBits, _cBits, _ciBits, _realBits As Integer
        ''' <summary>
        ''' True means a real is a signed whole part followed by an unsigned fraction, each half of
        ''' _realBits.
        ''' </summary>
        Private _realFixed As Boolean
        ''' <summary>
        ''' Minimum and maximum for R, G and B, read by COLOUR VALUE EXTENT; the 0-255 defaults let
        ''' direct colours pass through Direct unchanged.
        ''' </summary>
        Private _cMin(2), _cMax(2) As Long
        ''' <summary>
        ''' Filled by FONT LIST; TEXT FONT INDEX counts from 1 into it.
        ''' </summary>
        Private _fonts As New List(Of String)
        ''' <summary>
        ''' Raw parameters of METAFILE DEFAULTS REPLACEMENT, which ResetPicture replays at each
        ''' BEGIN PICTURE.
        ''' </summary>
        Private _defaults As Byte()

        ' Picture state, reset at BEGIN PICTURE. Colours hold an index (>= 0) or a direct
        ' RGB value as -(rgb + 1), and are looked up when drawn.
        Private _vdcIntBits, _vdcRealBits As Integer
        ''' <summary>
        ''' _direct selects how CO reads a colour: true reads an RGB triple, false reads an index.
        ''' </summary>
        Private _vdcRealFixed, _direct, _edgeVis As Boolean
        ''' <summary>
        ''' The width specification modes start at 1 (scaled), which Width uses to read LINE WIDTH
        ''' and EDGE WIDTH; _bg is a plain RGB value, never an index.
        ''' </summary>
        Private _lwMode, _ewMode, _bg As Integer
        ''' <summary>
        ''' The VDC extent corners; Nominal and every width mode except absolute are derived from
        ''' them.
        ''' </summary>
        Private _x1, _y1, _x2, _y2 As Double
        ''' <summary>
        ''' Colour index to RGB; a new table is made for each picture.
        ''' </summary>
        Private _table As Dictionary(Of Integer, Integer)
        Private _lineType, _edgeType, _interior, _font As Integer
        Private _lineC, _fillC, _edgeC, _textC As Integer
        ''' <summary>
        ''' A value of -1 means "not set yet"; BEGIN PICTURE BODY replaces it with a value derived
        ''' from the extent.
        ''' </summary>
        Private _lineW, _edgeW, _charH As Double

        ''' <summary>
        ''' Element data that does not fit its element; StrictMode reports it, otherwise the
        ''' element is dropped.
        ''' </summary>
        Private Class BadData
            Inherits Exception
            Sub New(ByVal m As String)
                MyBase.New(m)
            End Sub
        End Class

        ''' <summary>
        ''' The file opens here, so any open error comes from the constructor, not from Run.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal options As TranslateOptions)
            _path = path
            _opt = options
            ' FileShare.Read lets other readers open the file while this instance holds it.
            _fs = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        End Sub

        ''' <summary>
        ''' The drawing is fitted (and enlarged) into the box from p1 to p2.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal p1 As PointF, ByVal p2 As PointF)
            Me.New(path, BoxOptions(p1, p2))
        End Sub

        ''' <summary>
        ''' The corners may come in any order; for example, p1 (100,50) and p2 (0,0) give X 0, Y 0,
        ''' width 100, height 50.
        ''' </summary>
        Private Shared Function BoxOptions(ByVal p1 As PointF, ByVal p2 As PointF) As TranslateOptions
            BoxOptions = New TranslateOptions
            BoxOptions.ViewBox = RectangleF.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y))
            BoxOptions.FitInBox = True
            BoxOptions.EnlargeInBox = True
        End Function

        ''' <summary>
        ''' The names of the elements read, in file order.
        ''' </summary>
        Public Function GetCGMElementList() As List(Of String)
            ' Returns the list object itself, so a later Run clears and refills what the caller
            ' holds.
            Return _names
        End Function

        Public Sub close()
            ' Safe to call twice, since the field is set to Nothing after the first call.
            If Not _fs Is Nothing Then _fs.Close()
            _fs = Nothing
        End Sub

        ''' <summary>
        ''' Writes the SVG, translating first when Run was not called.
        ''' </summary>
        Public Sub MakeSVGFile(ByVal path As String)
            ' Translates only once; later calls save the same document again.
            If _svg Is Nothing Then Run()
            _svg.Save(path)
        End Sub

        ''' <summary>
        ''' Reads the whole metafile and translates it. Throws IO.InvalidDataException for a
        ''' non-CGM or truncated file, and in StrictMode for unsupported or malformed elements.
        ''' </summary>
        Public Sub Run()
            ' The buffer is sized from the stream length, but `got` counts the bytes actually
            ' read, and every bounds check below uses `got`.
            Dim d(CInt(_fs.Length) - 1) As Byte
            Dim got As Integer = 0
            _fs.Position = 0
            Do While got < d.Length
                Dim k As Integer = _fs.Read(d, got, d.Length - got)
                If k <= 0 Then Exit Do
                got += k
            Loop

            ' Descriptor values return to their defaults so that Run can be repeated on the same
            ' instance.
            _names.Clear()
            _svg = New SvgWriter(_opt)
            _vdcReal = False
            _intBits = 16
            _ixBits = 16
            _cBits = 8
            _ciBits = 8
            _realFixed = True
            _realBits = 32
            For k As Integer = 0 To 2
                _cMin(k) = 0
                _cMax(k) = 255
            Next
            _fonts.Clear()
            _defaults = Nothing
            ' _defaults is Nothing at this point, so this only sets the base picture state and
            ' cannot throw BadData.
            ResetPicture()

            ' Starting at -1 means the first computed level always raises ProgressChange.
            Dim pos As Integer = 0, lastLevel As Integer = -1
            Dim cls, id As Integer
            Do
                Dim at As Integer = pos
                ' The loop exits only after END METAFILE, so running out of bytes is an error:
                ' "not CGM" when nothing was read yet, otherwise a truncated file.
                If at + 2 > got Then
                    If _names.Count = 0 Then NotCgm()
                    Throw New IO.InvalidDataException("Truncated CGM file " & IO.Path.GetFileName(_path) & ": it ends at byte " & at & " without END METAFILE")
                End If
                ' Header word: class in bits 15-12, id in 11-5, parameter length in 4-0.
                Dim h As Integer = d(at) * 256 + d(at + 1)
                ' For example, the header 0x0022 gives class 0, id 1, length 2, which is BEGIN
                ' METAFILE with two parameter bytes.
                cls = h >> 12
                id = (h >> 5) And 127
                Dim n As Integer = h And 31
                ' (h >> 5) = 1 requires both class 0 and id 1, so the first element must be BEGIN
                ' METAFILE.
                If _names.Count = 0 And (h >> 5) <> 1 Then NotCgm()
                Dim name As String = ElementName(cls, id)
                ' The name is recorded before the parameters are checked, so the failing element
                ' still appears in the list.
                _names.Add(name)
                pos += 2
                ' Lengths 0-30 are given in the header itself; 31 marks the long form.
                If n < 31 Then
                    Need(got, pos, n, name, at)
                    _p = New Byte(n - 1) {}
                    Array.Copy(d, pos, _p, 0, n)
                    ' Parameters are padded to an even length; for example, n = 3 advances pos by
                    ' 4.
                    pos += n + (n And 1)
                Else
                    ' Long form: partitions, each after a word with the continuation flag in bit 15.
                    Dim ms As New IO.MemoryStream
                    ' For example, the word 0x8010 means 16 bytes follow and another partition
                    ' comes after them.
                    Dim w As Integer
                    Do
                        Need(got, pos, 2, name, at)
                        w = d(pos) * 256 + d(pos + 1)
                        n = w And &H7FFF
                        Need(got, pos + 2, n, name, at)
                        ms.Write(d, pos + 2, n)
                        ' Each partition is padded to an even length on its own.
                        pos += 2 + n + (n And 1)
                    Loop While (w And &H8000) <> 0
                    _p = ms.ToArray()
                End If
                ' Every element's parameters are read from their first byte.
                _i = 0

                ' Starts True, so in non-strict mode an element that raises BadData counts as
                ' supported and is simply dropped.
                Dim known As Boolean = True
                Try
                    ' The code is class * 100 + id; for example, class 4 id 1 gives 401, POLYLINE.
                    known = Element(cls * 100 + id)
                Catch ex As BadData
                    If _opt.StrictMode Then Throw New IO.InvalidDataException("Malformed CGM element " & name & " at byte " & at & ": " & ex.Message)
                End Try
                ' Unsupported elements are skipped silently unless StrictMode is set.
                If Not known And _opt.StrictMode Then Throw New IO.InvalidDataException("Unsupported CGM element " & name & " at byte " & at & " (strict mode)")

                ' The CLng keeps pos * 100 from overflowing; for example, pos 512 of 2048 bytes
                ' gives 25.
                Dim level As Integer = CInt(Math.Min(100L, CLng(pos) * 100 \ Math.Max(got, 1)))
                ' The event fires only when the whole percentage changes.
                If level <> lastLevel Then
                    lastLevel = level
                    RaiseEvent ProgressChange(level)
                End If
            Loop Until cls = 0 And id = 2
        End Sub

        Private Sub NotCgm()
            Throw New IO.InvalidDataException("Not a binary CGM file (no BEGIN METAFILE at the start): " & IO.Path.GetFileName(_path))
        End Sub

        ''' <summary>
        ''' `size` is the count of bytes actually read, not the stream length.
        ''' </summary>
        Private Sub Need(ByVal size As Integer, ByVal pos As Integer, ByVal n As Integer, ByVal name As String, ByVal at As Integer)
            If pos + n > size Then Throw New IO.InvalidDataException("Truncated CGM file " & IO.Path.GetFileName(_path) & ": element " & name & " at byte " & at & " runs past the end of the file")
        End Sub

        ''' <summary>
        ''' Sets the defaults a picture starts with, then those of METAFILE DEFAULTS REPLACEMENT.
        ''' </summary>
        Private Sub ResetPicture()
            _vdcIntBits = 16
            _vdcRealFixed = True
            _vdcRealBits = 32
            _direct = False
            _lwMode = 1
            _ewMode = 1
            _x1 = 0
            _y1 = 0
            ' The default extent depends on the VDC type: 0 to 1 for real VDC, 0 to 32767 for
            ' integer VDC.
            If _vdcReal Then
                _x2 = 1
                _y2 = 1
            Else
                _x2 = 32767
                _y2 = 32767
            End If
            ' A white background, stored as plain RGB.
            _bg = &HFFFFFF
            _table = New Dictionary(Of Integer, Integer)
            _lineType = 1
            _edgeType = 1
            _interior = 0
            _font = 1
            _edgeVis = False
            _lineC = 1
            _fillC = 1
            _edgeC = 1
            _textC = 1
            ' The -1 values are filled from Nominal at BEGIN PICTURE BODY unless the defaults
            ' below or later attributes set them first.
            _lineW = -1
            _edgeW = -1
            _charH = -1
            ' The saved replacement bytes are parsed as a stream of elements, each fed to Element
            ' with _p and _i set as Run sets them.
            Dim d As Byte() = _defaults, pos As Integer = 0
            Do While Not d Is Nothing AndAlso pos + 2 <= d.Length
                ' The replacement holds whole elements, none partitioned.
                Dim h As Integer = d(pos) * 256 + d(pos + 1), n As Integer = h And 31
                pos += 2
                ' Only the first long-form word is read, taking its 15-bit count; the continuation
                ' flag is not looked at.
                If n = 31 And pos + 2 <= d.Length Then
                    n = (d(pos) * 256 + d(pos + 1)) And &H7FFF
                    pos += 2
                End If
                ' ResetPicture is reached with replacement data only from BEGIN PICTURE inside
                ' Run's Try, so this BadData is caught there.
                If pos + n > d.Length Then Throw New BadData("METAFILE DEFAULTS REPLACEMENT ends early")
                _p = New Byte(n - 1) {}
                Array.Copy(d, pos, _p, 0, n)
                _i = 0
                ' Class 0 (delimiter) elements are skipped, so BEGIN PICTURE cannot recurse here;
                ' the return value is ignored, so unsupported elements in the replacement never
                ' trigger strict mode.
                If h >> 12 <> 0 Then Element((h >> 12) * 100 + ((h >> 5) And 127))
                ' The same even padding applies as in Run.
                pos += n + (n And 1)
            Loop
        End Sub

        ''' <summary>
        ''' Handles one element (code = class * 100 + id); False when it is not supported.
        ''' </summary>
        Private Function Element(ByVal code As Integer) As Boolean
            Dim x, y, dx, dy As Double
            Select Case code
                Case 3 ' BEGIN PICTURE
                    ResetPicture()
                Case 4 ' BEGIN PICTURE BODY
                    ' For example, with the extent (0,0)-(32767,32767) the nominal width is 32.767
                    ' and the default character height 327.67.
                    If _lineW < 0 Then _lineW = Nominal()
                    If _edgeW < 0 Then _edgeW = Nominal()
                    If _charH < 0 Then _charH = Nominal() * 10
                    _svg.BeginPicture(_x1, _y1, _x2, _y2, Css(_bg))
                Case 5 ' END PICTURE
                    _svg.EndPicture()
                ' Select Case takes the first matching case, so codes 3, 4 and 5 never reach this
                ' range.
                Case 0 To 9, 13 To 23 ' other delimiters only structure the file
                Case 101, 102, 111, 114, 115 ' version, description, element list, character sets: no effect
                Case 103
                    ' VDC TYPE changes both how VDC() reads coordinates and which default extent
                    ' ResetPicture uses.
                    x = E()
                    If x <> 0 And x <> 1 Then Throw New BadData("VDC type " & x)
                    _vdcReal = (x = 1)
                Case 104
                    _intBits = Bits(I())
                Case 105
                    RealPrecision(_realFixed, _realBits)
                Case 106
                    _ixBits = Bits(I())
                Case 107
                    _cBits = Bits(I())
                Case 108
                    _ciBits = Bits(I())
                Case 109
                    ' The index is read only to move _i past it.
                    CI() ' MAXIMUM COLOUR INDEX: the table takes any index
                Case 110
                    For k As Integer = 0 To 2
                        ' The three minimum components are read first, then the three maximum
                        ' components, each at colour precision.
                        _cMin(k) = CC()
                    Next
                    For k As Integer = 0 To 2
                        _cMax(k) = CC()
                    Next
                Case 113
                    _fonts.Clear()
                    ' Names are read until the parameters run out.
                    Do While _i < _p.Length
                        _fonts.Add(Str())
                    Loop
                Case 112 ' METAFILE DEFAULTS REPLACEMENT, applied at each BEGIN PICTURE
                    ' Keeps a reference to _p; each element gets a new array, so the stored bytes
                    ' are never overwritten.
                    _defaults = _p
                Case 201, 204 ' SCALING MODE (the SVG keeps abstract units), MARKER SIZE SPECIFICATION MODE
                Case 202
                    ' An enumeration of 1 means direct colour; any other value means indexed.
                    _direct = (E() = 1)
                Case 203
                    _lwMode = E()
                Case 205
                    _ewMode = E()
                Case 206
                    _x1 = VDC()
                    _y1 = VDC()
                    _x2 = VDC()
                    _y2 = VDC()
                    ' A zero width or height is rejected, because Nominal and the SVG scaling
                    ' depend on these sides.
                    If _x1 = _x2 Or _y1 = _y2 Then Throw New BadData("empty VDC extent")
                Case 207
                    ' The background is always a direct colour, whatever the colour selection
                    ' mode.
                    _bg = Direct()
                Case 301
                    _vdcIntBits = Bits(I())
                Case 302
                    RealPrecision(_vdcRealFixed, _vdcRealBits)
                Case 401, 402, 404, 405, 407, 411, 412, 415, 417
                    ' The SvgWriter has an open group only between BEGIN PICTURE BODY and END
                    ' PICTURE.
                    If Not _svg.InPicture Then Throw New BadData("primitive outside a picture body")
                    Select Case code
                        Case 401
                            LineStyle(_svg.Poly("polyline", Points(2, 1)))
                        Case 402
                            ' Points(2, 2) requires an even number of points, one pair per
                            ' segment; for example, 3 points raise BadData.
                            LineStyle(_svg.Disjoint(Points(2, 2)))
                        Case 407
                            FillStyle(_svg.Poly("polygon", Points(3, 1)))
                        Case 411
                            ' VB evaluates the arguments left to right, so the four VDC values are
                            ' read in file order: corner 1, then corner 2.
                            FillStyle(_svg.Rect(VDC(), VDC(), VDC(), VDC()))
                        Case 412
                            FillStyle(_svg.Circle(VDC(), VDC(), VDC()))
                        Case 415
                            ' The parameters are read as centre, start vector, end vector and
                            ' radius.
                            LineStyle(_svg.Arc(VDC(), VDC(), VDC(), VDC(), VDC(), VDC(), VDC()))
                        Case 417
                            ' The parameters are read as centre, then the ends of two conjugate
                            ' diameters.
                            FillStyle(_svg.Ellipse(VDC(), VDC(), VDC(), VDC(), VDC(), VDC()))
                        Case 404
                            x = VDC()
                            y = VDC()
                            ' The final/not-final flag is read and ignored.
                            E()
                            _svg.TextStyle(_svg.Text(x, y, Str()), Css(Colour(_textC)), _charH, FontName())
                        Case 405
                            dx = VDC()
                            dy = VDC()
                            x = VDC()
                            y = VDC()
                            E()
                            ' The parallelogram's dy caps the height; for example, a character
                            ' height of 300 with dy = -200 gives 200.
                            _svg.TextStyle(_svg.Text(x, y, Str()), Css(Colour(_textC)), Math.Min(_charH, Math.Abs(dy)), FontName())
                    End Select
                Case 502
                    ' CInt cannot overflow here, because an index of at most 32 bits always fits
                    ' an Integer.
                    _lineType = CInt(IX())
                Case 503
                    _lineW = Width(_lwMode)
                Case 504
                    ' CO returns either an index or an encoded direct colour, matching how Colour
                    ' decodes it.
                    _lineC = CO()
                Case 510
                    _font = CInt(IX())
                Case 514
                    _textC = CO()
                Case 515
                    _charH = VDC()
                Case 522
                    _interior = E()
                Case 523
                    _fillC = CO()
                Case 527
                    _edgeType = CInt(IX())
                Case 528
                    _edgeW = Width(_ewMode)
                Case 529
                    _edgeC = CO()
                Case 530
                    _edgeVis = (E() = 1)
                Case 534 ' COLOUR TABLE: start index, then direct colours
                    ' The colours that follow are stored at consecutive indexes from this one,
                    ' replacing any earlier entry at the same index.
                    Dim k As Integer = CInt(CI())
                    Do While _i < _p.Length
                        _table(k) = Direct()
                        k += 1
                    Loop
                Case Else
                    Return False
            End Select
            Return True
        End Function

        ' Nominal line width: a thousandth of the larger side of the VDC extent.
        Private Function Nominal() As Double
            ' For example, the extent (0,0)-(32767,10000) gives 32.767.
            Return Math.Max(Math.Abs(_x2 - _x1), Math.Abs(_y2 - _y1)) / 1000
        End Function

        ' A width in the given specification mode: absolute (VDC), scaled, fractional or mm.
        Private Function Width(ByVal mode As Integer) As Double
            ' Mode 3 reads millimetres: with the nominal width taken as 0.25 mm, 0.5 mm gives 2 ×
            ' Nominal().
            Select Case mode
                Case 0
                    Return Math.Abs(VDC())
                Case 1
                    Return R() * Nominal()
                Case 2
                    ' A fraction is taken of the extent's width only.
                    Return R() * Math.Abs(_x2 - _x1)
                Case Else
                    Return R() * Nominal() * 4 ' the nominal width taken as 0.25 mm
            End Select
        End Function

        Private Function FontName() As String
            ' Out-of-range indexes give Nothing, and TextStyle then writes no font-family.
            If _font >= 1 And _font <= _fonts.Count Then Return _fonts(_font - 1)
            Return Nothing
        End Function

        Private Sub LineStyle(ByVal e As Xml.XmlElement)
            ' Lines never get a fill; their stroke uses the current line type for dashes.
            _svg.Style(e, "none", Css(Colour(_lineC)), _lineW, _lineType)
        End Sub

        ' Hollow (0) and empty (4) interiors are not filled; hollow shows its boundary in the
        ' fill colour. Other interior styles are drawn solid.
        Private Sub FillStyle(ByVal e As Xml.XmlElement)
            ' For example, a solid interior with visible edges gets the fill colour plus the edge
            ' stroke; a hollow interior without edges gets only a nominal-width stroke in the fill
            ' colour.
            Dim fill As String = "none"
            If _interior <> 0 And _interior <> 4 Then fill = Css(Colour(_fillC))
            If _edgeVis Then
                _svg.Style(e, fill, Css(Colour(_edgeC)), _edgeW, _edgeType)
            ElseIf _interior = 0 Then
                _svg.Style(e, fill, Css(Colour(_fillC)), Nominal(), 1)
            Else
                _svg.Style(e, fill, "none", 0, 1)
            End If
        End Sub

        ' The RGB of a colour; indexes not in the colour table use a small default palette
        ' (0 white, 1 black, 2-7 red, green, blue, yellow, magenta, cyan).
        Private Function Colour(ByVal c As Integer) As Integer
            ' Direct colours are stored as -(rgb + 1), so direct black (0) becomes -1 and never
            ' collides with index 0.
            If c < 0 Then Return -(c + 1)
            If _table.ContainsKey(c) Then Return _table(c)
            Dim pal() As Integer = {&HFFFFFF, 0, &HFF0000, &HFF00, &HFF, &HFFFF00, &HFF00FF, &HFFFF}
            ' Indexes of 8 or more that are not in the table give black.
            If c < pal.Length Then Return pal(c)
            Return 0
        End Function

        Private Shared Function Css(ByVal rgb As Integer) As String
            ' Writes six lower-case hex digits; for example, &HFF0000 gives "#ff0000".
            Return "#" & rgb.ToString("x6")
        End Function

        ' Points as x,y pairs to the end of the parameters; per = pairs per unit (2 for
        ' disjoint polyline).
        Private Function Points(ByVal least As Integer, ByVal per As Integer) As List(Of Double)
            Dim pts As New List(Of Double)
            Do While _i < _p.Length
                pts.Add(VDC())
                pts.Add(VDC())
            Loop
            ' Trailing bytes too short for a full pair already raise BadData in Take, before this
            ' count check runs.
            If pts.Count < least * 2 Or (pts.Count \ 2) Mod per <> 0 Then Throw New BadData((pts.Count \ 2) & " points")
            Return pts
        End Function

        ' ---- parameter readers (big-endian, precisions in bits) ----

        Private Function Take(ByVal n As Integer) As Integer
            ' Returns the start offset of the n bytes and moves _i past them.
            If _i + n > _p.Length Then Throw New BadData("the parameters end early")
            Take = _i
            _i += n
        End Function

        Private Function UInt(ByVal bits As Integer) As Long
            ' Reads bits / 8 bytes big-endian; for example, 24 bits reads 3 bytes.
            Dim s As Integer = Take(bits \ 8)
            Dim v As Long = 0
            For k As Integer = s To _i - 1
                v = v * 256 + _p(k)
            Next
            Return v
        End Function

        Private Function SInt(ByVal bits As Integer) As Long
            Dim v As Long = UInt(bits)
            ' Two's complement: for 16 bits, 0xFFFE is 65534, which is at least 32768, so it gives
            ' -2.
            If v >= (1L << (bits - 1)) Then v -= (1L << bits)
            Return v
        End Function

        Private Function Real(ByVal fixed As Boolean, ByVal bits As Integer) As Double
            Dim v As Double
            If fixed Then
                ' For example, at 32 bits the halves 0xFFFF and 0x8000 give -1 + 0.5 = -0.5.
                v = SInt(bits \ 2)
                v += UInt(bits \ 2) / 2.0 ^ (bits \ 2)
            Else
                Dim s As Integer = Take(bits \ 8)
                Dim b(bits \ 8 - 1) As Byte
                Array.Copy(_p, s, b, 0, b.Length)
                ' CGM stores reals big-endian, while BitConverter follows the machine byte order.
                If BitConverter.IsLittleEndian Then Array.Reverse(b)
                If bits = 32 Then v = BitConverter.ToSingle(b, 0) Else v = BitConverter.ToDouble(b, 0)
                ' NaN and infinity are rejected, so later geometry always works with finite
                ' numbers.
                If Double.IsNaN(v) Or Double.IsInfinity(v) Then Throw New BadData("real value " & v)
            End If
            Return v
        End Function

        Private Function I() As Long
            Return SInt(_intBits)
        End Function

        Private Function IX() As Long
            Return SInt(_ixBits)
        End Function

        ''' <summary>
        ''' Enumerations are always 16 bits, whatever INTEGER PRECISION says.
        ''' </summary>
        Private Function E() As Integer
            Return CInt(SInt(16))
        End Function

        Private Function R() As Double
            Return Real(_realFixed, _realBits)
        End Function

        Private Function VDC() As Double
            If _vdcReal Then Return Real(_vdcRealFixed, _vdcRealBits)
            Return SInt(_vdcIntBits)
        End Function

        Private Function CI() As Long
            Return UInt(_ciBits)
        End Function

        Private Function CC() As Long
            Return UInt(_cBits)
        End Function

        ' A direct colour, each component scaled from the colour value extent to 0-255.
        Private Function Direct() As Integer
            Dim rgb As Integer = 0
            For k As Integer = 0 To 2
                Dim c As Long = CC()
                Dim v As Double = 255
                ' For example, with extent 0 to 1023, c = 512 gives about 127.6, which CInt rounds
                ' to 128; an equal minimum and maximum give 255.
                If _cMax(k) <> _cMin(k) Then v = (c - _cMin(k)) * 255.0 / (_cMax(k) - _cMin(k))
                ' Values outside the extent are clamped to 0-255 before they are packed into the
                ' RGB value.
                rgb = rgb * 256 + CInt(Math.Max(0, Math.Min(255, v)))
            Next
            Return rgb
        End Function

        Private Function CO() As Integer
            If _direct Then Return -Direct() - 1
            Return CInt(CI())
        End Function

        ' A string: count byte, or 255 and then partitions of a 15-bit count with a
        ' continuation flag in bit 15. Bytes are ISO 8859-1.
        Private Function Str() As String
            Dim sb As New Text.StringBuilder
            ' A count of 255 switches to the long form, whose partitions each begin with a 16-bit
            ' word.
            Dim n As Integer = CInt(UInt(8))
            Dim more As Boolean = (n = 255)
            Do
                If more Then
                    Dim w As Integer = CInt(UInt(16))
                    n = w And &H7FFF
                    more = (w And &H8000) <> 0
                End If
                Dim s As Integer = Take(n)
                For k As Integer = s To s + n - 1
                    ' Control bytes are dropped; ChrW maps each byte to the Unicode character with
                    ' the same code, which matches ISO 8859-1.
                    If _p(k) >= 32 And _p(k) <> 127 Then sb.Append(ChrW(_p(k)))
                Next
            Loop While more
            Return sb.ToString()
        End Function

        Private Shared Function Bits(ByVal v As Long) As Integer
            If v <> 8 And v <> 16 And v <> 24 And v <> 32 Then Throw New BadData("precision of " & v & " bits")
            Return CInt(v)
        End Function

        ' REAL PRECISION parameters: form (0 floating, 1 fixed), then the two field widths.
        Private Sub RealPrecision(ByRef fixed As Boolean, ByRef bits As Integer)
            Dim form As Integer = E()
            Dim a As Long = I(), b As Long = I()
            ' The only accepted pairs are floating 9+23 or 12+52 and fixed 16+16 or 32+32, so
            ' `bits` is always 32 or 64.
            If form = 0 And ((a = 9 And b = 23) Or (a = 12 And b = 52)) Or _
               form = 1 And ((a = 16 And b = 16) Or (a = 32 And b = 32)) Then
                fixed = (form = 1)
                bits = CInt(a + b)
            Else
                Throw New BadData("real precision " & form & "," & a & "," & b)
            End If
        End Sub

        ' ---- element names of ISO/IEC 8632, by class, at their ids ----

        Private Shared ReadOnly Names As String()() = MakeNames()

        Private Shared Function MakeNames() As String()()
            ' Each string holds one class, with ids as positions between the bars; empty positions
            ' have no name.
            Dim t() As String = { _
             "NO-OP|BEGIN METAFILE|END METAFILE|BEGIN PICTURE|BEGIN PICTURE BODY|END PICTURE|BEGIN SEGMENT|END SEGMENT|BEGIN FIGURE|END FIGURE||||BEGIN PROTECTION REGION|END PROTECTION REGION|BEGIN COMPOUND LINE|END COMPOUND LINE|BEGIN COMPOUND TEXT PATH|END COMPOUND TEXT PATH|BEGIN TILE ARRAY|END TILE ARRAY|BEGIN APPLICATION STRUCTURE|BEGIN APPLICATION STRUCTURE BODY|END APPLICATION STRUCTURE", _
             "|METAFILE VERSION|METAFILE DESCRIPTION|VDC TYPE|INTEGER PRECISION|REAL PRECISION|INDEX PRECISION|COLOUR PRECISION|COLOUR INDEX PRECISION|MAXIMUM COLOUR INDEX|COLOUR VALUE EXTENT|METAFILE ELEMENT LIST|METAFILE DEFAULTS REPLACEMENT|FONT LIST|CHARACTER SET LIST|CHARACTER CODING ANNOUNCER|NAME PRECISION|MAXIMUM VDC EXTENT|SEGMENT PRIORITY EXTENT|COLOUR MODEL|COLOUR CALIBRATION|FONT PROPERTIES|GLYPH MAPPING|SYMBOL LIBRARY LIST|PICTURE DIRECTORY", _
             "|SCALING MODE|COLOUR SELECTION MODE|LINE WIDTH SPECIFICATION MODE|MARKER SIZE SPECIFICATION MODE|EDGE WIDTH SPECIFICATION MODE|VDC EXTENT|BACKGROUND COLOUR|DEVICE VIEWPORT|DEVICE VIEWPORT SPECIFICATION MODE|DEVICE VIEWPORT MAPPING|LINE REPRESENTATION|MARKER REPRESENTATION|TEXT REPRESENTATION|FILL REPRESENTATION|EDGE REPRESENTATION|INTERIOR STYLE SPECIFICATION MODE|LINE AND EDGE TYPE DEFINITION|HATCH STYLE DEFINITION|GEOMETRIC PATTERN DEFINITION|APPLICATION STRUCTURE DIRECTORY", _
             "|VDC INTEGER PRECISION|VDC REAL PRECISION|AUXILIARY COLOUR|TRANSPARENCY|CLIP RECTANGLE|CLIP INDICATOR|LINE CLIPPING MODE|MARKER CLIPPING MODE|EDGE CLIPPING MODE|NEW REGION|SAVE PRIMITIVE CONTEXT|RESTORE PRIMITIVE CONTEXT|||||PROTECTION REGION INDICATOR|GENERALIZED TEXT PATH MODE|MITRE LIMIT|TRANSPARENT CELL COLOUR", _
             "|POLYLINE|DISJOINT POLYLINE|POLYMARKER|TEXT|RESTRICTED TEXT|APPEND TEXT|POLYGON|POLYGON SET|CELL ARRAY|GENERALIZED DRAWING PRIMITIVE|RECTANGLE|CIRCLE|CIRCULAR ARC 3 POINT|CIRCULAR ARC 3 POINT CLOSE|CIRCULAR ARC CENTRE|CIRCULAR ARC CENTRE CLOSE|ELLIPSE|ELLIPTICAL ARC|ELLIPTICAL ARC CLOSE|CIRCULAR ARC CENTRE REVERSED|CONNECTING EDGE|HYPERBOLIC ARC|PARABOLIC ARC|NON-UNIFORM B-SPLINE|NON-UNIFORM RATIONAL B-SPLINE|POLYBEZIER|POLYSYMBOL|BITONAL TILE|TILE", _
             "|LINE BUNDLE INDEX|LINE TYPE|LINE WIDTH|LINE COLOUR|MARKER BUNDLE INDEX|MARKER TYPE|MARKER SIZE|MARKER COLOUR|TEXT BUNDLE INDEX|TEXT FONT INDEX|TEXT PRECISION|CHARACTER EXPANSION FACTOR|CHARACTER SPACING|TEXT COLOUR|CHARACTER HEIGHT|CHARACTER ORIENTATION|TEXT PATH|TEXT ALIGNMENT|CHARACTER SET INDEX|ALTERNATE CHARACTER SET INDEX|FILL BUNDLE INDEX|INTERIOR STYLE|FILL COLOUR|HATCH INDEX|PATTERN INDEX|EDGE BUNDLE INDEX|EDGE TYPE|EDGE WIDTH|EDGE COLOUR|EDGE VISIBILITY|FILL REFERENCE POINT|PATTERN TABLE|PATTERN SIZE|COLOUR TABLE|ASPECT SOURCE FLAGS|PICK IDENTIFIER|LINE CAP|LINE JOIN|LINE TYPE CONTINUATION|LINE TYPE INITIAL OFFSET|TEXT SCORE TYPE|RESTRICTED TEXT TYPE|INTERPOLATED INTERIOR|EDGE CAP|EDGE JOIN|EDGE TYPE CONTINUATION|EDGE TYPE INITIAL OFFSET|SYMBOL LIBRARY INDEX|SYMBOL COLOUR|SYMBOL SIZE|SYMBOL ORIENTATION", _
             "|ESCAPE", _
             "|MESSAGE|APPLICATION DATA", _
             "|COPY SEGMENT|INHERITANCE FILTER|CLIP INHERITANCE|SEGMENT TRANSFORMATION|SEGMENT HIGHLIGHTING|SEGMENT DISPLAY PRIORITY|SEGMENT PICK PRIORITY", _
             "|APPLICATION STRUCTURE ATTRIBUTE"}
            Dim n(t.Length - 1)() As String
            For k As Integer = 0 To t.Length - 1
                n(k) = t(k).Split("|"c)
            Next
            Return n
        End Function

        Private Shared Function ElementName(ByVal cls As Integer, ByVal id As Integer) As String
            ' Unknown classes, ids past a class's list, and empty entries all get a generic name
            ' that keeps the numbers.
            If cls < Names.Length AndAlso id < Names(cls).Length AndAlso Names(cls)(id) <> "" Then Return Names(cls)(id)
            Return "UNKNOWN ELEMENT (class " & cls & ", id " & id & ")"
        End Function
    End Class

End Namespace
