Imports ICSharpCode.SharpZipLib.Zip
Imports SD = TD.SandDock
Imports System.IO
Imports System.Threading
Imports System.Resources
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Data
Imports ICSharpCode.SharpZipLib.Core
Imports TD.SandDock
Imports TD.SandBar

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub CheckVersion()
        'this routine checks for a new version out and informs the user
        Dim log, lastdate As String
        Dim outdated As String
        Dim tempdate As DateTime
        Dim config1 As config
        Dim itemcount As Integer = 0
        Dim printedlog As Boolean = False
        Dim outputdate As String
        Dim lastdateArray() As String


        config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
        lastdate = config1.GetValue("lastupdatecheck").Trim
        config1.Complete()

        'convert to real date
        If lastdate.Length > 0 Then
            lastdateArray = lastdate.Split("/"c)
            Try
                ' The date is stored as month/day/year separated by slashes, whatever the culture:
                ' index 2 is the year, 0 the month, 1 the day. A missing or non-numeric part
                ' throws and falls into the fallback below.
                tempdate = New DateTime(CInt(lastdateArray(2)), CInt(lastdateArray(0)), CInt(lastdateArray(1)))
            Catch ex As Exception
                ' Fallback: use a fixed date, and overwrite the unreadable value with today's
                ' date as month/day/year so the next start parses a fresh value.
                config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
                tempdate = New DateTime(2004, 7, 22)
                config1.SetValue("lastupdatecheck", Date.Now.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture))
                config1.Complete()
            End Try

        Else
            'make sure that date is at least 5 days away from now

            config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
            config1.SetValue("lastupdatecheck", Date.Now.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture))
            config1.Complete()

            config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
            lastdate = config1.GetValue("lastupdatecheck")
            Dim lastdate2() As String = lastdate.Split("/"c)
            ' The date just written is read back as month/day/year and pushed earlier so the
            ' five-day test below treats the check as due. For a stored 3/15 of year Y this gives
            ' 1/15 of year Y, 59 days back. Only a year of 1 takes the other branch.
            If Integer.Parse(lastdate2(2)) <> 1 Then
                lastdate2(0) = "1"
            Else
                lastdate2(2) = "1995"
            End If
            tempdate = New DateTime(CInt(lastdate2(2)), CInt(lastdate2(0)), CInt(lastdate2(1)))
            config1.Complete()
        End If


        'if it has been 5 days since last update check, check again
        If (tempdate.AddDays(5) < Date.Now) Then

            printedlog = True

            Try
                'check the RSS feed
                ' The feed address comes from the UpgradeRSS application setting.
                Dim RSS As New Xml.XmlTextReader(System.Configuration.ConfigurationSettings.AppSettings("UpgradeRSS"))
                ' No resolver means DTDs and external entities in the feed are not fetched.
                RSS.XmlResolver = Nothing
                While (RSS.Read())
                    If ((RSS.NodeType = Xml.XmlNodeType.Element)) Then
                        If (RSS.LocalName = "title") Then
                            Dim version As String = "QuickSVG 2005 Demo"
                            ' Inside a matching item, description, pubDate and link are collected.
                            ' Reading stops at the item's closing tag or once three fields have
                            ' been read.
                            If RSS.ReadString.StartsWith(version) Then
                                While RSS.Read
                                    If RSS.NodeType = Xml.XmlNodeType.EndElement Then
                                        If RSS.LocalName = "item" Then
                                            Exit While
                                        End If
                                    End If

                                    If RSS.NodeType = Xml.XmlNodeType.Element Then
                                        If RSS.LocalName = "description" Then
                                            log = RSS.ReadString
                                            itemcount = itemcount + 1
                                        ElseIf RSS.LocalName = "pubDate" Then
                                            outputdate = RSS.ReadString
                                            itemcount = itemcount + 1
                                        ElseIf RSS.LocalName = "link" Then
                                            VERSIONLINK = RSS.ReadString
                                            ' The link is stored so runs that skip the online
                                            ' check can still offer the download.
                                            Dim config4 As config = New config(Path.Combine(Application.StartupPath, "config.xml"))
                                            config4.SetValue("updatelink", Me.VERSIONLINK)
                                            config4.Complete()
                                            itemcount = itemcount + 1
                                        End If
                                        If itemcount >= 3 Then
                                            Exit While
                                        End If
                                    End If


                                End While
                            End If
                        End If
                    End If
                End While

                'comparing output date to the current date
                'they are more current right now
                lastdateArray = outputdate.Split("/"c)
                ' pubDate must also be month/day/year with slashes. Any other format, or a feed
                ' with no matching item, throws and is reported as unknown.
                Dim temp_date As DateTime = New DateTime(CInt(lastdateArray(2)), CInt(lastdateArray(0)), CInt(lastdateArray(1)))

                ' A release dated on or before this build's VERSIONDATE means the software is
                ' current.
                If temp_date <= VERSIONDATE Then
                    config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
                    config1.SetValue("lastupdatecheck", Date.Now.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture))
                    config1.SetValue("outdated", "n")
                    config1.Complete()
                    delegateUpToDate()
                Else
                    config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
                    config1.SetValue("outdated", "y")
                    config1.Complete()
                    delegateNotUpToDate()
                    If printedlog Then
                        displaylog(log)
                    End If
                End If
            Catch
                delegateUnknown()
            End Try

            'write that we checked for the current date
            config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))
            config1.SetValue("lastupdatecheck", Date.Now.ToString("M/d/yyyy", Globalization.CultureInfo.InvariantCulture))
            config1.Complete()
        Else
            'just check if we are up to date
            config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))

            ' Between online checks, the result cached by the last check decides what is shown.
            outdated = config1.GetValue("outdated")

            If outdated = "y" Then
                Dim vlink As String = config1.GetValue("updatelink")
                If Not vlink = "" Then
                    VERSIONLINK = vlink
                End If
                Me.delegateNotUpToDate()

            Else
                config1.SetValue("outdated", "n")
                Me.delegateUpToDate()
            End If

            config1.Complete()
        End If
    End Sub

    'set that the status of the program is up-to-date
    Function delegateUpToDate()
        LinkLabel2.Text = "Your software is" & vbNewLine & "up-to-date"
        ' An empty link area turns the label back into plain text.
        LinkLabel2.LinkArea = New LinkArea(0, 0)
    End Function

    Function delegateNotUpToDate()
        LinkLabel2.Text = "There is a new update available. Would you like to download it?"
        ' LinkArea(51, 8) covers the word "download" in this text. The two must change together.
        LinkLabel2.LinkArea = New LinkArea(51, 8)
        DockControl3.Activate()
    End Function

    Function displaylog(ByVal temp As String)
        Dim newform As changelog = New changelog
        newform.address = Me.VERSIONLINK
        newform.TxtOutput.Text = temp
        newform.ShowDialog()
    End Function

    Function delegateUnknown()
        LinkLabel2.Text = "Unable to check for new updates."
        LinkLabel2.LinkArea = New LinkArea(52, 8)
        DockControl3.Activate()
    End Function

    Private Sub HandleCommandLine()
        'here we process the command line parameters
        'we currently don't accept commands, just files.

        If UBound(Environment.GetCommandLineArgs) > 0 Then
            'supposed to only be 1 file

            If Environment.GetCommandLineArgs()(1) <> "" Then
                If BatchWorkspace.LoadBatch(TreeView1, Environment.GetCommandLineArgs()(1)) Then
                    Me.Text = "Quick.SVG 2005 - " & System.IO.Path.GetFileNameWithoutExtension(Environment.GetCommandLineArgs()(1))
                Else
                    Me.Text = "Quick.SVG 2005 "
                End If
            End If
        Else
            'check if we should load files from previous session
            Dim config1 As config, startupfile, debug_string As String
            config1 = New config(Path.Combine(Application.StartupPath, "config.xml"))

            startupfile = config1.GetValue("startup")
            If startupfile <> "" Then
                If BatchWorkspace.LoadBatch(TreeView1, startupfile) Then
                    Me.Text = "Quick.SVG 2005 - " & System.IO.Path.GetFileNameWithoutExtension(startupfile)
                Else
                    Me.Text = "Quick.SVG 2005 "
                End If

                debug_string = config1.GetValue("debugmode")
                ' debugmode must be a single digit, otherwise it is treated as "0". CBool makes
                ' "0" False and any other digit True. It is only read when a startup batch is
                ' configured.
                If debug_string.Length <> 1 Then
                    'may be carrage feed issue
                    debug_string = "0"
                End If
                If Char.IsDigit(debug_string(0)) = False Then
                    debug_string = "0"
                End If

                If debug_string <> "" Then
                    Me.debugmode = CBool(debug_string.ToString)
                End If
            End If
        End If
    End Sub

    Public Sub LogIt(ByVal mystring As String)
        'this routine logs all progressions of the app to the text box
        'located on the console and outputs to the log file.
        Dim sw As StreamWriter
        Dim cutlength As Integer
        Dim temp As String

        Try
            ' A line from the conversion thread is written on the form's thread, in the order sent.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New updateLog(AddressOf LogIt), New Object() {mystring})
                Exit Sub
            End If
            ' Callers are serialised on the text box, so trimming, appending and the file write
            ' for one message never interleave with another message.
            SyncLock TextBox1
                ' When fewer than 1000 characters of room remain, about the oldest three quarters
                ' is dropped. The cut moves forward to the next CR or LF so the kept text starts
                ' on a line break. For 30000 characters the search starts at 22500. If there is no
                ' break after that point, the box is cleared.
                If (TextBox1.MaxLength - TextBox1.TextLength) < 1000 Then
                    cutlength = TextBox1.TextLength * 0.75
                    temp = TextBox1.Text
                    cutlength = temp.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}, cutlength)

                    If cutlength < 0 Then
                        TextBox1.Text = String.Empty
                    Else
                        TextBox1.Text = "<<cut>>" & temp.Substring(cutlength)
                    End If
                End If
                Me.TextBox1.AppendText(Date.Now & " " & mystring & vbNewLine)
                'save this onto a log file

                sw = New StreamWriter(System.IO.Path.Combine(Path.GetDirectoryName(Me.LogLocation), "convert.log"), True)
                sw.WriteLine(Date.Now & " " & mystring)
                sw.Close()
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    'monitors the threads that convert the files
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim failure As Boolean = False
        Dim setmemo As Boolean
        If Not (t Is Nothing) Then
            If t.IsAlive Then
                'We currently have 2 conditions to determine by  if we should abort the thread
                'timeout

                failure = False
                setmemo = False
                If ((Date.Now.Subtract(started) > Me.TimeOut)) Then
                    failure = True
                End If

                ' Memory is measured as growth over the StartMemory baseline.
                ' GetTotalMemory(False) does not force a collection first.
                If (GC.GetTotalMemory(False) - StartMemory) > memToRun Then
                    failure = True
                    setmemo = True
                End If


                ' Limits only take effect while CheckBox4 is checked. Otherwise an overlong or
                ' oversized conversion keeps running.
                If (failure And t.IsAlive) And CheckBox4.Checked Then
                    t.Abort()
                    ' The aborted worker only posts its error line, so waiting for it cannot block
                    ' on the form. The timer restarts after that line, so the next queued file
                    ' starts on a later tick and logs after it.
                    t.Join()
                    t = Nothing
                    GC.Collect()
                    LogIt("Thread aborted by Timeout")
                    Timer1.Stop()
                    Me.BeginInvoke(New MethodInvoker(AddressOf Timer1.Start))
                    Exit Sub
                End If

            Else
                ' The ended worker's result line is still posted to the form. As after an abort,
                ' the timer restarts after that line, so the next file starts on a later tick.
                t = Nothing
                Timer1.Stop()
                Me.BeginInvoke(New MethodInvoker(AddressOf Timer1.Start))
                Exit Sub
            End If
        End If

        If t Is Nothing OrElse Not t.IsAlive Then

            ' The queue is locked while deciding. An empty queue ends the batch: timer off, Stop
            ' disabled. "Done" is shown only when the batch was not stopped by the user, and the
            ' stop flag is reset for the next batch.
            SyncLock Me.processQueue
                If processQueue.Count > 0 Then
                    Me.ConvertNext()
                Else
                    Me.itemsToProcess = 0
                    Me.Timer1.Enabled = False
                    Me.tbbStop.Enabled = False
                    If (Me.stopconvert = True) Then
                        Me.stopconvert = False
                    Else
                        StatusBar1.Panels(1).Text = "Done"
                    End If
                    StatusBar1.progressBar.Value = 0
                End If
            End SyncLock
        End If
    End Sub

    'import the CGM file dialog
    Private Sub smenLoadCGM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smenLoadCGM.Click
        LoadCGMDialog()
    End Sub

    Private Sub LoadCGMDialog()
        'this method opens cgms and then places it
        'on the treeview as an svgitem. That is where
        'the write to file steps come in.
        Try
            Dim counter As Integer = 0
            Dim OK As Boolean = True
            If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then

                'load as many as we can
                Dim myfilesEnumerator As IEnumerator = OFD.FileNames.GetEnumerator
                Dim batchSize As Integer = 0
                Dim f As FileInfo

                While myfilesEnumerator.MoveNext
                    f = New FileInfo(myfilesEnumerator.Current)
                    ' The type count only sets the progress divisor. The comparison is
                    ' lower-cased, so .CGM and .cgm4 both count.
                    If f.Extension.ToLower = ".cgm" OrElse f.Extension.ToLower = ".cgm4" Then
                        batchSize += 1
                    End If
                End While

                ' The file array is enumerated a second time for loading.
                myfilesEnumerator.Reset()

                While myfilesEnumerator.MoveNext
                    OK = True
                    ' A file whose full path already sits under the first child of the root is
                    ' skipped. Every node there must carry a Tag with mypath.
                    For Each fDup As Windows.Forms.TreeNode In TreeView1.Nodes(0).Nodes(0).Nodes

                        If fDup.Tag.mypath = myfilesEnumerator.Current Then
                            OK = False
                        End If

                    Next

                    If OK Then
                        'load all of the cgm[4] files with this dialog(does display all images, but loading many .svg files will be tough for image output dialog.
                        'perhaps we should have seperate displays for batch modes?)
                        Dim tempfile As FileInfo
                        Dim outputpath As String
                        counter = counter + 1
                        'update progressnstat
                        Dim relativePercent As Integer = (counter / (batchSize + 1)) * 100
                        ' Clamped so the progress bar value never goes past 100 when counter
                        ' passes the divisor.
                        If (relativePercent > 100) Then
                            relativePercent = 100
                        End If

                        StatusBar1.progressBar.Value = relativePercent
                        tempfile = New FileInfo(myfilesEnumerator.Current)

                        'if we are here, then we have a cgm file not on the treeview
                        Dim item As New ListDisplay
                        With item
                            .mypath = myfilesEnumerator.Current
                            .myfilename = tempfile.Name
                            'replace file extension
                            .outputpath = Path.ChangeExtension(tempfile.FullName, ".svg")

                        End With

                        Dim tnode As New TreeNode(tempfile.Name)
                        tnode.Tag = item
                        tnode.ImageIndex = 7
                        tnode.SelectedImageIndex = 7
                        TreeView1.Nodes(0).Nodes(0).Nodes.Add(tnode)

                        'Adds name of file to the top of the recently used files
                        RecentFileAtTop(tempfile.FullName)

                        'update progressnstat
                        StatusBar1.Panels(1).Text = "Loaded"
                        OK = True
                    End If

                End While

                If batchSize > 1 Then
                    StatusBar1.Panels(1).Text = "Done Loading Files"
                Else
                    StatusBar1.Panels(1).Text = "Done Loading File"
                End If
                'reset background progress
                StatusBar1.progressBar.Value = 0
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error while Loading File(s)", "Error - Loading", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Trace.WriteLine(ex)
        End Try
    End Sub


    Private Sub LoadCGMFolderDialog()
        Try
            Dim batchsize As Integer
            Dim counter As Integer = 0
            Dim OK As Boolean = True
            If FBrowse1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim myfilesEnumerator As IEnumerator = IO.Directory.GetFiles(FBrowse1.SelectedPath).GetEnumerator
                Dim cgmf, tempfile As FileInfo
                While myfilesEnumerator.MoveNext
                    cgmf = New FileInfo(myfilesEnumerator.Current)
                    If cgmf.Extension.ToLower = ".cgm" OrElse cgmf.Extension.ToLower = ".cgm4" Then
                        batchsize = batchsize + 1
                    End If
                End While
                myfilesEnumerator.Reset()

                While myfilesEnumerator.MoveNext
                    OK = True
                    For Each fDup As Windows.Forms.TreeNode In TreeView1.Nodes(0).Nodes(0).Nodes
                        'load all of the cgm[4] files with this dialog
                        If fDup.Tag.mypath = myfilesEnumerator.Current Then
                            OK = False
                        End If
                    Next
                    If OK Then
                        'update progressnstat
                        ' A folder with no CGM files counts as one, so 0 / 0 gives no NaN.
                        Dim relativePercent As Integer = (counter / Math.Max(batchsize, 1)) * 100
                        ' Clamped to 100 for the same reason as with single files.
                        If (relativePercent > 100) Then
                            relativePercent = 100
                        End If
                        StatusBar1.progressBar.Value = relativePercent
                        counter = counter + 1
                        tempfile = New FileInfo(myfilesEnumerator.Current)
                        ' Unlike single-file loading, a folder only contributes files ending in
                        ' cgm or cgm4.
                        If tempfile.FullName.EndsWith("cgm") OrElse tempfile.FullName.ToLower.EndsWith("cgm4") OrElse tempfile.FullName.EndsWith("CGM") OrElse tempfile.FullName.ToLower.EndsWith("CGM4") Then
                            'if we are here, then we have a cgm file not on the treeview
                            Dim item As New Form1.ListDisplay
                            With item
                                .mypath = myfilesEnumerator.Current
                                .myfilename = tempfile.Name
                                'replace file extension
                                .outputpath = Path.ChangeExtension(tempfile.FullName, ".svg")
                            End With

                            Dim tnode As New TreeNode(tempfile.Name)
                            tnode.Tag = item
                            tnode.ImageIndex = 7
                            tnode.SelectedImageIndex = 7
                            TreeView1.Nodes(0).Nodes(0).Nodes.Add(tnode)

                        End If

                    End If
                End While
                'update progressnstat
                StatusBar1.Panels(1).Text = "Done Loading Directory"
                StatusBar1.progressBar.Value = 0
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error while Loading Folder", "Error - Loading", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Trace.WriteLine(ex)
        End Try

    End Sub


    'Launches the ViewportSize Setup dialog
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim myform As VSetup = New VSetup
        myform.PixX = Me.XViewport
        myform.PixY = Me.YViewport
        myform.ShowDialog()
        ' Viewport values are copied back however the dialog was closed.
        Me.XViewport = myform.PixX
        Me.YViewport = myform.PixY
        myform.Close()
    End Sub

    Private Sub TGraph_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TGraph.Elapsed

    End Sub

    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Ending the message loop here closes the whole application, not just this form.
        Application.ExitThread()
    End Sub

    Private Sub killexe()
        Dim InstallDir As String, UninstallShell As String
        Dim uninstallBat As StreamWriter
        Dim BatName As String

        BatName = Path.GetTempPath & "_uninstall.bat"

        ' The batch keeps retrying the delete of %1, the program file, which stays locked until
        ' the process exits. It then deletes itself via %2. Both paths are quoted so spaces
        ' survive.
        uninstallBat = File.CreateText(BatName)
        uninstallBat.WriteLine(":Repeat")
        uninstallBat.WriteLine("del %1")
        uninstallBat.WriteLine("if exist %1 goto Repeat")
        uninstallBat.WriteLine("del %2")
        uninstallBat.Close()


        InstallDir = Path.Combine(Application.StartupPath, "VBCGM.exe")
        UninstallShell = BatName & " " & ControlChars.Quote + InstallDir & ControlChars.Quote & " " & ControlChars.Quote & BatName & ControlChars.Quote
        Shell(UninstallShell, AppWinStyle.MinimizedFocus)
    End Sub

    Private Sub Activate_check()

        'exit_now is the check that the user is sure that they don't
        'want to do the convert
        Dim exit_now As Integer

        Dim nowDate As DateTime = New DateTime(2005, 2, 11)
        ' After the fixed expiry, every run shows the prompt. Both answers open a configured URL
        ' and then the application exits.
        If DateTime.Now > nowDate Then
            exit_now = System.Windows.Forms.MessageBox.Show("Demo has expired. If you wish to continue to use Quick.SVG 2005, would you like to purchase Quick.SVG 2005 at www.telvetia.com now?", "Demo - Expired", MessageBoxButtons.YesNo)
            If exit_now = DialogResult.Yes Then
                System.Diagnostics.Process.Start(System.Configuration.ConfigurationSettings.AppSettings("DemoBuy"))
            Else
                System.Diagnostics.Process.Start(System.Configuration.ConfigurationSettings.AppSettings("SurveyUrl"))
            End If
            Application.Exit()
        End If
    End Sub

    'This subroutine adds a filename to the common dialog box history
    'and the gui top bar quick reference presets. The file will be put at
    'the top, and the rest will be moved down, while not creating duplicates.
    Private Sub RecentBatchAtTop(ByVal file As String)
        'This subroutine adds a filename to the common dialog box history
        'and the gui top bar quick reference presets. The file will be put at
        'the top, and the rest will be moved down, while not creating duplicates.
        Dim config1 As config
        Dim batcharray(5) As String

        config1 = New config(System.IO.Path.Combine(Application.StartupPath, "config.xml"))
        batcharray(0) = config1.GetValue("b1")
        batcharray(1) = config1.GetValue("b2")
        batcharray(2) = config1.GetValue("b3")
        batcharray(3) = config1.GetValue("b4")
        batcharray(4) = config1.GetValue("b5")

        ' Five-slot most-recent list with one spare slot. An existing entry is removed by shifting
        ' later ones up, then everything moves down one and the new file goes on top. Adding C to
        ' [A,B,C,D,E] gives [C,A,B,D,E]. Adding F gives [F,A,B,C,D], and E drops off.
        For y As Integer = 0 To 4
            'Checking if batch is already on the list
            If batcharray(y) = file Then
                For z As Integer = y To 3
                    'If is, then it must be removed from the list
                    batcharray(z) = batcharray(z + 1)
                Next
            End If
        Next

        For x As Integer = 3 To 0 Step -1
            'Moving everything down a file position
            batcharray(x + 1) = batcharray(x)
        Next

        'putting most recent batch file on top
        batcharray(0) = file
        config1.SetValue("b1", batcharray(0))
        config1.SetValue("b2", batcharray(1))
        config1.SetValue("b3", batcharray(2))
        config1.SetValue("b4", batcharray(3))
        config1.SetValue("b5", batcharray(4))
        config1.Complete()
        PopulateRecentBatch()

    End Sub

    'This subroutine adds a filename to the common dialog box history
    'and the gui top bar quick reference presets. The file will be put at
    'the top, and the rest will be moved down, while not creating duplicates.
    Private Sub RecentFileAtTop(ByVal file As String)
        Dim config1 As config
        Dim filearray(5) As String

        config1 = New config(System.IO.Path.Combine(Application.StartupPath, "config.xml"))
        filearray(0) = config1.GetValue("f1")
        filearray(1) = config1.GetValue("f2")
        filearray(2) = config1.GetValue("f3")
        filearray(3) = config1.GetValue("f4")
        filearray(4) = config1.GetValue("f5")

        ' Same list rules as the batch list, stored under f1 to f5.
        For y As Integer = 0 To 4
            'Checking if file is already on the list
            If filearray(y) = file Then
                For z As Integer = y To 3
                    'If is, then it must be removed from the list
                    filearray(z) = filearray(z + 1)
                Next
            End If
        Next

        For x As Integer = 3 To 0 Step -1
            'Moving everything down a file position
            filearray(x + 1) = filearray(x)
        Next

        'putting most recent file on top
        filearray(0) = file
        config1.SetValue("f1", filearray(0))
        config1.SetValue("f2", filearray(1))
        config1.SetValue("f3", filearray(2))
        config1.SetValue("f4", filearray(3))
        config1.SetValue("f5", filearray(4))
        config1.Complete()

        PopulateRecentFile()
    End Sub

    'shows the recently loaded batches in the menu
    Private Sub PopulateRecentBatchMenu()

        ' The leading "&n" makes the digit the menu access key.
        If b1.Text = "" Then
            mnubutrecent1.Visible = False
        Else
            mnubutrecent1.Visible = True
            mnubutrecent1.Text = "&1  " & b1.Text.Trim
            mnubutrecent1.Tag = b1.Tag
        End If
        If b2.Text = "" Then
            mnubutrecent2.Visible = False
        Else
            mnubutrecent2.Visible = True
            mnubutrecent2.Text = "&2  " & b2.Text.Trim
            mnubutrecent2.Tag = b2.Tag
        End If
        If b3.Text = "" Then
            mnubutrecent3.Visible = False
        Else
            mnubutrecent3.Visible = True
            mnubutrecent3.Text = "&3  " & b3.Text.Trim
            mnubutrecent3.Tag = b3.Tag
        End If
        If b4.Text = "" Then
            mnubutrecent4.Visible = False
        Else
            mnubutrecent4.Visible = True
            mnubutrecent4.Text = "&4  " & b4.Text.Trim
            mnubutrecent4.Tag = b4.Tag
        End If
        If b5.Text = "" Then
            mnubutrecent5.Visible = False
        Else
            mnubutrecent5.Visible = True
            mnubutrecent5.Text = "&5  " & b5.Text.Trim
            mnubutrecent5.Tag = b5.Tag
        End If

    End Sub

    'populating the top-visibile quick reference for most recently loaded batches.
    'must be called once menu item is clicked.
    Private Sub PopulateRecentBatch()
        Dim config1 As config
        config1 = New config(System.IO.Path.Combine(Application.StartupPath, "config.xml"))

        'get all current batches from the config file
        With config1
            b1.Tag = .GetValue("b1")
            b2.Tag = .GetValue("b2")
            b3.Tag = .GetValue("b3")
            b4.Tag = .GetValue("b4")
            b5.Tag = .GetValue("b5")
        End With
        config1.Complete()

        'put them on the screen
        b1.Text = IO.Path.GetFileName(b1.Tag)
        b2.Text = IO.Path.GetFileName(b2.Tag)
        b3.Text = IO.Path.GetFileName(b3.Tag)
        b4.Text = IO.Path.GetFileName(b4.Tag)
        b5.Text = IO.Path.GetFileName(b5.Tag)


        PopulateRecentBatchMenu()
    End Sub

End Class
