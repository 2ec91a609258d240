Option Strict Off
Option Explicit On
Imports Microsoft.Win32.RegistryKey
Module BatchWorkspace

    Public CurrentBatch As String = ""

    Function LoadBatch(ByRef tree As windows.forms.treeview, ByVal filename As String) As Boolean
        Dim success As Boolean = True
        Try
            Dim xmlDoc As New System.Xml.XmlDocument
            ' Stops the parser from resolving any external resources referenced by the batch file.
            xmlDoc.XmlResolver = Nothing
            Dim sr As System.IO.StreamReader
            sr = System.IO.File.OpenText(filename)
            ' The file is closed before parsing, so a file that is not batch XML stays unlocked.
            Dim batchText As String = sr.ReadToEnd()
            sr.Close()
            xmlDoc.LoadXml(batchText)

            ' Cleared once the file has been read, so a file that fails keeps the open workspace.
            ' Tree must have a root with at least two child groups; otherwise this throws and the
            ' invalid-file message is shown.
            tree.Nodes(0).Nodes(0).Nodes.Clear()
            tree.Nodes(0).Nodes(1).Nodes.Clear()
            For Each node As Object In xmlDoc.SelectNodes("//cgm")
                Dim fi As New IO.FileInfo(node.innertext())
                ' .cgm and .cgm4 in any case, as Add CGM takes them.
                If fi.Extension.ToLower = ".cgm" OrElse fi.Extension.ToLower = ".cgm4" Then
                    If IO.File.Exists(fi.ToString) Then
                        Dim item As New Form1.ListDisplay
                        With item
                            .mypath = node.innertext
                            .myfilename = fi.Name
                            ' For example, C:\d\a.cgm gives C:\d\a.svg.
                            .outputpath = IO.Path.ChangeExtension(fi.FullName, ".svg")
                        End With
                        Dim tnode As New TreeNode(fi.Name)
                        tnode.Tag = item
                        tnode.ImageIndex = 7
                        tnode.SelectedImageIndex = 7
                        tree.Nodes(0).Nodes(0).Nodes.Add(tnode)
                    Else
                        ' One message per missing file, and loading carries on with the rest.
                        MessageBox.Show(System.IO.Path.GetFileName(fi.ToString) & " does not exist!", "File Loading Alert", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Next

            ' Only set after every entry was read; on failure the previous batch name stays.
            CurrentBatch = filename

        Catch
            MessageBox.Show("You have selected an invalid file.  Please ensure the file exists and is not locked.", "Quick.SVG 2005 - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            success = False
        End Try
        Return success
    End Function

    Function SaveBatch(ByVal tree As windows.forms.treeview, ByVal filename As String)
        Try
            Dim xmlW As New System.Xml.XmlTextWriter(filename, Nothing)
            xmlW.WriteStartElement("Batch")
            For Each n As TreeNode In tree.Nodes(0).Nodes(0).Nodes
                ' Late-bound, so each node's Tag must expose mypath. Only the first group is
                ' saved.
                xmlW.WriteElementString("cgm", n.Tag.mypath)
            Next
            xmlW.WriteEndElement()
            xmlW.Close()
        Catch
            MessageBox.Show("Unable to save file. Please ensure the file is not read-only.", "Quick.SVG 2005 - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

End Module
