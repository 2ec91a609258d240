''' <summary>
''' Shows an about box with a version label and a credits label that scrolls upward on a timer. Load
''' builds the version text from the public Version field and the credits text, then starts the
''' timer. Each tick moves the credits up one pixel and wraps them back to Y 86 once they pass -200.
''' Clicking the panel, the version label or the form, or the form losing focus, closes it, and
''' closing stops the timer.
''' </summary>
Public Class About

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it only once and later changes never
    ''' reach the label.
    ''' </summary>
    Public Version As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click, lblversion.Click, MyBase.Click
        Me.Close()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' Passes the address to xdg-open, so this only works where that command exists; the inner
        ' quotes keep the address as one argument.
        Process.Start("xdg-open", """http://www.vector-viewer.example/""")

    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblversion.Text = "Version: " & Version

        Me.lbldev.Text = vbNewLine & vbNewLine & "Development Team:" & vbNewLine & " Alex Morgan" & vbNewLine & " Dana Whitfield" & vbNewLine & " Chris ""CJ"" Jensen" & vbNewLine & " Pat Lindqvist" & vbNewLine & " Robin Hale" & vbNewLine & " Terry N. Ashford" & vbNewLine & vbNewLine & "Support Services:" & vbNewLine & " Jamie Forrest" & vbNewLine & " Casey Norland" & vbNewLine & " Morgan Tillery" & vbNewLine & " Avery Quinn"
        Timer1.Start()
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        Me.Label2.ForeColor = Color.Blue
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        Me.Label2.ForeColor = Color.Black
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Example: starting at 86, the label reaches -201 after 287 ticks (86 - 287), and the next
        ' tick puts it back at 86.
        If Me.lbldev.Location.Y < -200 Then
            Me.lbldev.Location = New Point(Me.lbldev.Location.X, 86)

        Else
            Me.lbldev.Location = New Point(Me.lbldev.Location.X, Me.lbldev.Location.Y - 1)
        End If
    End Sub

    Private Sub About_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Stopping here keeps the timer from moving a label on a form that has already closed.
        Timer1.Stop()
    End Sub

    Private Sub About_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Mono takes the focus away while the form is being disposed; closing again then recurses.
        If Not Disposing AndAlso Not IsDisposed Then Me.Close()
    End Sub
End Class
