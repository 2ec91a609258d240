''' <summary>
''' Shared by the window, workspace and menu tests: answers for the closer, a saved copy of a
''' shared file, a stand-in xdg-open, and the user's mouse moves on the Project tree.
''' </summary>
Module UiHelp

    ''' <summary>config.xml beside the program, which keeps the recent lists and the startup project.</summary>
    Function ConfigPath() As String
        Return Path.Combine(Application.StartupPath, "config.xml")
    End Function

    ''' <summary>An answer that presses the window's button captioned text.</summary>
    Function Press(ByVal text As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim b As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = text)
                   If b Is Nothing Then Return False
                   b.PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>An answer that types name into Mono's file dialog and accepts it.</summary>
    Function ChooseFile(ByVal name As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim box As ComboBox = f.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If box Is Nothing Then Return False
                   box.Text = name
                   Return Press(If(f.Text = "Save As", "Save", "Open"))(f)
               End Function
    End Function

    ''' <summary>Makes a file of a few bytes in folder and returns its path.</summary>
    Function Touch(ByVal folder As String, ByVal name As String) As String
        Dim p As String = Path.Combine(folder, name)
        File.WriteAllText(p, "x")
        Return p
    End Function

    ''' <summary>The names under the Project tree's Input node.</summary>
    Function InputNames(ByVal f As VBCGM.Form1) As String()
        Return f.TreeView1.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>Drops files on the Project tree as Explorer does.</summary>
    Sub Drop(ByVal f As VBCGM.Form1, ParamArray paths() As String)
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        TestHost.CallPrivate(f.TreeView1, "OnDragEnter", e)
        Assert.Equal(DragDropEffects.All, e.Effect)
        TestHost.CallPrivate(f.TreeView1, "OnDragDrop", e)
    End Sub

    ''' <summary>Moves the pointer onto node and right-clicks it; with item, clicks that entry of the menu and closes it.</summary>
    Sub RightClick(ByVal f As VBCGM.Form1, ByVal node As TreeNode, Optional ByVal item As TD.SandBar.MenuButtonItem = Nothing)
        Dim r As System.Drawing.Rectangle = node.Bounds
        Dim p As New System.Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
        Cursor.Position = f.TreeView1.PointToScreen(p)
        TestHost.Pump(200)
        TestHost.CallPrivate(f.TreeView1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
        TestHost.Pump(100)
        If item Is Nothing Then Return
        Assert.True(item.Visible)
        TestHost.Click(item)
        CType(TestHost.GetPrivate(f.ContextMenu1, "_menu"), ContextMenuStrip).Close()
    End Sub

    ''' <summary>Keeps a file's content, or its absence, and puts it back (and clears TestHost.Answer) when disposed.</summary>
    Class Saved
        Implements IDisposable
        Private ReadOnly _path As String
        Private ReadOnly _data As Byte()

        Sub New(ByVal file As String)
            _path = file
            If IO.File.Exists(file) Then _data = IO.File.ReadAllBytes(file)
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            TestHost.Answer = Nothing
            If _data Is Nothing Then IO.File.Delete(_path) Else IO.File.WriteAllBytes(_path, _data)
        End Sub
    End Class

    ''' <summary>Puts an xdg-open first on PATH that writes each address it gets, a line each, to a file.</summary>
    Class FakeOpener
        Implements IDisposable
        Private ReadOnly _log As String
        Private ReadOnly _oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Private _read As Integer

        Sub New()
            Dim d As String = TestHost.NewFolder()
            _log = Path.Combine(d, "opened.txt")
            Dim script As String = Path.Combine(d, "xdg-open")
            File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" >> '" & _log & "'" & vbLf)
            System.Diagnostics.Process.Start("chmod", "+x """ & script & """").WaitForExit()
            Environment.SetEnvironmentVariable("PATH", d & ":" & _oldPath)
        End Sub

        ''' <summary>The next address handed over, or Nothing after 10 seconds.</summary>
        Function NextLine() As String
            Dim lines As Func(Of String()) = Function() If(File.Exists(_log), File.ReadAllLines(_log), New String() {})
            If Not TestHost.PumpUntil(Function() lines().Length > _read, 10) Then Return Nothing
            _read += 1
            Return lines()(_read - 1)
        End Function

        Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("PATH", _oldPath)
        End Sub
    End Class
End Module
