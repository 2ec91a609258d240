Imports System.Collections.Generic
Imports System.Xml

Namespace CGM2SVG

    ''' <summary>
    ''' Builds the SVG 1.1 document, one group per picture. Shapes keep VDC coordinates with the
    ''' y axis turned (x, -y for the usual upward VDC axes), so the VDC extent is the viewBox and
    ''' the drawing stands upright.
    ''' </summary>
    Friend Class SvgWriter
        Private Const Ns As String = "http://www.w3.org/2000/svg"
        Private _doc As New XmlDocument
        Private _root, _g As XmlElement
        Private _opt As TranslateOptions
        Private _sx, _sy As Double

        Public Sub New(ByVal opt As TranslateOptions)
            _opt = opt
            _doc.AppendChild(_doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            _root = _doc.CreateElement("svg", Ns)
            Dim a As XmlAttribute = _doc.CreateAttribute("xmlns", "xlink", "http://www.w3.org/2000/xmlns/")
            a.Value = "http://www.w3.org/1999/xlink"
            _root.Attributes.Append(a)
            _root.SetAttribute("version", "1.1")
            _doc.AppendChild(_root)
        End Sub

        Public ReadOnly Property InPicture() As Boolean
            Get
                Return Not _g Is Nothing
            End Get
        End Property

        ''' <summary>
        ''' Opens a picture's group for the VDC extent (x1,y1)-(x2,y2), whose first corner is the
        ''' lower left, and paints the background. The first picture sets the root's size and
        ''' viewBox: the extent itself, or with FitInBox the options' ViewBox, into which each
        ''' group is scaled (keeping its aspect) and centred.
        ''' </summary>
        Public Sub BeginPicture(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal bg As String)
            _sx = Math.Sign(x2 - x1)
            _sy = Math.Sign(y2 - y1)
            Dim w As Double = Math.Abs(x2 - x1), h As Double = Math.Abs(y2 - y1)
            Dim ox As Double = Math.Min(U(x1), U(x2)), oy As Double = Math.Min(V(y1), V(y2))
            Dim first As Boolean = Not _root.HasAttribute("viewBox")
            _g = _doc.CreateElement("g", Ns)
            _root.AppendChild(_g)
            If _opt.FitInBox Then
                Dim b As RectangleF = _opt.ViewBox
                Dim s As Double = Math.Min(b.Width / w, b.Height / h)
                If Not _opt.EnlargeInBox Then s = Math.Min(s, 1)
                _g.SetAttribute("transform", "translate(" & N(b.X + (b.Width - w * s) / 2) & "," & N(b.Y + (b.Height - h * s) / 2) & ") scale(" & N(s) & ") translate(" & N(-ox) & "," & N(-oy) & ")")
                If first Then Box(b.X, b.Y, b.Width, b.Height)
            ElseIf first Then
                Box(ox, oy, w, h)
            End If
            Add("rect", "x", N(ox), "y", N(oy), "width", N(w), "height", N(h), "fill", bg, "stroke", "none")
        End Sub

        Public Sub EndPicture()
            _g = Nothing
        End Sub

        Private Sub Box(ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
            _root.SetAttribute("width", N(w))
            _root.SetAttribute("height", N(h))
            _root.SetAttribute("viewBox", N(x) & " " & N(y) & " " & N(w) & " " & N(h))
        End Sub

        Private Function U(ByVal x As Double) As Double
            Return _sx * x
        End Function

        Private Function V(ByVal y As Double) As Double
            Return -_sy * y
        End Function

        Private Function P(ByVal x As Double, ByVal y As Double) As String
            Return N(U(x)) & "," & N(V(y))
        End Function

        Private Shared Function N(ByVal d As Double) As String
            ' Adding 0.0 turns -0 into 0.
            Return (d + 0.0).ToString("G7", Globalization.CultureInfo.InvariantCulture)
        End Function

        ' Appends an element to the current picture with attribute name/value pairs.
        Private Function Add(ByVal name As String, ByVal ParamArray a() As String) As XmlElement
            Add = _doc.CreateElement(name, Ns)
            For k As Integer = 0 To a.Length - 2 Step 2
                Add.SetAttribute(a(k), a(k + 1))
            Next
            _g.AppendChild(Add)
        End Function

        ' polyline or polygon through x,y pairs
        Public Function Poly(ByVal tag As String, ByVal pts As List(Of Double)) As XmlElement
            Dim sb As New System.Text.StringBuilder
            For k As Integer = 0 To pts.Count - 2 Step 2
                If k > 0 Then sb.Append(" "c)
                sb.Append(P(pts(k), pts(k + 1)))
            Next
            Poly = Add(tag, "points", sb.ToString())
            If tag = "polygon" Then Poly.SetAttribute("fill-rule", "evenodd")
        End Function

        ' a path of separate segments, one per two points
        Public Function Disjoint(ByVal pts As List(Of Double)) As XmlElement
            Dim sb As New System.Text.StringBuilder
            For k As Integer = 0 To pts.Count - 4 Step 4
                sb.Append(" M").Append(P(pts(k), pts(k + 1))).Append(" L").Append(P(pts(k + 2), pts(k + 3)))
            Next
            Return Add("path", "d", sb.ToString().Trim())
        End Function

        Public Function Rect(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As XmlElement
            Return Add("rect", "x", N(Math.Min(U(x1), U(x2))), "y", N(Math.Min(V(y1), V(y2))), _
             "width", N(Math.Abs(x2 - x1)), "height", N(Math.Abs(y2 - y1)))
        End Function

        Public Function Circle(ByVal cx As Double, ByVal cy As Double, ByVal r As Double) As XmlElement
            Return Add("circle", "cx", N(U(cx)), "cy", N(V(cy)), "r", N(Math.Abs(r)))
        End Function

        ''' <summary>
        ''' An ellipse from its centre and the ends of two conjugate diameters: the axes are the
        ''' eigenvectors of M*Mt, M holding the two half-diameters as columns.
        ''' </summary>
        Public Function Ellipse(ByVal cx As Double, ByVal cy As Double, ByVal ax As Double, ByVal ay As Double, ByVal bx As Double, ByVal by As Double) As XmlElement
            Dim ux As Double = U(ax - cx), uy As Double = V(ay - cy), wx As Double = U(bx - cx), wy As Double = V(by - cy)
            Dim a As Double = ux * ux + wx * wx, q As Double = ux * uy + wx * wy, c As Double = uy * uy + wy * wy
            Dim m As Double = (a + c) / 2, d As Double = Math.Sqrt(((a - c) / 2) ^ 2 + q * q)
            Ellipse = Add("ellipse", "cx", N(U(cx)), "cy", N(V(cy)), "rx", N(Math.Sqrt(m + d)), "ry", N(Math.Sqrt(Math.Max(m - d, 0))))
            Ellipse.SetAttribute("transform", "rotate(" & N(Math.Atan2(2 * q, a - c) * 90 / Math.PI) & " " & N(U(cx)) & " " & N(V(cy)) & ")")
        End Function

        ''' <summary>
        ''' CIRCULAR ARC CENTRE: counter-clockwise (in VDC) from the start to the end vector,
        ''' drawn as two SVG arcs of at most half a turn each, so a full turn works too.
        ''' </summary>
        Public Function Arc(ByVal cx As Double, ByVal cy As Double, ByVal dxs As Double, ByVal dys As Double, ByVal dxe As Double, ByVal dye As Double, ByVal r As Double) As XmlElement
            Dim a0 As Double = Math.Atan2(dys, dxs), sweep As Double = Math.Atan2(dye, dxe) - a0
            If sweep <= 0 Then sweep += 2 * Math.PI
            r = Math.Abs(r)
            ' The y turn reverses the sense of rotation unless the VDC x axis is mirrored too.
            Dim flag As String = IIf(_sx * _sy > 0, "0", "1")
            Dim rr As String = " A" & N(r) & "," & N(r) & " 0 0," & flag & " "
            Return Add("path", "d", "M" & P(cx + r * Math.Cos(a0), cy + r * Math.Sin(a0)) & _
             rr & P(cx + r * Math.Cos(a0 + sweep / 2), cy + r * Math.Sin(a0 + sweep / 2)) & _
             rr & P(cx + r * Math.Cos(a0 + sweep), cy + r * Math.Sin(a0 + sweep)))
        End Function

        Public Function Text(ByVal x As Double, ByVal y As Double, ByVal s As String) As XmlElement
            Text = Add("text", "x", N(U(x)), "y", N(V(y)))
            Text.AppendChild(_doc.CreateTextNode(s))
        End Function

        ''' <summary>
        ''' Paint of a shape; line types 2-5 (dash, dot, dash-dot, dash-dot-dot) become dash
        ''' arrays in units of the width.
        ''' </summary>
        Public Sub Style(ByVal e As XmlElement, ByVal fill As String, ByVal stroke As String, ByVal width As Double, ByVal lineType As Integer)
            e.SetAttribute("fill", fill)
            e.SetAttribute("stroke", stroke)
            If stroke = "none" Then Exit Sub
            e.SetAttribute("stroke-width", N(width))
            Dim dash() As Integer = Nothing
            Select Case lineType
                Case 2
                    dash = New Integer() {6, 3}
                Case 3
                    dash = New Integer() {1, 3}
                Case 4
                    dash = New Integer() {6, 3, 1, 3}
                Case 5
                    dash = New Integer() {6, 3, 1, 3, 1, 3}
            End Select
            If dash Is Nothing Or width <= 0 Then Exit Sub
            Dim s As String = ""
            For Each k As Integer In dash
                s &= IIf(s = "", "", ",") & N(k * width)
            Next
            e.SetAttribute("stroke-dasharray", s)
        End Sub

        ''' <summary>
        ''' CHARACTER HEIGHT is the height of a capital, about 0.72 of the font size.
        ''' </summary>
        Public Sub TextStyle(ByVal e As XmlElement, ByVal fill As String, ByVal height As Double, ByVal font As String)
            e.SetAttribute("fill", fill)
            e.SetAttribute("font-size", N(height / 0.72))
            If Not font Is Nothing Then e.SetAttribute("font-family", font)
        End Sub

        Public Sub Save(ByVal path As String)
            Dim st As New XmlWriterSettings
            st.Indent = True
            st.Encoding = New System.Text.UTF8Encoding(False)
            Dim w As XmlWriter = XmlWriter.Create(path, st)
            Try
                _doc.Save(w)
            Finally
                w.Close()
            End Try
        End Sub
    End Class

End Namespace
