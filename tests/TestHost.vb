Imports System.Reflection

''' <summary>
''' Shared by the tests: starts the main form as the program does, pumps its message loop, answers
''' the modal message boxes and dialogs it opens, and calls its private handlers.
''' </summary>
Module TestHost

    ''' <summary>Captions and texts of the modal windows the closer answered.</summary>
    Public Dialogs As New List(Of String)

    ''' <summary>What the closer does with a modal window: Nothing closes it with Cancel.</summary>
    Public Answer As Func(Of Form, Boolean)

    Private WithEvents closer As Timer

    ''' <summary>
    ''' The program's own start: a new Form1, shown, so its Load handler runs.
    ''' </summary>
    Function StartForm1() As VBCGM.Form1
        StartCloser()
        Dim f As New VBCGM.Form1
        f.Show()
        Pump(300)
        Return f
    End Function

    Sub StartCloser()
        If closer Is Nothing Then
            closer = New Timer()
            closer.Interval = 100
            closer.Start()
        End If
    End Sub

    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal Then
                Dialogs.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                If Answer Is Nothing OrElse Not Answer(f) Then
                    f.DialogResult = DialogResult.Cancel
                    f.Close()
                End If
            End If
        Next
    End Sub

    ''' <summary>Runs the message loop for ms milliseconds.</summary>
    Sub Pump(ByVal ms As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs the message loop until done() is true or seconds pass; returns done().</summary>
    Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>Calls a private member of the program, such as a handler, by name.</summary>
    Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>Reads a private field of the program by name.</summary>
    Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    ''' <summary>Clicks a menu or toolbar item as a user does.</summary>
    Sub Click(ByVal item As TD.SandBar.ToolbarItemBase)
        item.Strip.PerformClick()
        Pump(100)
    End Sub

    ''' <summary>A new empty folder under the temp folder.</summary>
    Function NewFolder() As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "vbcgm-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function
End Module
