Imports Microsoft.Win32.RegistryKey
Public Class changelog
    Inherits System.Windows.Forms.Form

    Public address As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub BtnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDownload.Click
        ' Address must be set before this is clicked. The whole application exits after launching
        ' it.
        Process.Start(address)
        Application.Exit()
    End Sub
End Class
