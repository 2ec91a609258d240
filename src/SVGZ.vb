''' <summary>
''' SVGZ output settings; status is 1 when accepted.
''' </summary>
Public Class SVGZ

    ''' <summary>
    ''' True compresses only files above thsize KB.
    ''' </summary>
    Public threshold As Boolean
    Public thsize As Double
    ''' <summary>
    ''' True deletes the original SVG after compressing.
    ''' </summary>
    Public delval As Boolean
    ''' <summary>
    ''' Handed back as given; the dialog has no control for it.
    ''' </summary>
    Public thres As Boolean
    Public status As Integer = 0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub SVGZ_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChkThreshold.Checked = threshold
        NumSize.Value = CDec(thsize)
        ChkDelete.Checked = delval
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        threshold = ChkThreshold.Checked
        thsize = CDbl(NumSize.Value)
        delval = ChkDelete.Checked
        status = 1
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
