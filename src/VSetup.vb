''' <summary>
''' Viewport size setup; status is 1 when accepted.
''' </summary>
Public Class VSetup

    Public PixX As Integer
    Public PixY As Integer
    Public status As Integer = 0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub VSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumX.Value = PixX
        NumY.Value = PixY
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        PixX = CInt(NumX.Value)
        PixY = CInt(NumY.Value)
        status = 1
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
