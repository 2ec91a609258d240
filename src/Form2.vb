''' <summary>
''' Shows each output SVG beside the CGM it came from.
''' </summary>
Public Class Form2

    ''' <summary>
    ''' Output SVG paths; set before the form is shown.
    ''' </summary>
    Public mylist As ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' One row per file: the CGM (same path with .cgm) on the left, the SVG on the right.
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim y As Integer = 8
        For Each svgpath As String In mylist
            Dim cgmpath As String = System.IO.Path.ChangeExtension(svgpath, ".cgm")
            addView(cgmpath, 8, y)
            addView(svgpath, 408, y)
            y += 328
        Next
    End Sub

    Private Sub addView(ByVal path As String, ByVal x As Integer, ByVal y As Integer)
        Dim name As New Label
        name.Text = System.IO.Path.GetFileName(path)
        name.SetBounds(x, y, 392, 16)
        Panel1.Controls.Add(name)

        Dim view As New AxSHDocVw.AxWebBrowser
        CType(view, System.ComponentModel.ISupportInitialize).BeginInit()
        view.SetBounds(x, y + 20, 392, 300)
        Panel1.Controls.Add(view)
        CType(view, System.ComponentModel.ISupportInitialize).EndInit()
        view.Navigate(path)
    End Sub
End Class
