' Runs one CGM-to-SVG translation on a worker thread and reports its outcome through events, and
' derives a machine string from a file's volume serial number. DoConvert builds a convertthread
' from the input path, the output path and an optional viewport size, keeps it and its thread in
' ct and t, and records the start time and memory just before starting the thread. Run raises
' OnStart, translates, writes the SVG and closes the converter. From a Finally block it then
' raises OnFinish with "Complete" or the exception message, the output path and the converter.
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

Public Class convertthread
    Public Event OnStart As OnStartEventHandler
    Public Event OnFinish As OnFinishEventHandler
    Public WithEvents mycgm2svg As CGM2SVG.CGM2SVG
    Delegate Sub OnStartEventHandler(ByVal sender As System.Object, ByVal E As System.EventArgs)
    ''' <summary>
    ''' The converter argument is still Nothing if creating the converter threw.
    ''' </summary>
    Delegate Sub OnFinishEventHandler(ByVal s As String, ByVal out As String, ByVal converter As CGM2SVG.CGM2SVG)
    Public ReadOnly InputFile As String
    Public ReadOnly OutputFile As String
    Public progb As progressnstat
    Public myx As Integer
    Public myy As Integer

    ''' <summary>
    ''' Passing -1 for x or y means no viewport, so the drawing keeps its own size.
    ''' </summary>
    Sub New(ByVal i As String, ByVal o As String, ByRef prog As progressnstat, ByVal x As Integer, ByVal y As Integer)
        InputFile = i
        OutputFile = o
        progb = prog
        myx = x
        myy = y
    End Sub

    Public Sub Run()
        Dim s As String
        ' OnStart is raised outside the Try, so if its handler throws, OnFinish is never raised.
        RaiseEvent OnStart(Me, EventArgs.Empty)
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Try
                ' Translation options setup
                Dim mycgmopt As New CGM2SVG.TranslateOptions
                ' Fit in the destination box
                If Not myx = -1 And Not myy = -1 Then
                    mycgmopt.ViewBox = New System.Drawing.RectangleF( _
                     New System.Drawing.PointF(0, 0), _
                     New System.Drawing.SizeF(myx, myy) _
                    )
                    mycgmopt.FitInBox = True
                    mycgmopt.EnlargeInBox = True
                End If
                ' The comparison ignores case, so "on" also enables strict mode; a missing key
                ' yields Nothing, which compares unequal to "ON" and leaves strict mode off.
                mycgmopt.StrictMode = String.Compare(System.Configuration.ConfigurationSettings.AppSettings("strict"), "ON", True) = 0
                ' Translation object
                mycgm2svg = New CGM2SVG.CGM2SVG(InputFile, mycgmopt)
                ' The inner Finally closes the converter even when Run or MakeSVGFile throws,
                ' before the outer Catch turns the error into the status text.
                Try
                    ' Start
                    mycgm2svg.Run()
                    mycgm2svg.MakeSVGFile(OutputFile)
                Finally
                    mycgm2svg.close()
                End Try
                s = "Complete"
            Catch e As Exception
                s = e.Message
                GC.Collect()
                Trace.WriteLine(e)
            Finally
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try

        Finally
            ' This runs on thread t, so handlers that touch controls must switch to the UI thread.
            RaiseEvent OnFinish(s, OutputFile, mycgm2svg)
        End Try
    End Sub

    Public Sub progress(ByVal level As Integer) Handles mycgm2svg.ProgressChange
    End Sub

End Class

    ''' <summary>
    ''' Starts the conversion of one file on thread t; Timer1_Tick watches it against TimeOut and
    ''' memToRun from started and StartMemory. Without Viewport Translation (CheckBox5) the
    ''' drawing keeps its size.
    ''' </summary>
    Private Sub DoConvert(ByVal input As String, ByVal output As String)
        Dim x As Integer = -1
        Dim y As Integer = -1
        If CheckBox5.Checked Then
            x = XViewport
            y = YViewport
        End If
        ct = New convertthread(input, output, StatusBar1, x, y)
        t = New System.Threading.Thread(AddressOf ct.Run)
        ' A background thread does not keep the process alive when the form closes.
        t.IsBackground = True
        started = Date.Now
        StartMemory = GC.GetTotalMemory(False)
        t.Start()
    End Sub


End Class

Public Class FileHelper
    Private Declare Function GetFileInformationByHandle Lib "Kernel32.dll" (ByVal hFile As IntPtr, ByRef lpFileInformation As BY_HANDLE_FILE_INFORMATION) As Boolean

    ''' <summary>
    ''' Returns the volume serial number of the volume holding file s, or 0 when opening fails, the
    ''' call fails or anything throws, since the function's return value defaults to 0.
    ''' </summary>
    Public Shared Function GetInfo(ByVal s As String) As UInteger
        Try
            Dim fs As New FileStream(s, FileMode.Open, FileAccess.Read)
            Dim t As New BY_HANDLE_FILE_INFORMATION
            Dim result As Boolean = GetFileInformationByHandle(fs.Handle, t)
            If result Then
                GetInfo = t.dwVolumeSerialNumber
            End If
            fs.Close()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' The field order and types must match the native structure, because it is filled ByRef by
    ''' GetFileInformationByHandle.
    ''' </summary>
    Private Structure BY_HANDLE_FILE_INFORMATION
        Public dwFileAttributes As UInteger
        Public ftCreationTime As FILETIME
        Public ftLastAccessTime As FILETIME
        Public ftLastWriteTime As FILETIME
        Public dwVolumeSerialNumber As UInteger
        Public nFileSizeHigh As UInteger
        Public nFileSizeLow As UInteger
        Public nNumberOfLinks As UInteger
        Public nFileIndexHigh As UInteger
        Public nFileIndexLow As UInteger
    End Structure

    Public Shared Function Generate_Machine()
        ' Widening to Int64 first keeps the multiplication from overflowing; for example, serial
        ' 1000 gives "2005000-19", and a failed lookup gives "0-19".
        Return (Convert.ToInt64(GetInfo(Application.ExecutablePath())) * 2005).ToString + "-19"
    End Function
End Class
