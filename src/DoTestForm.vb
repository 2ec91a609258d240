' Lets the user pick a folder, lists its .cgm drawings, and for the selected one shows the
' matching PNG from an "images" subfolder while converting the CGM to test.svg on a background
' thread. Timer1 watches that thread and aborts it once it runs past secRun seconds or managed
' memory exceeds memToRun. The thread reports through OnFinish, which is passed to the form's
' thread; there t is cleared and the browser shows the SVG or the error. While t is set, new
' selections are ignored. Two menu items invert every check and copy the checked names to the
' clipboard.
Imports System.IO
Imports System.Threading
Public Class DoTestForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Folder last loaded, combined with list entries to rebuild file paths.
    ''' </summary>
    Private _path As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim r As DialogResult = FolderBrowserDialog1.ShowDialog

        If r <> Windows.Forms.DialogResult.OK Then Exit Sub

        LoadFolder(FolderBrowserDialog1.SelectedPath)
    End Sub
    ''' <summary>
    ''' Each .cgm is listed without its extension, so "a.cgm" appears as "a" and is later rebuilt as
    ''' folder\a.cgm and folder\images\a.png.
    ''' </summary>
    Private Sub LoadFolder(ByVal path As String)
        _path = path
        Text = path
        CheckedListBox1.Items.Clear()

        For Each fi As System.IO.FileInfo In _
          New IO.DirectoryInfo(path).GetFiles("*.cgm")
            Dim s As String = IO.Path.GetFileNameWithoutExtension(fi.Name)
            CheckedListBox1.Items.Add(s)
        Next
    End Sub


    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim idx As Integer = CheckedListBox1.SelectedIndex
        ' t is Nothing only while no conversion runs, so a selection made during a conversion is
        ' ignored.
        If idx >= 0 And IsNothing(t) Then
            Dim fnamecgm As String
            Dim fnamepng As String
            Dim f As String = CType(CheckedListBox1.Items.Item(idx), String)


            fnamecgm = Path.Combine(_path, f & ".cgm")
            fnamepng = Path.Combine(Path.Combine(_path, "images"), f & ".png")
            Try
                ' The old picture is cleared and released first so a failed load doesn't leave the
                ' previous drawing's picture showing, and its file is not kept locked.
                Dim oldImage As Image = PictureBox1.Image
                PictureBox1.Image = Nothing
                If Not oldImage Is Nothing Then oldImage.Dispose()
                PictureBox1.Image = Bitmap.FromFile(fnamepng)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                ' This relative name resolves against the current directory, and ct_OnFinish opens
                ' the same name through GetFullPath.
                Dim fnameout As String = "test.svg"
                DoConvert(fnamecgm, fnameout)
                'make the conversion
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try




        End If
    End Sub
    ''' <summary>
    ''' Carries both paths so Run can serve as a parameterless thread entry; OnFinish gets an empty
    ''' string on success or the exception message on failure.
    ''' </summary>
    Class convertthread

        ' declare a delegate
        Public Delegate Sub OnFinishEventHandler(ByVal s As String)

        ' declare a event
        Public Event OnFinish As OnFinishEventHandler

        ' declare readonly variables
        Public ReadOnly InputFile As String
        Public ReadOnly OutputFile As String

        Public Sub New(ByVal i As String, ByVal o As String)
            InputFile = i
            OutputFile = o
        End Sub

        ' this method is executed when the thread starts
        Public Sub Run()

            Cursor.Current = Cursors.WaitCursor

            Try
                Dim v As CGM2SVG.CGM2SVG = New CGM2SVG.CGM2SVG(InputFile, New PointF(0.0, 0.0), New PointF(1000, 1000))
                v.MakeSVGFile(OutputFile)
                v.close()
                'conversion OK
                RaiseEvent OnFinish("")
            Catch ex As Exception
                RaiseEvent OnFinish(ex.Message)

            Finally
                Cursor.Current = Cursors.Default

            End Try

        End Sub

    End Class

    Private WithEvents ct As convertthread

    ''' <summary>
    ''' Runs the conversion on t; Timer1 is started first so a quick ct_OnFinish can stop it.
    ''' </summary>
    Private Sub DoConvert(ByVal input As String, ByVal output As String)
        ' Because ct is WithEvents, assigning it hooks ct_OnFinish to the new instance.
        ct = New convertthread(input, output)
        t = New Thread(AddressOf ct.Run)
        started = Date.Now
        Timer1.Start()
        t.Start()
    End Sub
    ''' <summary>
    ''' The limit in seconds; memToRun is in bytes and is compared with GC.GetTotalMemory.
    ''' </summary>
    Const secRun = 30
    Const memToRun As Long = 200000000

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' This also stops the timer if the thread ended before OnFinish could stop it.
        If Not t.IsAlive Then
            Timer1.Stop()
            Exit Sub
        End If
        Dim failure As Boolean = False
        Dim ts As TimeSpan
        Dim Runningtime As New TimeSpan(0, 0, secRun)
        ts = Date.Now.Subtract(started)
        If ts > Runningtime Then failure = True
        ' This figure counts the whole process's managed heap, not only the conversion's.
        If GC.GetTotalMemory((False)) > memToRun Then failure = True

        If failure And t.IsAlive Then
            Timer1.Stop()
            ' The abort surfaces in Run's Catch, which raises OnFinish with the abort message, so
            ' ct_OnFinish still clears t.
            t.Abort()
            GC.Collect()
            MsgBox("Run process was abort because memory or time")

        End If

    End Sub

    Private Sub ct_OnFinish(ByVal s As String) Handles ct.OnFinish
        ' Raised on the conversion thread: handed to the form's thread, which owns the timer and
        ' the browser, so t is cleared there with the timer stopped.
        If InvokeRequired Then
            ' BeginInvoke does not block the worker; the handler runs again on the form's thread
            ' with the same message.
            BeginInvoke(New convertthread.OnFinishEventHandler(AddressOf ct_OnFinish), s)
            Exit Sub
        End If
        Timer1.Stop()
        t = Nothing
        If s = "" Then
            Dim outfn As String = "test.svg"
            AxWebBrowser1.Navigate2(System.IO.Path.GetFullPath(outfn))

        Else
            ' Only the text before the first line break is shown, as an about: page.
            AxWebBrowser1.Navigate2("about:" & s.Split(vbCrLf)(0))
        End If

    End Sub
    ''' <summary>
    ''' Set by DoConvert and cleared by ct_OnFinish, so it doubles as the busy flag.
    ''' </summary>
    Dim t As Thread = Nothing
    Dim started As DateTime


    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        With CheckedListBox1
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, Not .GetItemChecked(i))
            Next
        End With
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim a As New ArrayList

        With CheckedListBox1
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then a.Add(.Items(i))
            Next
        End With
        ' Checked names go one per line; with none checked, an empty string is copied.
        Clipboard.SetDataObject(String.Join(vbCrLf, CType(a.ToArray(GetType(String)), String())))
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
