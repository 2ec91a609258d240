''' <summary>
''' Document tab that shows a file in a browser view.
''' </summary>
Public Class previewtab

    ''' <summary>
    ''' Temp copy shown by SVG Source; deleted when the tab goes.
    ''' </summary>
    Public lock As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub LoadSVG(ByVal path As String)
        myview.Navigate(path)
    End Sub

    ' Deleting the temp copy lets the same source be opened again later.
    Private Sub previewtab_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try
            If Not lock Is Nothing AndAlso System.IO.File.Exists(lock) Then System.IO.File.Delete(lock)
        Catch ex As Exception
            Trace.WriteLine(ex)
        End Try
    End Sub
End Class
