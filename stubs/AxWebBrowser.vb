' Stands in for Internet Explorer's ActiveX WebBrowser control (AxSHDocVw.AxWebBrowser), which
' can't be had without COM. An SVG or SVGZ file is drawn by rsvg-convert (Debian's librsvg2-bin)
' and shown as a picture; XML and HTML files are shown as text; "about:..." shows its text;
' anything else shows its address.
Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly _picture As New PictureBox()
        Private ReadOnly _text As New TextBox()

        Public Property OcxState As AxHost.State

        Public Sub New()
            AutoScroll = True
            BackColor = Color.White
            _picture.SizeMode = PictureBoxSizeMode.AutoSize
            _text.Multiline = True
            _text.ReadOnly = True
            _text.WordWrap = False
            _text.ScrollBars = ScrollBars.Both
            _text.BackColor = Color.White
            _text.Dock = DockStyle.Fill
            _text.Visible = False
            Controls.Add(_picture)
            Controls.Add(_text)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub Navigate(ByVal url As String)
            Navigate2(url)
        End Sub

        ' Called from any thread, as the ActiveX control was: the work runs on the control's own.
        Public Sub Navigate2(ByVal url As String)
            If InvokeRequired Then
                BeginInvoke(New Action(Of String)(AddressOf Navigate2), url)
                Return
            End If
            If url.StartsWith("about:", StringComparison.OrdinalIgnoreCase) Then
                ShowText(url.Substring(6))
                Return
            End If
            Try
                Dim path As String = url
                If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
                Select Case IO.Path.GetExtension(path).ToLowerInvariant()
                    Case ".svg", ".svgz"
                        ShowSvg(path)
                    Case ".xml", ".html", ".htm"
                        ShowText(IO.File.ReadAllText(path))
                    Case Else
                        ShowText(url)
                End Select
            Catch ex As Exception
                ShowText(url & vbCrLf & ex.Message)
            End Try
        End Sub

        ' rsvg-convert writes a PNG to a temporary file, which is read back and deleted. The
        ' drawing is fitted into the control, keeping its aspect, so a large one shows whole.
        Private Sub ShowSvg(ByVal path As String)
            Dim png As String = IO.Path.GetTempFileName()
            Dim fit As String = ""
            If Width > 0 AndAlso Height > 0 Then fit = "-a -w " & Width & " -h " & Height & " "
            Try
                Dim psi As New System.Diagnostics.ProcessStartInfo("rsvg-convert", fit & "-o """ & png & """ """ & path & """")
                psi.UseShellExecute = False
                psi.CreateNoWindow = True
                psi.RedirectStandardError = True
                Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
                    Dim err As String = p.StandardError.ReadToEnd()
                    p.WaitForExit()
                    If p.ExitCode <> 0 Then
                        ShowText(path & vbCrLf & err)
                        Return
                    End If
                End Using
                Using ms As New IO.MemoryStream(IO.File.ReadAllBytes(png)), img As Image = Image.FromStream(ms)
                    ShowImage(New Bitmap(img))
                End Using
            Finally
                IO.File.Delete(png)
            End Try
        End Sub

        Private Sub ShowImage(ByVal img As Image)
            Dim old As Image = _picture.Image
            _text.Visible = False
            AutoScrollPosition = Point.Empty
            _picture.Location = Point.Empty
            _picture.Image = img
            _picture.Visible = True
            If old IsNot Nothing Then old.Dispose()
        End Sub

        Private Sub ShowText(ByVal s As String)
            _picture.Visible = False
            _text.Text = s
            _text.Visible = True
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso _picture.Image IsNot Nothing Then _picture.Image.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
