' Converts queued input files to SVG and post-processes each result inside the main form.
' BatchConvert and SingleConvert first load the filter settings through LoadFilters. They then put
' input node tags onto processQueue under its lock and enable Timer1, and ConvertNext dequeues one
' item at a time for DoConvert. When the converter raises OnFinish, ct_finished applies XSLT
' filters, can merge a context menu and gzip the file, and then posts the result through
' BeginInvoke to updateTreeNode, which adds the output node, moves the progress bar and can open a
' preview. Form1_Load restores the layout and status bar and runs the trial-period check built
' from GetK and checkK.
Imports Microsoft.Win32
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl

Imports TD.SandDock
Imports TD.SandBar

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region


    ''' <summary>
    ''' Queues every child of the input branch, which is the first child of the root. itemsToProcess
    ''' grows by the number queued, so the percentage in updateTreeNode counts all items added so
    ''' far.
    ''' </summary>
    Private Sub BatchConvert()
        Dim temp As TreeNode
        StatusBar1.Panels(1).Text = ""
        ' Filters are loaded once before queuing, so every item of the batch is finished with the
        ' same myFilters and myContextMenu that ct_finished reads.
        LoadFilters()

        ' The enqueues, the counter and Timer1 change together under the queue lock.
        SyncLock processQueue
            For Each temp In TreeView1.Nodes(0).Nodes(0).Nodes
                processQueue.Enqueue(temp.Tag)
                itemsToProcess += 1
            Next
            Timer1.Enabled = True
            tbbStop.Enabled = True
        End SyncLock
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Reads ApplyFilters, a semicolon-separated list of file names under the filters folder, and
    ''' ContextMenu from config.xml beside the executable.
    ''' </summary>
    Private Sub LoadFilters()
        ' Cleared every time, so with CheckBox3 unchecked no filters or context menu are applied.
        myFilters.Clear()
        myContextMenu = String.Empty

        If CheckBox3.Checked = True Then
            Dim myConfig As New config(System.IO.Path.Combine(Application.StartupPath, "config.xml"))
            Dim strFilters As String
            strFilters = myConfig.GetValue("ApplyFilters")
            myFilters.AddRange(strFilters.Split(";"))
            ' A trailing semicolon leaves an empty last entry, which is dropped. For example,
            ' "a.xsl;b.xsl;" splits into three entries and keeps two.
            If myFilters(myFilters.Count - 1) = "" Then
                myFilters.RemoveAt(myFilters.Count - 1)
            End If

            myContextMenu = myConfig.GetValue("ContextMenu")

            ' The ContextMenu path is kept only when ApplyContext is exactly "true". Any other
            ' value, including "True", clears it.
            If myConfig.GetValue("ApplyContext") = "true" Then

            Else
                myContextMenu = String.Empty
            End If

            myConfig.Complete()
        End If
    End Sub
    Private Sub SingleConvert()
        ' Only a node directly under the input branch is queued. Selecting the branch itself or an
        ' output node does nothing.
        If TreeView1.SelectedNode.Parent Is TreeView1.Nodes(0).Nodes(0) Then
            LoadFilters()
            StatusBar1.Panels(1).Text = "Converting"
            SyncLock processQueue
                processQueue.Enqueue(TreeView1.SelectedNode.Tag)
                itemsToProcess += 1
                Timer1.Enabled = True
                tbbStop.Enabled = True
            End SyncLock
        End If
    End Sub

    Private WithEvents ct As convertthread
    Private Sub ct_started(ByVal sender As Object, ByVal e As System.EventArgs) Handles ct.OnStart

    End Sub
    ''' <summary>
    ''' Runs once per finished conversion; "Complete" means success, and any other text is logged as
    ''' the error. The steps run in order (filters, context menu, compression, tree update), so each
    ''' step works on the file the previous one wrote.
    ''' </summary>
    Public Sub ct_finished(ByVal mystring As String, ByVal OutputFile As String, ByVal converter As CGM2SVG.CGM2SVG) Handles ct.OnFinish
        If mystring = "Complete" Then
            Dim filterToApply As String
            For Each filterToApply In myFilters
                Try
                    Dim myxslt As New XslTransform
                    Dim myargs As New XsltArgumentList
                    ' The filename parameter gets the output's name with a .cgm extension. The
                    ' seed is that path's hash code, so it depends on the file's name.
                    Dim outputcgm As String = System.IO.Path.ChangeExtension(OutputFile, ".cgm")
                    myargs.AddParam("filename", "", System.IO.Path.GetFileName(outputcgm))
                    myargs.AddParam("seed", "", outputcgm.GetHashCode)
                    Dim thePath As String = System.IO.Path.Combine(Application.StartupPath, "filters\" & filterToApply)
                    myxslt.Load(thePath)

                    ' XPathDocument reads the whole file, and the filter writes into memory, so the
                    ' output file is rewritten only once the transform has succeeded.
                    Dim myXpath As XPathDocument = New XPathDocument(OutputFile)
                    Dim myWriter As System.IO.MemoryStream = New System.IO.MemoryStream
                    Try
                        myxslt.Transform(myXpath, myargs, myWriter, Nothing)
                        System.IO.File.WriteAllBytes(OutputFile, myWriter.ToArray)
                    Finally
                        myWriter.Close()
                    End Try
                Catch ex As Exception
                    ' A failing filter shows an error, and the loop goes on to the next filter.
                    ' The file stays as the last successful transform wrote it.
                    MessageBox.Show("There was an error applying the xslt to " & OutputFile, "Error - Transforming", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Trace.WriteLine(ex.ToString)
                End Try
            Next

            If (myContextMenu <> String.Empty) Then
                Dim theSVG As New XmlDocument()
                ' With no resolver, Load does not fetch external DTDs or entities referenced by
                ' either file.
                theSVG.XmlResolver = Nothing
                theSVG.Load(OutputFile)

                Dim myContext As New XmlDocument()
                myContext.XmlResolver = Nothing
                myContext.Load(myContextMenu)

                ' The first defs element is matched by its local name, in the SVG namespace or none.
                ' When none matches, a new SVG defs is appended at the end of the root.
                Dim defs As XmlElement = theSVG.SelectSingleNode("//*[local-name()='defs']")
                If Not IsNothing(defs) Then
                    defs.AppendChild(theSVG.ImportNode(myContext.DocumentElement, True))
                Else
                    theSVG.DocumentElement.AppendChild(theSVG.CreateElement("defs", "http://www.w3.org/2000/svg")).AppendChild(theSVG.ImportNode(myContext.DocumentElement, True))
                End If

                ' The appended script runs in the SVG viewer, not in this program. It looks up the
                ' element with id myCustomMenu and swaps it in as the first child of contextMenu,
                ' so the imported menu document must carry that id.
                Dim myScriptElement As XmlElement = theSVG.CreateElement("script", "http://www.w3.org/2000/svg")
                Dim myScriptCDATA As XmlCDataSection = theSVG.CreateCDataSection("var newMenuRoot = parseXML(printNode(document.getElementById('myCustomMenu')), contextMenu);contextMenu.replaceChild( newMenuRoot, contextMenu.firstChild );")

                myScriptElement.AppendChild(myScriptCDATA)
                theSVG.DocumentElement.AppendChild(myScriptElement)

                theSVG.Save(OutputFile)
            End If

            ' Compression happens only when the output exists and ChkboxSVGZ is checked. With svgz
            ' set, only files larger than svgzsize kilobytes are compressed; otherwise every file
            ' is.
            If System.IO.File.Exists(OutputFile) = True Then
                If ChkboxSVGZ.Checked = True Then
                    If svgz = True Then
                        Dim myReader As New System.IO.FileStream(OutputFile, IO.FileMode.Open, IO.FileAccess.Read)
                        Dim mySize As Integer
                        ' Length / 1024 gives a Double that is rounded to even when assigned to
                        ' Integer. For example, 1536 bytes gives 1.5, which becomes 2, and 2560
                        ' bytes gives 2.5, which also becomes 2.
                        mySize = myReader.Length / 1024

                        Try
                            If mySize > svgzsize Then
                                Dim myzip As New ICSharpCode.SharpZipLib.GZip.GZipOutputStream(System.IO.File.Create(System.IO.Path.ChangeExtension(OutputFile, ".svgz")))
                                Try
                                    ' The whole file is read into one buffer sized to its length
                                    ' and written to the gzip stream in one call.
                                    Dim buffer(myReader.Length - 1) As Byte
                                    myReader.Read(buffer, 0, buffer.Length)
                                    myzip.Write(buffer, 0, buffer.Length)
                                Finally
                                    myzip.Close()
                                End Try
                            End If
                        Finally
                            myReader.Close()
                        End Try
                        If mySize > svgzsize Then
                            ' When svgzdel is set, the plain file is deleted and OutputFile
                            ' switches to the .svgz name, so the tree node and the preview point
                            ' at the compressed file.
                            If svgzdel = True Then
                                System.IO.File.Delete(OutputFile)
                                OutputFile = System.IO.Path.ChangeExtension(OutputFile, ".svgz")
                            End If
                        End If
                    Else
                        Dim myzip As New ICSharpCode.SharpZipLib.GZip.GZipOutputStream(System.IO.File.Create(System.IO.Path.ChangeExtension(OutputFile, ".svgz")))

                        Try
                            Dim myReader As System.IO.FileStream = System.IO.File.OpenRead(OutputFile)
                            Try
                                Dim buffer(myReader.Length - 1) As Byte
                                myReader.Read(buffer, 0, buffer.Length)
                                myzip.Write(buffer, 0, buffer.Length)
                            Finally
                                myReader.Close()
                            End Try
                        Finally
                            myzip.Close()
                        End Try
                        If svgzdel = True Then
                            System.IO.File.Delete(OutputFile)
                            OutputFile = System.IO.Path.ChangeExtension(OutputFile, ".svgz")
                        End If
                    End If
                End If
            End If


            ' The list layout matches what updateTreeNode reads: index 0 is the input name, index
            ' 1 is the converter, and index 2 is the final output path.
            Dim pass As New ArrayList
            ' Rebuilds the input's name from the output's base name plus .cgm. In debug mode,
            ' updateTreeNode matches this against the input nodes.
            pass.Add(System.IO.Path.GetFileNameWithoutExtension(OutputFile) & ".cgm")
            pass.Add(converter)

            pass.Add(OutputFile)
            ' BeginInvoke queues the tree update on the form's UI thread and returns at once. The
            ' completion log line is therefore written before the tree changes.
            Me.BeginInvoke(updateTreehandle, New Object() {pass})
            LogIt("Conversion Completed Successfully")
        Else
            LogIt("Error during conversion: " & mystring)
        End If
    End Sub

    Private Sub Convert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BatchConvert()
    End Sub
    ''' <summary>
    ''' Does nothing once stopconvert is set, leaving any remaining items in the queue.
    ''' </summary>
    Private Sub ConvertNext()
        If stopconvert Then Exit Sub

        ' Takes the first space-separated word of each combo's text as a number. For example, a
        ' memory text starting with "64" gives 64 × 1,048,576 = 67,108,864.
        TimeOut = New TimeSpan(0, 0, timeoutcombo.Text.Split(" ")(0))
        memToRun = CDbl(memcombo.Text.Split(" ")(0)) * (1024 * 1024)
        Dim item As ListDisplay
        ' processQueue must hold at least one item, because Dequeue on an empty Queue throws.
        item = processQueue.Dequeue
        LogLocation = item.mypath
        LogIt("Attempting Conversion: " & item.outputpath)

        DoConvert(item.mypath, item.outputpath)


        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' pass is the three-item list built in ct_finished.
    ''' </summary>
    Private Sub updateTreeNode(ByVal pass As ArrayList)
        Dim tempNode As TreeNode = TreeView1.Nodes(0).Nodes(0)
        ' Walks the siblings from the root's first child to the one titled "Input". The node after
        ' it receives the new output node.
        Do Until tempNode.Text = "Input"
            tempNode = tempNode.NextNode()
        Loop
        ' In debug mode, the converter's element list is added under the input node named pass(0).
        ' If no name matches, the loop stops at the last input node, and the elements go there.
        If debugmode = True Then
            Dim newNode As TreeNode = tempNode.Nodes(0)
            Do Until newNode.Text = pass(0)
                If IsNothing(newNode.NextNode) Then
                    Exit Do
                Else
                    newNode = newNode.NextNode
                End If
            Loop
            Dim converter As CGM2SVG.CGM2SVG
            converter = pass(1)

            For i As Integer = 0 To converter.GetCGMElementList.Count - 1
                newNode.Nodes.Add(converter.GetCGMElementList.Item(i))
            Next
        End If
        tempNode = tempNode.NextNode
        Dim newbranch As New TreeNode(System.IO.Path.GetFileName(pass(2)))
        newbranch.Tag = pass(2)
        newbranch.ImageIndex = 8
        newbranch.SelectedImageIndex = 8
        Dim docheck As Boolean = True
        ' The duplicate check compares file names against the output branch, so converting a file
        ' again adds no second node.
        For Each item As TreeNode In TreeView1.Nodes(0).Nodes(1).Nodes
            If item.Text = newbranch.Text Then
                docheck = False
                Exit For
            End If
        Next
        If docheck Then
            tempNode.Nodes.Add(newbranch)
        End If
        tempNode.Expand()


        ' For example, with 4 items queued and 1 still waiting, (4 − 1) × 100 / 4 gives 75.
        StatusBar1.progressBar.Value = ((itemsToProcess - processQueue.Count) * 100 / itemsToProcess)

        ' After a stop, the percentage no longer overwrites the status text.
        If stopconvert = False Then StatusBar1.Panels(1).Text = StatusBar1.progressBar.Value & "%"

        Try
            Dim outputPath As String = pass(2)
            Dim alreadyhas As Boolean = False
            ' With CheckBox2 checked, the output opens in a preview tab. A document whose Tag
            ' already equals the output path is not opened again.
            If Me.CheckBox2.Checked = True Then
                Dim myDOCS As TD.SandDock.DockControl
                For Each myDOCS In DocumentContainer1.Documents
                    If myDOCS.Tag = outputPath Then
                        alreadyhas = True
                        Exit For
                    End If
                Next

                Dim newDocument As New previewtab
                newDocument.Text = System.IO.Path.GetFileNameWithoutExtension(outputPath)
                newDocument.Tag = outputPath

                If alreadyhas = False Then
                    DocumentContainer1.AddDocument(newDocument)
                    newDocument.TabImage = PicSVG.Image

                    newDocument.Show()
                    System.Windows.Forms.Application.DoEvents()
                    newDocument.Show()
                    DocumentContainer1.ActiveDocument = newDocument
                    newDocument.LoadSVG(pass(2))
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Every error in the load sequence is caught by the outer handler, so a failure stops the
    ''' remaining setup steps without closing the form.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Controls.Add(StatusBar1)
            LinkLabel3.Text = "Need Assistance?" & vbCrLf & "Visit our" & vbCrLf & "User Forums."

            LinkLabel6.Text = "Need Assistance? Visit the " & vbCrLf & "Quick.SVG User Forums!"
            LinkLabel7.Text = "User Documentation" & vbCrLf & "Click here to download the latest documentation."

            Size = New Size(770, 570)
            rightSandDock.Size = New System.Drawing.Size(190, 477)
            TreeView1.AllowDrop = True
            TreeView1.ExpandAll()
            PopulateRecentBatch()
            PopulateRecentFile()
            initStatusBar()

            HandleCommandLine()

            Dim myRenderer As New WhidbeyRenderer()
            myRenderer.BackgroundGradientColor1 = System.Drawing.Color.FromArgb(255, 255, 204, 0)
            myRenderer.ToolBarGradientColor1 = System.Drawing.Color.FromArgb(255, 255, 204, 0)
            myRenderer.BackgroundGradientColor2 = System.Drawing.Color.FromArgb(255, 255, 51, 0)
            myRenderer.ToolBarGradientColor2 = System.Drawing.Color.FromArgb(255, 255, 51, 0)

            SandBarManager1.Renderer = myRenderer

            ' The default bar and dock layouts are captured before loadlayout applies the saved
            ' ones.
            sandsavebar = SandBarManager1.GetLayout(True)
            sandsavedock = SandDockManager1.GetLayout()

            baselayout()
            loadlayout()

            DCtree.Activate()


            TreeView1.Nodes(0).Nodes(0).ImageIndex = 6
            TreeView1.Nodes(0).Nodes(0).SelectedImageIndex = 6

            TreeView1.Nodes(0).Nodes(1).ImageIndex = 5
            TreeView1.Nodes(0).Nodes(1).SelectedImageIndex = 5

            Try
                ' When the stored end date has passed, the user is offered the purchase page or
                ' the survey page, both read from the app settings. The application then exits
                ' either way.
                If checkK(GetK()) = False Then
                    If MessageBox.Show("Demo has expired. If you wish to continue to use Quick.SVG 2005, would you like to purchase Quick.SVG 2005 at www.vendor.example now?", "Demo - Expired", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        Diagnostics.Process.Start("xdg-open", """" & Configuration.ConfigurationSettings.AppSettings("DemoBuy") & """")
                    Else
                        Diagnostics.Process.Start("xdg-open", """" & Configuration.ConfigurationSettings.AppSettings("SurveyUrl") & """")
                    End If
                    Application.Exit()
                End If
            Catch ex As Exception
                MessageBox.Show("An Error occured, shutting down.", "Error - Startup", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Application.Exit()

            End Try

            MenuItem30.Visible = False
            delegateUpToDate()
            BtnBuy.Visible = True
            Me.Text = Me.Text & " Demo"
            System.GC.Collect()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' layout.xml must have a guilayout root holding bar and then dock, each wrapping one layout
    ''' element that is passed whole to SetLayout. A missing file leaves the current layout; a read
    ''' error is traced and the reader closed.
    ''' </summary>
    Private Sub loadlayout()
        Dim myReader As XmlTextReader
        Try
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "layout.xml")) Then
                myReader = New XmlTextReader(System.IO.Path.Combine(Application.StartupPath, "layout.xml"))
                myReader.Read()
                myReader.ReadStartElement("guilayout")
                myReader.ReadStartElement("bar")
                myReader.MoveToContent()
                Dim mylayout As String = myReader.ReadOuterXml

                SandBarManager1.SetLayout(mylayout)
                myReader.ReadEndElement()
                myReader.ReadStartElement("dock")
                myReader.MoveToContent()
                mylayout = myReader.ReadOuterXml
                SandDockManager1.SetLayout(mylayout)
                myReader.ReadEndElement()
                myReader.ReadEndElement()

                myReader.Close()
            End If
        Catch ex As Exception
            Trace.WriteLine(ex)
            If Not myReader Is Nothing Then myReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Panels are added as an unnamed spring panel at index 0, StatusBarPanel1 at index 1 and
    ''' StatusBarPanel2 at index 2. Panels(1), used for status text elsewhere, is therefore
    ''' StatusBarPanel1.
    ''' </summary>
    Private Sub initStatusBar()
        StatusBar1.Location = New System.Drawing.Point(0, 481)
        StatusBar1.Name = "StatusBar1"
        StatusBar1.ShowPanels = True
        StatusBar1.Size = New System.Drawing.Size(816, 22)
        StatusBar1.TabIndex = 27

        Dim myPanel As Object
        myPanel = New System.Windows.Forms.StatusBarPanel
        StatusBarPanel1.Width = 170
        StatusBarPanel2.MinWidth = 80
        ' The second MinWidth assignment replaces the first, leaving 200.
        StatusBarPanel2.MinWidth = 200
        StatusBarPanel2.Width = 200
        myPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        StatusBar1.Panels.Add(myPanel)
        StatusBar1.Panels.Add(StatusBarPanel1)

        StatusBar1.Panels.Add(StatusBarPanel2)

        StatusBar1.BackColor = System.Drawing.Color.Brown
        StatusBar1.ShowPanels = True

        StatusBar1.progressBar.Show()
        StatusBar1.setProgressBar = 2
        StatusBar1.progressBar.Minimum = 0
        StatusBar1.progressBar.Maximum = 100
        StatusBar1.progressBar.Value = 0
    End Sub

    ''' <summary>
    ''' Returns four bytes: day, month, low byte of the year, and high byte of the year. The value
    ''' is read from ProgramKey, searching CurrentUser and then LocalMachine. When none exists yet,
    ''' it is seeded with the date 30 days from now. foundin caches the hive across calls, and once
    ''' it is set, later calls read from CurrentUser only.
    ''' </summary>
    Private Function GetK() As Byte()
        Dim myDays As Date = Date.Now.AddDays(30)

        ' Year And 255 and Year >> 8 split the year into two bytes. checkK joins them back with a
        ' shift and an Or.
        Dim mydaysBytes As Byte() = New Byte() {CType(myDays.Day, Byte), CType(myDays.Month, Byte), CType(myDays.Year And 255, Byte), CType(myDays.Year >> 8, Byte)}

        Dim aRegKey As RegistryKey
        If IsNothing(foundin) Then
            For Each temp As RegistryKey In {Registry.CurrentUser, Registry.LocalMachine}
                aRegKey = temp.OpenSubKey(ProgramKey)
                If IsNothing(aRegKey) = False Then
                    GetK = aRegKey.GetValue("ValueAdded")
                    If IsNothing(GetK) Then
                        foundin = temp
                    End If
                End If
            Next

            If IsNothing(foundin) Then
                aRegKey = Registry.CurrentUser
            Else
                aRegKey = foundin
            End If

            Dim myEndpoint As RegistryKey = aRegKey.OpenSubKey(ProgramKey, True)
            ' If the key does not exist, it is created and seeded, so the first run starts the
            ' 30-day period.
            If IsNothing(myEndpoint) Then
                myEndpoint = aRegKey.CreateSubKey(ProgramKey)

                myEndpoint.SetValue("ValueAdded", mydaysBytes)
                myEndpoint.Flush()
            End If

            GetK = myEndpoint.GetValue("ValueAdded")
            aRegKey.Flush()
        Else
            With Registry.CurrentUser
                With .OpenSubKey(ProgramKey, True)
                    GetK = .GetValue("ValueAdded")
                    .Close()
                End With
                .Flush()
            End With
        End If

        ' If no value was read, the seed is written into the CurrentUser key. This requires
        ' ProgramKey to already exist there.
        If IsNothing(GetK) Then
            With Registry.CurrentUser
                Dim Myend As RegistryKey = .OpenSubKey(ProgramKey, True)
                Myend.SetValue("ValueAdded", mydaysBytes)

                foundin = Registry.CurrentUser

                GetK = Myend.GetValue("ValueAdded")

                .Flush()
            End With
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the stored date at midnight and returns True while that moment is not before now.
    ''' The period therefore ends as the stored day begins: one second after its midnight, the
    ''' result is False.
    ''' </summary>
    Private Function checkK(ByVal ct As Byte()) As Boolean
        Dim temptime As New Date(CType(ct(3), Short) << 8 Or ct(2), CType(ct(1), Integer), CType(ct(0), Integer))

        If temptime >= Date.Now Then
            Return True
        End If

        Return False
    End Function
End Class
