''' <summary>
''' Status bar that shows a progress bar over one of its panels.
''' </summary>
Public Class progressnstat

    Private barPanel As Integer = -1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Index of the panel the progress bar covers; -1 leaves the bar where it is.
    ''' </summary>
    Public Property setProgressBar() As Integer
        Get
            Return barPanel
        End Get
        Set(ByVal Value As Integer)
            barPanel = Value
            placeBar()
        End Set
    End Property

    ' Panels lie side by side from the left with a small gap, so the bar starts after the ones before.
    Private Sub placeBar()
        If barPanel < 0 OrElse barPanel >= Me.Panels.Count Then Exit Sub
        Dim x As Integer = 2
        For i As Integer = 0 To barPanel - 1
            x += Me.Panels(i).Width + 3
        Next
        progressBar.SetBounds(x + 1, 3, Me.Panels(barPanel).Width - 2, Me.Height - 5)
    End Sub

    ' The base sizes the spring panels while resizing, so the bar is placed after it.
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        placeBar()
    End Sub
End Class
